' Stands in for CSLA .NET (3.x style): SafeDataReader, a data reader read by column name that
' turns database nulls into empty values.
Imports System.Data

Namespace Data

    ''' <summary>
    ''' Implements only IDisposable here, unlike CSLA's SafeDataReader, which also implements
    ''' IDataReader, so this reader cannot be passed where an IDataReader is expected.
    ''' </summary>
    Public Class SafeDataReader
        Implements IDisposable

        Private ReadOnly mReader As IDataReader

        Public Sub New(ByVal dataReader As IDataReader)
            mReader = dataReader
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        Public Sub Close()
            mReader.Close()
        End Sub

        Public Function GetOrdinal(ByVal name As String) As Integer
            Return mReader.GetOrdinal(name)
        End Function

        Private Function IsNull(ByVal name As String, ByRef i As Integer) As Boolean
            i = mReader.GetOrdinal(name)
            Return mReader.IsDBNull(i)
        End Function

        Public Function GetString(ByVal name As String) As String
            Dim i As Integer
            If IsNull(name, i) Then Return ""
            Return mReader.GetString(i)
        End Function

        Public Function GetInt32(ByVal name As String) As Integer
            Dim i As Integer
            If IsNull(name, i) Then Return 0
            Return mReader.GetInt32(i)
        End Function

        Public Function GetInt16(ByVal name As String) As Short
            Dim i As Integer
            If IsNull(name, i) Then Return 0
            Return mReader.GetInt16(i)
        End Function

        Public Function GetByte(ByVal name As String) As Byte
            Dim i As Integer
            If IsNull(name, i) Then Return 0
            Return mReader.GetByte(i)
        End Function

        Public Function GetFloat(ByVal name As String) As Single
            Dim i As Integer
            If IsNull(name, i) Then Return 0
            Return mReader.GetFloat(i)
        End Function

        Public Function GetDecimal(ByVal name As String) As Decimal
            Dim i As Integer
            If IsNull(name, i) Then Return 0
            Return mReader.GetDecimal(i)
        End Function

        Public Function GetBoolean(ByVal name As String) As Boolean
            Dim i As Integer
            If IsNull(name, i) Then Return False
            Return mReader.GetBoolean(i)
        End Function

        Public Function GetDateTime(ByVal name As String) As Date
            Dim i As Integer
            If IsNull(name, i) Then Return Date.MinValue
            Return mReader.GetDateTime(i)
        End Function

        Public Function GetValue(ByVal name As String) As Object
            Dim i As Integer
            If IsNull(name, i) Then Return Nothing
            Return mReader.GetValue(i)
        End Function

        Public Function GetSmartDate(ByVal name As String) As SmartDate
            Return GetSmartDate(name, True)
        End Function

        Public Function GetSmartDate(ByVal name As String, ByVal minIsEmpty As Boolean) As SmartDate
            Dim i As Integer
            If IsNull(name, i) Then Return New SmartDate(minIsEmpty)
            Return New SmartDate(mReader.GetDateTime(i), minIsEmpty)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mReader.Dispose()
        End Sub

    End Class

End Namespace

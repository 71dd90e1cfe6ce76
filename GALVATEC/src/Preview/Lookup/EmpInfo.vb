' Holds one employee's code and full name as an immutable CSLA object. The fields are set once
' from the current row of a SafeDataReader. GetEmpInfo is the only way to build one from outside
' the class: it calls the private constructor, which runs Fetch.
Namespace Preview.Lookup

    <Serializable()> _
Public Class EmpInfo
        Inherits Csla.ReadOnlyBase(Of EmpInfo)

#Region " Business Methods "

        Private mEmpCode As String
        Private mFullName As String

        Public ReadOnly Property EmpCode() As String
            Get
                Return mEmpCode
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return mFullName
            End Get
        End Property

        ''' <summary>
        ''' The base class compares and hashes instances by this value, so two objects with the same
        ''' employee code count as equal.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mEmpCode
        End Function

        ''' <summary>
        ''' The text form is the full name, not the code.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mFullName
        End Function

#End Region

#Region " Factory Methods "

        Friend Shared Function GetEmpInfo(ByVal dr As Csla.Data.SafeDataReader) As EmpInfo
            Return New EmpInfo(dr)
        End Function

        Private Sub New()
            ' Require use of factory methods.
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Fetch(dr)
        End Sub

#End Region

#Region " Data Access "

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

            ' Columns are read by name from the row the caller has already advanced to.
            ' SafeDataReader gives an empty string, not an error, for a NULL column.
            mEmpCode = dr.GetString("EmpCode")
            mFullName = dr.GetString("FullName")

        End Sub
#End Region


    End Class

End Namespace

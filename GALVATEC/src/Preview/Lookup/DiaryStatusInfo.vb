' Holds one read-only status description, read from the StatusDescription column of the current
' reader row through GetDiaryStatusInfo. The description is its only value, its identity and its
' display text.
#Region " Using statements "

Imports System.Data.SqlClient

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

    <Serializable()> _
    Public Class DiaryStatusInfo
        Inherits ReadOnlyBase(Of DiaryStatusInfo)

#Region " Business Methods "

        ''' <summary>
        ''' Starts as Nothing. After Fetch it holds the column text, or an empty string when the
        ''' column is null, because SafeDataReader returns one.
        ''' </summary>
        Private mStatusDesc As String

#End Region

#Region " Properties "

        Public ReadOnly Property StatusDesc() As String

            Get
                Return mStatusDesc
            End Get

        End Property

#End Region

#Region " Methods "

        Protected Overrides Function GetIdValue() As Object
            ' Because the description is the identity, two rows with the same text compare equal
            ' under CSLA's equality.
            Return mStatusDesc
        End Function

        Public Overrides Function ToString() As String
            Return mStatusDesc
        End Function

#End Region

#Region " Data Access "

        Friend Shared Function GetDiaryStatusInfo( _
            ByVal dr As SafeDataReader) As DiaryStatusInfo

            Return New DiaryStatusInfo(dr)

        End Function

        Private Sub New()
            ' require use of factory methods 
        End Sub

        Private Sub New(ByVal dr As SafeDataReader)
            Fetch(dr)
        End Sub

        Private Sub Fetch(ByVal dr As SafeDataReader)
            ' The StatusDescription column fills StatusDesc; this is the only column read from the
            ' row.
            mStatusDesc = dr.GetString("StatusDescription")

        End Sub

#End Region

    End Class

End Namespace

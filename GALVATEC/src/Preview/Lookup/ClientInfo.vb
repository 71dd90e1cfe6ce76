' Holds one read-only client row and exposes its code and name. It is built from the current
' reader row through GetClientInfo. The client code is both its identity and its display text.
#Region " Using statements "

Imports System.Data.SqlClient

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

    <Serializable()> _
    Public Class ClientInfo : Inherits ReadOnlyBase(Of ClientInfo)

#Region " Business Methods "

        Private mClientCode As String
        Private mClientName As String
        Private mPhone As String
        Private mFax As String
        Private mInactive As Boolean

#End Region

#Region " Properties "

        Public ReadOnly Property ClientCode() As String
            Get
                Return mClientCode
            End Get
        End Property

        Public ReadOnly Property CompanyName() As String
            Get
                ' CompanyName returns the value read from the ClientName column.
                Return mClientName
            End Get
        End Property

#End Region

#Region " Methods "

        Protected Overrides Function GetIdValue() As Object

            Return mClientCode

        End Function

        Public Overrides Function ToString() As String

            ' ToString returns the code rather than the name, so bound lists display client codes.
            Return mClientCode

        End Function

#End Region

#Region " Data Access "

        Friend Shared Function GetClientInfo(ByVal dr As SafeDataReader) As ClientInfo
            Return New ClientInfo(dr)
        End Function

        Private Sub New()
            ' require use of factory methods 
        End Sub

        Private Sub New(ByVal dr As SafeDataReader)

            Fetch(dr)

        End Sub

        ''' <summary>
        ''' Columns are read by name. SafeDataReader returns an empty string for any null text
        ''' column.
        ''' </summary>
        Private Sub Fetch(ByVal dr As SafeDataReader)

            mClientCode = dr.GetString("ClientCode")
            mClientName = dr.GetString("ClientName")
            mPhone = dr.GetString("Phone")
            mFax = dr.GetString("Fax")

        End Sub

#End Region

    End Class

End Namespace

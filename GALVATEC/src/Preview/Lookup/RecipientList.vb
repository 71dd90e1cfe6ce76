' Loads the recipients for one client as a read-only CSLA list of RecipientInfo. GetList wraps the
' client id in a private Criteria and sends it through the data portal. DataPortal_Fetch passes
' that id as @ClientId to dbo.spLkUpRecipient and adds one RecipientInfo per row. The list is
' writable only during that loop.
Imports System.Data.SqlClient

Namespace Preview.Lookup
    <Serializable()> _
Public Class RecipientList
        Inherits Csla.ReadOnlyListBase(Of RecipientList, RecipientInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Returns True in every case, so no authorization check applies before fetching.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList(ByVal clientId As String) As RecipientList

            ' The id is stored unchanged in the Criteria, with no trimming or validation here.
            Return Csla.DataPortal.Fetch(Of RecipientList)(New Criteria(clientId))

        End Function

#End Region

#Region " Factory Methods "

        Private Sub New()
            ' Require use of factory methods.
        End Sub

#End Region

#Region " Data Access "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' cast criteria object to its type
            Dim crit As Criteria = CType(criteria, Criteria)

            ' Events are turned off before the list is unlocked, and both are restored after the
            ' reader closes.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spLkUpRecipient"
                    cm.CommandType = CommandType.StoredProcedure
                    ' If clientId is Nothing, ADO.NET does not send @ClientId, unlike
                    ' DBNull.Value.
                    cm.Parameters.AddWithValue("@ClientId", crit.ClientId)
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            ' A client with no recipients yields an empty list rather than
                            ' Nothing.
                            Me.Add(RecipientInfo.GetRecipientInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' Locking after the load makes the returned list refuse further edits.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Serializable so it can cross the data portal. It carries only the client id given to
        ''' GetList.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

            Private _ClientId As String

            Public ReadOnly Property ClientId() As String
                Get
                    Return _ClientId
                End Get
            End Property

            Public Sub New(ByVal clientId As String)

                _ClientId = clientId

            End Sub
        End Class

#End Region

    End Class

End Namespace

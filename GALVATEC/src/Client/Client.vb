#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Data
Imports Calbefen.Library.ExchangeServices
Imports GALVATEC.Client.List

#End Region

Namespace Client

    ''' <summary>
    ''' A client and its contacts, read from the LatiWeb database. Save writes the contacts into the
    ''' Exchange public folder named by the ExchangeFolderURI connection string, through
    ''' ContactManager: by WebDAV when ExchangeVersion is 2003 or lower, by Exchange Web Services
    ''' otherwise.
    ''' </summary>
    <Serializable()> _
    Public Class Client
        Inherits BusinessBase(Of Client)

#Region " Business Methods "

        ''' <summary>
        ''' Shared, so one value serves every Client and the ContactManager in the process, and it
        ''' is not part of a serialized Client. The default of 2003 keeps ContactManager in WebDAV
        ''' mode until a caller sets something higher.
        ''' </summary>
        Private Shared mExchangeVersion As Integer = 2003

        Private mClientCode As String = ""
        Private mClientName As String = ""
        Private mDeleteOnSave As Boolean = False
        ''' <summary>
        ''' Filled only by DataPortal_Fetch and never cleared, so each fetched Client holds just the
        ''' rows of its own query.
        ''' </summary>
        Private mContacts As New List(Of ClientContact)

        ''' <summary>
        ''' ContactManager.UseWebDav reads this on every call, so a change takes effect for the next
        ''' request without a new manager.
        ''' </summary>
        Public Shared Property ExchangeVersion() As Integer
            Get
                Return mExchangeVersion
            End Get
            Set(ByVal value As Integer)
                mExchangeVersion = value
            End Set
        End Property

        Public ReadOnly Property ClientCode() As String
            Get
                CanReadProperty(True)
                Return mClientCode
            End Get
        End Property

        Public ReadOnly Property ClientName() As String
            Get
                CanReadProperty(True)
                Return mClientName
            End Get
        End Property

        ''' <summary>
        ''' True removes every item of this client from the folder before its contacts are written;
        ''' otherwise only the items of the contacts written again are replaced.
        ''' </summary>
        Public Property DeleteOnSave() As Boolean
            Get
                CanReadProperty(True)
                Return mDeleteOnSave
            End Get
            Set(ByVal value As Boolean)
                CanWriteProperty(True)
                If mDeleteOnSave <> value Then
                    mDeleteOnSave = value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' The contacts are always sent: the folder's copy is never known to match the database.
        ''' </summary>
        Public Overrides ReadOnly Property IsDirty() As Boolean
            Get
                ' With this always True, Save never skips the update for lack of changes.
                Return True
            End Get
        End Property

        ''' <summary>
        ''' The client code is the object's identity, so two Clients with the same code compare as
        ''' the same object.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mClientCode
        End Function

#End Region

#Region " Factory Methods "

        Public Shared Function NewClient() As Client
            Return DataPortal.Create(Of Client)()
        End Function

        ''' <summary>
        ''' An unknown code still gives a Client: its ClientCode is the requested code, its name
        ''' stays "" and its contacts are whatever vwContact holds for that code.
        ''' </summary>
        Public Shared Function GetClient(ByVal clientCode As String) As Client
            Return DataPortal.Fetch(Of Client)(New Criteria(clientCode))
        End Function

        ''' <summary>
        ''' Removes the client's items from the Exchange folder; 0 stands for every client and
        ''' empties the folder.
        ''' </summary>
        Public Shared Sub DeleteClient(ByVal clientCode As String)
            ' Only the Exchange folder is touched; the database rows stay.
            DataPortal.Delete(New Criteria(clientCode))
        End Sub

#End Region

#Region " Constructors "

        Private Sub New()
            ' require use of factory methods
        End Sub

#End Region

#Region " Data Access "

        <Serializable()> _
        Private Class Criteria
            Public ClientCode As String = ""

            Public Sub New(ByVal clientCode As String)
                Me.ClientCode = clientCode
            End Sub
        End Class

        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            ' Set before the read so that a code with no spClientGet row still keeps the requested
            ' code for the contact query and for Save.
            mClientCode = criteria.ClientCode
            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandType = CommandType.StoredProcedure
                    cm.CommandText = "dbo.spClientGet"
                    cm.Parameters.AddWithValue("@clientCode", criteria.ClientCode)
                    Using dr As New SafeDataReader(cm.ExecuteReader())
                        ' Only the first row of spClientGet is used.
                        If dr.Read Then
                            mClientCode = dr.GetString("ClientCode")
                            mClientName = dr.GetString("ClientName")
                        End If
                    End Using
                End Using
                Using cm As SqlCommand = cn.CreateCommand
                    ' The command type stays Text; the view's ClientId column is matched against
                    ' the client code, and rows come in ContactID order.
                    cm.CommandText = "SELECT * FROM dbo.vwContact WHERE ClientId = @ClientCode ORDER BY ContactID"
                    cm.Parameters.AddWithValue("@ClientCode", criteria.ClientCode)
                    Using dr As New SafeDataReader(cm.ExecuteReader())
                        While dr.Read
                            mContacts.Add(ClientContact.GetClientContact(dr))
                        End While
                    End Using
                End Using
            End Using
        End Sub

        Protected Overrides Sub DataPortal_Update()
            Dim manager As ContactManager = ContactManager.GetInstance
            Dim replaced As New List(Of MyContactId)
            For Each id As MyContactId In manager.GetContactIds()
                ' An item counts as this client's when its parsed ClientId equals mClientCode.
                ' With DeleteOnSave every such item goes; otherwise only those whose contact is
                ' about to be written. Example: folder items ABC_1, ABC_2, XYZ_1 and contacts 1
                ' and 3 give ABC_1 alone, or ABC_1 and ABC_2 with DeleteOnSave. VB's = treats
                ' Nothing as "", so with an empty client code, items without a key also match.
                If id.ClientId = mClientCode AndAlso (mDeleteOnSave OrElse mContacts.Exists(Function(c) c.ContID = id.ContactId)) Then
                    replaced.Add(id)
                End If
            Next
            ' The old items are removed before any write, since an EWS create always adds a new
            ' item. A failure in a later SaveContact leaves the earlier contacts written and the
            ' rest absent.
            manager.DeleteContacts(replaced)
            For Each contact As ClientContact In mContacts
                ' The client name goes in as each contact's company.
                manager.SaveContact(contact, mClientName)
            Next
        End Sub

        Private Sub DataPortal_Delete(ByVal criteria As Criteria)
            Dim manager As ContactManager = ContactManager.GetInstance
            Dim ids As List(Of MyContactId) = manager.GetContactIds()
            ' The code "0" keeps the whole folder list, including items without a key; any other
            ' code keeps only the items parsed to that client.
            If criteria.ClientCode <> "0" Then
                ids = ids.FindAll(Function(id) id.ClientId = criteria.ClientCode)
            End If
            manager.DeleteContacts(ids)
        End Sub

#End Region

    End Class

End Namespace

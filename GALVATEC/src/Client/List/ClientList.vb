#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Data

#End Region

Namespace Client.List

    ''' <summary>
    ''' Read-only list of clients from dbo.spClientGetList on the LatiWeb database, filtered by
    ''' client code ("%" for all).
    ''' </summary>
    <Serializable()> _
    Public Class ClientList
        Inherits ReadOnlyListBase(Of ClientList, ClientInfo)

#Region " Shared Methods "

        Public Shared Function GetList(ByVal filter As String) As ClientList
            ' Each call queries the database afresh; nothing is cached.
            Return DataPortal.Fetch(Of ClientList)(New Criteria(filter))
        End Function

#End Region

#Region " Constructors "

        Private Sub New()
            ' require use of factory methods 
        End Sub

#End Region

#Region " Criteria "

        ''' <summary>
        ''' Serializable so it can cross the data portal with the fetch request.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

            Private mFilter As String

            Public ReadOnly Property Filter() As String
                Get
                    Return mFilter
                End Get
            End Property

            Public Sub New(ByVal filter As String)
                mFilter = filter
            End Sub

        End Class

#End Region

#Region " Data Access "

        Protected Overloads Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' The data portal passes the criteria as Object; anything but this Criteria throws
            ' InvalidCastException here.
            Dim crit As Criteria = CType(criteria, Criteria)
            ' Both switches are turned off for the load: Add is refused while IsReadOnly is True,
            ' and ListChanged would otherwise fire once per row.
            RaiseListChangedEvents = False
            IsReadOnly = False

            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "dbo.spClientGetList"
                    cm.CommandType = CommandType.StoredProcedure
                    cm.Parameters.AddWithValue("@ClientCode", crit.Filter)

                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        Do While dr.Read()
                            ' Rows are added in the order the procedure returns them.
                            Me.Add(ClientInfo.GetClientInfo(dr))
                        Loop
                    End Using
                End Using
            End Using

            ' Restored only after the reader and connection are closed, leaving the list read-only
            ' to callers.
            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

#End Region

    End Class

End Namespace

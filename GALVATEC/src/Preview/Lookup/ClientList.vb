' Loads clients into a read-only list through a stored procedure that takes a client-code filter.
' The parameterless GetList sends "%", and the other overload sends the caller's filter unchanged.
' Both go through the DataPortal to DataPortal_Fetch, which turns each returned row into a
' ClientInfo.
#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

    <Serializable()> _
    Public Class ClientList
        Inherits ReadOnlyListBase(Of ClientList, ClientInfo)

#Region " Shared Methods "

        '      'If the list could contain more than a few
        '      'hundred items, consider using paging to
        '      'limit the amount of data returned.
        Public Shared Function GetList() As ClientList

            ' Passes "%" as the filter, which is the SQL LIKE wildcard for any text; how the
            ' procedure applies @ClientCode decides the result.
            Return DataPortal.Fetch(Of ClientList)( _
                New Criteria("%"))

        End Function

        Public Shared Function GetList(ByVal filter As String) As ClientList

            ' The filter is sent exactly as given, and no wildcard is added around it.
            Return DataPortal.Fetch(Of ClientList)( _
                New Criteria(filter))

        End Function

        Public Shared Function CanGetObject() As Boolean

            Return True

        End Function

#End Region

#Region " Constructors "

        Private Sub New()
            ' require use of factory methods 
        End Sub

#End Region

#Region " Criteria "

        ''' <summary>
        ''' Private, so only the GetList overloads can build one; serializable so the DataPortal can
        ''' carry it.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

            Public ReadOnly Property Filter() As String
                Get
                    Return mFilter
                End Get
            End Property

            Public Sub New(ByVal filter As String)
                mFilter = filter
            End Sub

            Private mFilter As String

        End Class

#End Region

#Region " Data Access "

        Protected Overloads Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' Casts the Object criteria back to the private Criteria type; an object of any other
            ' type makes CType throw InvalidCastException.
            Dim crit As Criteria = CType(criteria, Criteria)
            RaiseListChangedEvents = False
            IsReadOnly = False

            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)

                cn.Open()

                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "dbo.spClientGetList"
                    cm.CommandType = CommandType.StoredProcedure
                    ' The filter is bound to @ClientCode, so it is matched against the client
                    ' code, not the client name.
                    cm.Parameters.AddWithValue("@ClientCode", crit.Filter)

                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        Do While dr.Read()
                            Me.Add(ClientInfo.GetClientInfo(dr))
                        Loop
                    End Using
                End Using
            End Using

            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

#End Region

    End Class

End Namespace

Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' Jobs a register entry can refer to (spLkUpRegJobList): every job, or one client's when a client code is given.
    ''' </summary>
    <Serializable()> _
Public Class RegJobList
        Inherits Csla.ReadOnlyListBase(Of RegJobList, RegJobInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Always True: fetching this list has no authorization rule.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' The client code, which may be Nothing, travels inside Criteria through the data portal,
        ''' which then runs DataPortal_Fetch.
        ''' </summary>
        Public Shared Function GetList(ByVal clientCode As String) As RegJobList

            Return Csla.DataPortal.Fetch(Of RegJobList)(New Criteria(clientCode))

        End Function

#End Region

#Region " Factory Methods "

        Private Sub New()
            ' Require use of factory methods.
        End Sub

#End Region

#Region " Data Access "

        ''' <summary>
        ''' Adds one RegJobInfo per result row, in the order the procedure returns the rows.
        ''' </summary>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            Dim crit As Criteria = CType(criteria, Criteria)

            ' The list is unlocked while rows are added, because Add on a read-only list throws;
            ' events are switched off so bound controls are not notified once per row.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False

            ' A connection string named "LatiWeb" must exist in the configuration; Using closes
            ' the connection even when the read throws.
            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spLkUpRegJobList"
                    cm.CommandType = CommandType.StoredProcedure
                    ' A Nothing value leaves its parameter unsent, so the procedure's default applies.
                    cm.Parameters.AddWithValue("@ClientCode", crit.ClientCode)
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            Me.Add(RegJobInfo.GetRegJobInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' Locked again after loading so callers cannot add or remove jobs; events are switched
            ' back on last.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Serializable so the criteria can cross the data portal to wherever the fetch runs.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mClientCode As String

            Public ReadOnly Property ClientCode() As String
                Get
                    Return mClientCode
                End Get
            End Property

            Public Sub New(ByVal clientCode As String)
                mClientCode = clientCode
            End Sub
        End Class

#End Region

    End Class

End Namespace

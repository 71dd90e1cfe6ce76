Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' Task types (spLkUpTaskType).
    ''' </summary>
    <Serializable()> _
Public Class TaskTypeList
        Inherits Csla.ReadOnlyListBase(Of TaskTypeList, TaskTypeInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Grants fetching to every caller; no per-user rule is checked.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' DataPortal.Fetch builds the list through the private constructor and then runs
        ''' DataPortal_Fetch with this criteria. That is why the class and Criteria are marked
        ''' Serializable.
        ''' </summary>
        Public Shared Function GetList() As TaskTypeList

            Return Csla.DataPortal.Fetch(Of TaskTypeList)(New Criteria())

        End Function

#End Region

#Region " Factory Methods "

        Private Sub New()
            ' Require use of factory methods.
        End Sub

#End Region

#Region " Data Access "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' Criteria carries no values, so crit is not used beyond this cast, and the procedure
            ' gets no parameters.
            Dim crit As Criteria = CType(criteria, Criteria)

            ' Add is refused while the list is read-only, so loading needs IsReadOnly False.
            ' Events are turned off so bound controls do not react to each added row.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spLkUpTaskType"
                    cm.CommandType = CommandType.StoredProcedure

                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            ' Items keep the order in which the procedure returns rows. No rows
                            ' gives an empty list.
                            Me.Add(TaskTypeInfo.GetTaskTypeInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' The list is locked again so callers cannot add or remove items, and change events
            ' resume.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' An empty criteria type: it only gives the data portal call an argument, and no filter
        ''' goes with it.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
        End Class

#End Region

    End Class

End Namespace

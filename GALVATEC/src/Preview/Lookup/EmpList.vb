' Loads every employee as a read-only CSLA list of EmpInfo. GetList sends an empty Criteria
' through the data portal to DataPortal_Fetch. That method opens the LatiWeb connection, runs
' dbo.spLkUpEmployee, and adds one EmpInfo per row. The list stays writable only during the load.
Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' EmpList list object.
    ''' </summary>
    <Serializable()> _
Public Class EmpList
        Inherits Csla.ReadOnlyListBase(Of EmpList, EmpInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Always True, so any caller may request the list.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList() As EmpList

            Return Csla.DataPortal.Fetch(Of EmpList)(New Criteria)

        End Function

#End Region

#Region " Factory Methods "
        Private Sub New()
            ' Require use of factory methods.
        End Sub
#End Region

#Region " Data Access "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' Turning events off before the first Add keeps bound controls from reacting once per
            ' row; they are turned back on after the list is locked.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spLkUpEmployee"
                    cm.CommandType = CommandType.StoredProcedure
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            ' Items keep the order in which the procedure returns rows. A result
                            ' with no rows yields an empty list, not Nothing.
                            Me.Add(EmpInfo.GetEmpInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' The list is relocked only after the reader, command and connection are disposed;
            ' until then Add is still allowed.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' An empty, serializable marker that lets the data portal route the call to
        ''' DataPortal_Fetch.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

        End Class

#End Region

    End Class

End Namespace

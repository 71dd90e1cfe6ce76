' Loads the equipment list as a read-only CSLA collection of EquipInfo. GetList sends an empty
' Criteria through the data portal. DataPortal_Fetch then runs dbo.spEquipmentGetList on the
' LatiWeb connection and adds one EquipInfo per row, with the list unlocked only for that loop.
Imports System.Data.SqlClient

Namespace Preview.Lookup
    <Serializable()> _
Public Class EquipList
        Inherits Csla.ReadOnlyListBase(Of EquipList, EquipInfo)

#Region " Shared Factory Methods "

        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList() As EquipList

            Return Csla.DataPortal.Fetch(Of EquipList)(New Criteria())

        End Function
#End Region

#Region " Factory Methods "
        Private Sub New()
            ' Require use of factory methods.
        End Sub
#End Region

#Region " Data Access "

        ''' <summary>
        ''' The criteria argument is not read; the procedure takes no parameters.
        ''' </summary>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            Me.RaiseListChangedEvents = False
            ' Add fails on a read-only list, so it is unlocked before any rows are added.
            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spEquipmentGetList"
                    cm.CommandType = CommandType.StoredProcedure
                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            ' Each EquipInfo reads from the row the reader currently points at, so
                            ' it must be built inside the loop before the next Read.
                            Me.Add(EquipInfo.GetEquipInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' Relocking here makes the returned list reject later changes; events come back on
            ' last.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Empty and serializable so the data portal can carry it to DataPortal_Fetch.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
        End Class
#End Region

    End Class

End Namespace

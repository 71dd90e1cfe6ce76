' Loads every diary status as a read-only CSLA list. GetList passes an empty Criteria to the data
' portal, and the portal calls DataPortal_Fetch. That method runs dbo.spLkUpDiaryStatus with no
' parameters and builds one DiaryStatusInfo per returned row through that class's factory. The
' list is writable only while it loads.
Imports System.Data.SqlClient

Namespace Preview.Lookup
    <Serializable()> _
Public Class DiaryStatusList
        Inherits Csla.ReadOnlyListBase(Of DiaryStatusList, DiaryStatusInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Returns True in every case, so no role check guards the fetch.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList() As DiaryStatusList

            Return Csla.DataPortal.Fetch(Of DiaryStatusList)(New Criteria())

        End Function

#End Region

#Region " Factory Methods "
        Private Sub New()
            ' Require use of factory methods.
        End Sub
#End Region

#Region " Data Access "

        ''' <summary>
        ''' Load method for Diary Status.
        ''' </summary>
        ''' <param name="criteria">N/A</param>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' crit = criteria object.  Not used as we haven't parameters to fetch.

            Me.RaiseListChangedEvents = False
            ' The base list rejects Add while it is read-only, so it is opened here. Events were
            ' switched off first so that each Add does not raise its own ListChanged.
            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "dbo.spLkUpDiaryStatus"
                    cm.CommandType = CommandType.StoredProcedure

                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            Me.Add(DiaryStatusInfo.GetDiaryStatusInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' The list is locked only after the loop ends; from then on callers cannot add or
            ' remove items.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Holds no values. It exists so the data portal has a serializable object to carry to
        ''' DataPortal_Fetch.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria

        End Class

#End Region

    End Class

End Namespace

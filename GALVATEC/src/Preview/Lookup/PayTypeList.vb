' Loads every pay type as a read-only CSLA list of PayTypeInfo. GetList sends a Criteria through
' the data portal. DataPortal_Fetch then runs spLkUpPayType with no parameters and adds one
' PayTypeInfo per row while the list is briefly unlocked. The nested Criteria can carry a filter
' string, but the fetch path shown here does not pass one to the procedure.
Imports System.Data.SqlClient

Namespace Preview.Lookup

    ''' <summary>
    ''' Payment Type list object.
    ''' </summary>
    <Serializable()> _
Public Class PayTypeList
        Inherits Csla.ReadOnlyListBase(Of PayTypeList, PayTypeInfo)

#Region " Shared Factory Methods "

        ''' <summary>
        ''' Returns True in every case, so the list is open to every caller.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

        Public Shared Function GetList() As PayTypeList

            ' Uses the Criteria constructor without arguments, so Filter stays Nothing.
            Return Csla.DataPortal.Fetch(Of PayTypeList)(New Criteria())

        End Function

        ''' <summary>
        ''' Serializable so the data portal can carry it. It has two constructors: one sets a filter
        ''' string, and the other leaves Filter as Nothing.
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


            Public Sub New()

            End Sub

        End Class

#End Region

#Region " Factory Methods "
        Private Sub New()
            ' Require use of factory methods.
        End Sub
#End Region

#Region " Data Access "

        ''' <summary>
        ''' Load method for Pay Types.
        ''' </summary>
        ''' <param name="criteria">N/A</param>
        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' crit = criteria object.  Not used as we haven't parameters to fetch.

            Me.RaiseListChangedEvents = False
            ' Opened for the load because Add is refused on a read-only list.
            Me.IsReadOnly = False

            Using cn As New SqlConnection(System.Configuration.ConfigurationManager. _
                ConnectionStrings("LatiWeb").ConnectionString)

                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.CommandText = "spLkUpPayType"
                    cm.CommandType = CommandType.StoredProcedure

                    Using dr As New Csla.Data.SafeDataReader(cm.ExecuteReader)
                        While dr.Read()
                            ' Rows become items in the order the procedure returns them.
                            Me.Add(PayTypeInfo.GetPayTypeInfo(dr))
                        End While
                    End Using
                End Using

            End Using

            ' The list is locked before events resume, so any handler that reacts sees a finished
            ' list it cannot change.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

#End Region

    End Class

End Namespace

' Loads every row of the spCustomFieldAttributesGet stored procedure into a read-only list of
' FieldAttributeInfo items. GetList hands an empty Criteria to the CSLA data portal, which runs
' DataPortal_Fetch; that unlocks the list, adds one item per row in reader order, then locks it
' again.
Imports Microsoft.VisualBasic
Imports System
Imports Csla.Data
Imports Csla
Imports System.Data.SqlClient

Namespace Preview.Global

#Region " FieldAttributeList "

    <Serializable()> _
    Public Class FieldAttributeList
        Inherits ReadOnlyListBase(Of FieldAttributeList, FieldAttributeInfo)

#Region " Authorization Rules "

        ''' <summary>
        ''' Always true, so any caller may fetch the list.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean
            Return True
        End Function

#End Region

#Region " Criteria "

        ''' <summary>
        ''' Carries no values, so no filter reaches the stored procedure.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
        End Class

#End Region

#Region " Factory Methods "

        Public Shared Function GetList() As FieldAttributeList
            Return DataPortal.Fetch(Of FieldAttributeList)(New Criteria)
        End Function

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Private, so GetList is the only way to obtain a list.
        ''' </summary>
        Private Sub New()
            ' require use of factory methods
        End Sub

#End Region

#Region " Server-Side Code "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)
            ' Switched off during loading so each Add raises no ListChanged event.
            Me.RaiseListChangedEvents = False

            ' Add is refused while the list is read-only, so it is unlocked first.
            IsReadOnly = False

            ' A missing SynofenWeb connection string makes this line throw before any row is
            ' read.
            Using cn As New SqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "spCustomFieldAttributesGet"
                    cm.CommandType = CommandType.StoredProcedure

                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        While dr.Read
                            Me.Add(FieldAttributeInfo.GetFieldAttributeInfo(dr))
                        End While
                    End Using

                End Using
            End Using

            ' Locked again so callers cannot add or remove items.
            IsReadOnly = True
            Me.RaiseListChangedEvents = True
        End Sub

#End Region

    End Class

#End Region

End Namespace

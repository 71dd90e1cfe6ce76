' Loads client-type lookup entries into a read-only list. GetList wraps the caller's filter in a
' private Criteria and passes it to the DataPortal. The DataPortal calls DataPortal_Fetch, which
' sends the filter to the lookup procedure as @filter and builds one ClientTypeInfo from each
' returned row.
#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

    <Serializable()> _
    Public Class ClientTypeList
        Inherits ReadOnlyListBase(Of ClientTypeList, ClientTypeInfo)

#Region " Shared Methods "

        ''' <summary>
        ''' The only way to get this list; the filter is required and is sent exactly as given.
        ''' </summary>
        Public Shared Function GetList(ByVal filter As String) As ClientTypeList

            Return DataPortal.Fetch(Of ClientTypeList)( _
                New Criteria(filter))

        End Function

        Public Shared Function CanGetObject() As Boolean

            ' Returns True unconditionally, so no permission check gates the fetch.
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
        ''' Private, so only GetList can create one; serializable so the DataPortal can carry it.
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

            RaiseListChangedEvents = False
            IsReadOnly = False

            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)

                cn.Open()

                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "spLkUpClientType"
                    cm.CommandType = CommandType.StoredProcedure
                    ' The criteria is cast inline; a criteria of any other type throws
                    ' InvalidCastException here.
                    cm.Parameters.AddWithValue("@filter", CType(criteria, Criteria).Filter)

                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        Do While dr.Read()
                            Me.Add(ClientTypeInfo.GetClientTypeInfo(dr))
                        Loop
                    End Using
                End Using
            End Using

            ' Relocking comes before events resume, so bound controls see the list only once it is
            ' complete.
            IsReadOnly = True
            RaiseListChangedEvents = True

        End Sub

#End Region

    End Class

End Namespace

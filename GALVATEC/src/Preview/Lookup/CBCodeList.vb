' Loads every code and description pair into a read-only list, using a lookup stored procedure
' that takes no parameters. GetList passes a new empty Criteria to the DataPortal. The DataPortal
' builds the list and calls DataPortal_Fetch, which turns each row into a CBCodeInfo.
#Region " Using statements "

Imports System.Data.SqlClient
Imports System.Configuration

Imports Csla
Imports Csla.Security
Imports Csla.Data

#End Region

Namespace Preview.Lookup

    <Serializable()> _
    Public Class CBCodeList
        Inherits ReadOnlyListBase(Of CBCodeList, CBCodeInfo)

#Region " Shared Methods "

        '      'If the list could contain more than a few
        '      'hundred items, consider using paging to
        '      'limit the amount of data returned.
        Public Shared Function GetList() As CBCodeList

            ' The DataPortal fetch call takes a criteria object. The parameterless Criteria used
            ' here keeps its filter as an empty string.
            Return DataPortal.Fetch(Of CBCodeList)(New Criteria())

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
        ''' Private, so only code in this list class can create one; serializable so the DataPortal
        ''' can carry it.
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

            Private mFilter As String = ""

            Public Sub New()
            End Sub

        End Class

#End Region

#Region " Data Access "

        ''' <summary>
        ''' No parameter is sent to the procedure, so each call loads the full set of rows the
        ''' procedure returns.
        ''' </summary>
        Protected Overloads Overrides Sub DataPortal_Fetch(ByVal criteria As Object)

            ' Events are off and the lock is lifted while rows are added; both are restored once
            ' the reader is done.
            RaiseListChangedEvents = False
            IsReadOnly = False

            Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("SynofenWeb").ConnectionString)
                cn.Open()
                Using cm As SqlCommand = cn.CreateCommand
                    cm.CommandText = "spLkUpCBCode"
                    cm.CommandType = CommandType.StoredProcedure

                    Using dr As New SafeDataReader(cm.ExecuteReader)
                        Do While dr.Read()
                            Me.Add(CBCodeInfo.GetCBCodeInfo(dr))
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

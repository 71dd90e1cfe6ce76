Imports Csla

Namespace Register

    <Serializable()> _
    Partial Public Class RegisterInfo
        Inherits ReadOnlyBase(Of RegisterInfo)


#Region " Business Methods "

#Region " Properties "

        ''' <summary>
        ''' The fields are filled only by Fetch. An item made by NewRegisterInfo keeps every string
        ''' as Nothing and the date as the default SmartDate.
        ''' </summary>
        Private mFromName As String
        Private mRegisterType As String
        Private mDescription As String
        Private mPlanNumber As String
        Private mClientCode As String
        Private mJobNum As String
        ''' <summary>
        ''' Read with GetSmartDate from the ListDate column. GetIdValue also returns it as the
        ''' item's identity.
        ''' </summary>
        Private mDateRegister As Csla.SmartDate

        Public ReadOnly Property FromName() As String
            Get
                Return mFromName
            End Get
        End Property

        Public ReadOnly Property RegisterType() As String
            Get
                Return mRegisterType
            End Get
        End Property

        Public ReadOnly Property JobNum() As String
            Get
                Return mJobNum
            End Get
        End Property

        Public ReadOnly Property ClientCode() As String
            Get
                Return mClientCode
            End Get
        End Property

        Public ReadOnly Property PlanNumber() As String
            Get
                Return mPlanNumber
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property DateRegister() As Csla.SmartDate
            Get
                Return mDateRegister
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Entries registered on the same date return the same id value.
        ''' </summary>
        Protected Overloads Overrides Function GetIdValue() As Object

            Return mDateRegister

        End Function

        Public Overrides Function ToString() As String

            ' For the placeholder item this is Nothing, because Description is never set.
            Return mDescription

        End Function

#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Called by RegisterList's fetch once for each reader row. The reader must be on that row.
        ''' </summary>
        Friend Shared Function GetRegisterInfo(ByVal dr As Csla.Data.SafeDataReader) As RegisterInfo

            Return New RegisterInfo(dr)

        End Function

        ''' <summary>
        ''' Returns Object, and the fetch casts it back. It supplies the placeholder item when
        ''' nothing matches.
        ''' </summary>
        Friend Shared Function NewRegisterInfo() As Object

            ' Built by the parameterless constructor, so nothing is read from data: strings stay
            ' Nothing and the date stays at its default.
            Return New RegisterInfo()

        End Function

        Private Sub New()
        End Sub

        Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
            Fetch(dr)
        End Sub

        Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

            ' The column names must match the result set of spRegisterGetList.
            mDateRegister = dr.GetSmartDate("ListDate")
            mFromName = dr.GetString("FromName")
            mRegisterType = dr.GetString("RegisterType")
            mJobNum = dr.GetString("JobNum")
            mClientCode = dr.GetString("ClientCode")
            mPlanNumber = dr.GetString("PlanNumber")
            mDescription = dr.GetString("Description")

        End Sub


#End Region

    End Class

    <Serializable()> _
    Public Class RegisterList
        Inherits ReadOnlyListBase(Of RegisterList, RegisterInfo)

#Region " Business Methods "


#End Region

#Region " Factory Methods "

        ''' <summary>
        ''' Grants fetching to every caller; no per-user rule is checked.
        ''' </summary>
        Public Shared Function CanGetObject() As Boolean

            Return True

        End Function

#Region " Data Access "

        ''' <summary>
        ''' A RegDate of "%" means no date filter, and so does a string that does not parse as a
        ''' date. RegDate must not be Nothing, because Equals is called on it.
        ''' </summary>
        Public Shared Function GetList( _
                ByVal ClientCode As String, _
                ByVal JobNum As String, _
                ByVal RegDate As String, _
                ByVal RegType As String) As RegisterList

            ' The Criteria constructor parses RegDate here, on the calling side, before the data
            ' portal runs the fetch.
            Return DataPortal.Fetch(Of RegisterList) _
                (New Criteria(ClientCode, JobNum, RegDate, RegType))


        End Function

        Private Sub New()

        End Sub

#End Region

#End Region

#Region " Data Access "

        Protected Overrides Sub DataPortal_Fetch(ByVal criteria As Object)
            ' Add is refused while the list is read-only, so it is opened for the load. Events are
            ' silenced so bound controls are not notified per row.
            Me.RaiseListChangedEvents = False
            Me.IsReadOnly = False
            With DirectCast(criteria, Criteria)
                ' Uses the LatiWeb connection string. The Using blocks dispose the connection and
                ' command even if the query throws.
                Using cn As New SqlClient.SqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                    cn.Open()
                    Using cmd As SqlClient.SqlCommand = cn.CreateCommand
                        cmd.CommandText = "dbo.spRegisterGetList"
                        cmd.CommandType = CommandType.StoredProcedure
                        ' ClientCode and JobNum are sent exactly as the caller gave them.
                        cmd.Parameters.AddWithValue("@ClientCode", .ClientCode)
                        cmd.Parameters.AddWithValue("@JobNum", .JobNum)
                        ' When no date is set, @RegisterDate is not sent at all.
                        If Not String.IsNullOrEmpty(.RegisterDate) Then
                            ' The value is the formatted text from the RegisterDate getter, not a
                            ' Date. For example, the 3rd of February is sent as 02/03 followed by
                            ' the four-digit year, using the culture's separator.
                            cmd.Parameters.AddWithValue("@RegisterDate", .RegisterDate)
                        End If
                        ' The register type is sent exactly as given.
                        cmd.Parameters.AddWithValue("@RegisterType", .RegisterType)

                        Using dr As New Csla.Data.SafeDataReader(cmd.ExecuteReader)
                            While dr.Read
                                MyBase.Add(RegisterInfo.GetRegisterInfo(dr))
                            End While
                        End Using

                        'always return at least one item
                        If MyBase.Count <= 0 Then
                            ' After this, Count is never 0. A search with no match yields one item
                            ' whose strings are Nothing and whose date is the default SmartDate.
                            MyBase.Add(DirectCast(RegisterInfo.NewRegisterInfo(), RegisterInfo))
                        End If
                    End Using
                End Using
            End With
            ' The list is locked again after loading so callers cannot change it, and change
            ' events resume.
            Me.IsReadOnly = True
            Me.RaiseListChangedEvents = True

        End Sub

        ''' <summary>
        ''' Holds the filters for one search. The date is kept as a SmartDate and turned back into
        ''' text only when the fetch reads RegisterDate.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            ''' <summary>
            ''' Nothing gives the default SmartDate, which reports IsEmpty. So no date filter is
            ''' sent unless a date was parsed.
            ''' </summary>
            Private _ClientCode As String = "", _JobNum As String = "", _
                        _RegisterDate As Csla.SmartDate = Nothing, _
                        _RegisterType As String = ""

            Public ReadOnly Property ClientCode() As String
                Get
                    Return _ClientCode
                End Get

            End Property

            Public ReadOnly Property JobNum() As String
                Get
                    Return _JobNum
                End Get

            End Property

            Public Property RegisterDate() As String
                Get
                    ' Returning Nothing here is what makes the fetch leave @RegisterDate out.
                    If _RegisterDate.IsEmpty Then Return Nothing
                    ' In .NET format strings "/" stands for the current culture's date separator.
                    ' The text is month, day and four-digit year joined by that separator.
                    Return _RegisterDate.Date.ToString("MM/dd/yyyy")
                End Get
                Set(ByVal value As String)
                    ' Unlike the constructor, this setter lets a bad date string throw.
                    _RegisterDate.Date = CDate(value)
                End Set
            End Property

            Public Property RegisterType() As String
                Get
                    Return _RegisterType
                End Get
                Set(ByVal value As String)
                    _RegisterType = value
                End Set
            End Property

            Public Sub New( _
                    ByVal ClientCode As String, _
                    ByVal JobNum As String, _
                    ByVal RegDate As String, _
                    ByVal RegType As String)

                _ClientCode = ClientCode
                _JobNum = JobNum
                ' Only the exact string "%" skips parsing. Any other text goes to CDate, and an
                ' empty string fails to parse, so it too leaves no date filter.
                If Not RegDate.Equals("%") Then
                    ' A date that fails to parse leaves _RegisterDate as it was initialised, the
                    ' same as for "%".
                    Try
                        ' CDate reads the text using the current culture, so the same digits can
                        ' mean different days under different cultures. Any time part is dropped
                        ' later by the getter's date-only format.
                        _RegisterDate.Date = CDate(RegDate)
                    Catch ex As Exception
                        Dim erro As Exception = ex
                    End Try
                End If
                ' Kept as given and sent unchanged as @RegisterType.
                _RegisterType = RegType
            End Sub
        End Class

#End Region


    End Class

End Namespace

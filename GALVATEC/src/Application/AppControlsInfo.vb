' Loads a read-only snapshot of application control settings for one employee through CSLA's data
' portal. GetAppControlsInfo wraps the employee code in a Criteria object. DataPortal.Fetch then
' builds an instance through the private constructor and routes it to DataPortal_Fetch, which
' reads the first row of dbo.spAppControlsGetInfo. The row supplies the switches and rounding
' values, while the week and month ranges, session start, list sizes and employee code come from
' code. Once fetched, the values can only be read through the properties.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports Csla
Imports Csla.Data

Namespace Application
''' <summary>
''' Serializable so the object can be carried back across a remote data portal.
''' </summary>
<Serializable()> _
Public Class AppControlsInfo
    Inherits ReadOnlyBase(Of AppControlsInfo)

#Region " Business Methods "
    Private mAllowDisbursements As Boolean
    Private mCBCodeLimitWorkType As Boolean
    Private mProcessCBCodes As Boolean
    Private mJobsLimitedToAssigned As Boolean
    Private mHideTSAmounts As Boolean
    Private mSortJobsByStreet As Boolean
    Private mShowClientIndvName As Boolean
    Private mBriefTimesheet As Boolean
    Private mChargeRateRounding As Decimal
    Private mChargeRounding As Decimal
    Private mEmpNameStructure As Integer
    Private mSearchRowLimit As Integer
    ''' <summary>
    ''' Stays 0 when the procedure returns no row, because the fetch sets its 15 only inside the row
    ''' branch.
    ''' </summary>
    Private mResultPageRows As Integer = 0
    Private mCurrEmpCode As String = String.Empty
    Private mCurrEmpName As String = String.Empty
    Private mWkStartDate As Date
    Private mWkEndDate As Date
    Private mMthStartDate As Date
    Private mMthEndDate As Date
    Private mWebVersion As String = String.Empty
    Private mDBVersion As String = String.Empty
    Private mSessionStart As Date
    Private mHideTimesheetLW As Boolean = False
    Private mExtendedTSFields As Boolean = False
    Private mTsUpdateTaskActQty As Boolean = False
    Private mTsDescSetToTaskDesc As Boolean = False
    Private mTsDescSetToWTDesc As Boolean = False
    Private mTaskRestrictTs As Boolean = False

    Public ReadOnly Property AllowDisbursements() As Boolean
        Get
            CanReadProperty(True)
            Return mAllowDisbursements
        End Get
    End Property

    Public ReadOnly Property CBCodeLimitWorkType() As Boolean
        Get
            CanReadProperty(True)
            Return mCBCodeLimitWorkType
        End Get
    End Property

    Public ReadOnly Property ProcessCBCodes() As Boolean
        Get
            CanReadProperty(True)
            Return mProcessCBCodes
        End Get
    End Property

    Public ReadOnly Property JobsLimitedToAssigned() As Boolean
        Get
            CanReadProperty(True)
            Return mJobsLimitedToAssigned
        End Get
    End Property

    Public ReadOnly Property HideTSAmounts() As Boolean
        Get
            CanReadProperty(True)
            Return mHideTSAmounts
        End Get
    End Property

    Public ReadOnly Property SortJobsByStreet() As Boolean
        Get
            CanReadProperty(True)
            Return mSortJobsByStreet
        End Get
    End Property

    Public ReadOnly Property BriefTimesheet() As Boolean
        Get
            CanReadProperty(True)
            Return mBriefTimesheet
        End Get
    End Property

    ''' <summary>
    ''' This getter, ChargeRounding and ExtendedTSFields skip the CanReadProperty check that the
    ''' other getters make.
    ''' </summary>
    Public ReadOnly Property ChargeRateRounding() As Decimal
        Get
            Return mChargeRateRounding
        End Get
    End Property

    Public ReadOnly Property ChargeRounding() As Decimal
        Get
            Return mChargeRounding
        End Get
    End Property

    Public ReadOnly Property EmpNameStructure() As Integer
        Get
            CanReadProperty(True)
            Return mEmpNameStructure
        End Get
    End Property

    Public ReadOnly Property SearchRowLimit() As Integer
        Get
            CanReadProperty(True)
            Return mSearchRowLimit
        End Get
    End Property

    Public ReadOnly Property ResultPageRows() As Integer
        Get
            CanReadProperty(True)
            Return mResultPageRows
        End Get
    End Property

    Public ReadOnly Property CurrEmpCode() As String
        Get
            CanReadProperty(True)
            Return mCurrEmpCode
        End Get
    End Property

    Public ReadOnly Property CurrEmpName() As String
        Get
            CanReadProperty(True)
            Return mCurrEmpName
        End Get
    End Property

    Public ReadOnly Property WkStartDate() As Date
        Get
            CanReadProperty(True)
            Return mWkStartDate
        End Get
    End Property

    Public ReadOnly Property WkEndDate() As Date
        Get
            CanReadProperty(True)
            Return mWkEndDate
        End Get
    End Property

    Public ReadOnly Property MthStartDate() As Date
        Get
            CanReadProperty(True)
            Return mMthStartDate
        End Get
    End Property

    Public ReadOnly Property MthEndDate() As Date
        Get
            CanReadProperty(True)
            Return mMthEndDate
        End Get
    End Property

    Public ReadOnly Property WebVersion() As String
        Get
            CanReadProperty(True)
            Return mWebVersion
        End Get
    End Property

    Public ReadOnly Property DBVersion() As String
        Get
            CanReadProperty(True)
            Return mDBVersion
        End Get
    End Property

    Public ReadOnly Property SessionStart() As DateTime
        Get
            CanReadProperty(True)
            Return mSessionStart
        End Get
    End Property

    Public ReadOnly Property HideTimesheetLW() As Boolean
        Get
            CanReadProperty(True)
            Return mHideTimesheetLW
        End Get
    End Property

    Public ReadOnly Property ExtendedTSFields() As Boolean
        Get
            Return mExtendedTSFields
        End Get
    End Property

    ''' <summary>
    ''' A timesheet line updates the actual quantity of its task.
    ''' </summary>
    Public ReadOnly Property TsUpdateTaskActQty() As Boolean
        Get
            CanReadProperty(True)
            Return mTsUpdateTaskActQty
        End Get
    End Property

    ''' <summary>
    ''' A timesheet line's description starts as its task's description.
    ''' </summary>
    Public ReadOnly Property TsDescSetToTaskDesc() As Boolean
        Get
            CanReadProperty(True)
            Return mTsDescSetToTaskDesc
        End Get
    End Property

    ''' <summary>
    ''' A timesheet line's description starts as its work type's description.
    ''' </summary>
    Public ReadOnly Property TsDescSetToWTDesc() As Boolean
        Get
            CanReadProperty(True)
            Return mTsDescSetToWTDesc
        End Get
    End Property

    ''' <summary>
    ''' Timesheet lines may only be booked to tasks assigned to the employee.
    ''' </summary>
    Public ReadOnly Property TaskRestrictTs() As Boolean
        Get
            CanReadProperty(True)
            Return mTaskRestrictTs
        End Get
    End Property

    ''' <summary>
    ''' CSLA uses this value as the object's identity, so it is the employee code given to the
    ''' factory.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return mCurrEmpCode
    End Function

#End Region

#Region " Authorization Rules "

    ''' <summary>
    ''' No rules are added, so the CanReadProperty(True) calls in the getters have no property rule
    ''' from this class to apply.
    ''' </summary>
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#End Region

#Region " Criteria Class "

    ''' <summary>
    ''' Private and serializable, because the data portal carries it to the server side and picks
    ''' DataPortal_Fetch by matching this parameter type.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Private mEmployeeCode As String
        Public ReadOnly Property EmployeeCode() As String
            Get
                Return mEmployeeCode
            End Get
        End Property

        Public Sub New(ByVal EmployeeCode As String)
            mEmployeeCode = EmployeeCode
        End Sub

    End Class

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Returns True unconditionally, and no permission is checked before fetching.
    ''' </summary>
    Public Shared Function CanGetObject() As Boolean
        Return True
    End Function

    Public Shared Function GetAppControlsInfo(ByVal EmployeeCode As String) As AppControlsInfo
        ' The fetch is synchronous, and any exception raised inside DataPortal_Fetch surfaces
        ' wrapped by the data portal.
        Return DataPortal.Fetch(Of AppControlsInfo)(New Criteria(EmployeeCode))
    End Function

    ''' <summary>
    ''' Private so that instances come only from GetAppControlsInfo via the data portal, which can
    ''' call non-public constructors.
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation    
    End Sub


    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using cn As New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
            ' Opened before the command runs. The Using blocks close the reader, command and
            ' connection in reverse order, even when a read throws.
            cn.Open()
            Using cm As SqlCommand = cn.CreateCommand
                ' Called without parameters, and only the first row it returns is read.
                cm.CommandText = "dbo.spAppControlsGetInfo"
                cm.CommandType = CommandType.StoredProcedure

                Using dr As SafeDataReader = New SafeDataReader(cm.ExecuteReader)
                    ' With no row, every field keeps its declaration value: False, 0, empty
                    ' strings and default dates.
                    If dr.Read Then
                        ' One Week instance supplies all four range dates, so they all come from a
                        ' single reading of the clock.
                        Dim dtf As New Week
                        ' Init all fields with variables
                        mAllowDisbursements = False
                        mCBCodeLimitWorkType = False
                        mProcessCBCodes = False
                        mJobsLimitedToAssigned = False
                        mHideTSAmounts = False
                        mSortJobsByStreet = False
                        mShowClientIndvName = False
                        mBriefTimesheet = False
                        ' These code defaults are not overwritten by any column below, so they are
                        ' what the properties return. The same holds for the employee code, blank
                        ' name, version strings and session start.
                        mEmpNameStructure = 1
                        mSearchRowLimit = 300
                        mResultPageRows = 15
                        ' The employee code passed to the factory becomes the identity returned by
                        ' GetIdValue.
                        mCurrEmpCode = criteria.EmployeeCode
                        mCurrEmpName = ""
                        ' Week built with no argument takes DateTime.Now. Take a Wednesday the
                        ' 15th at 14:30: the week runs from Monday the 13th to Sunday the 19th,
                        ' both at 14:30. The month runs from the 1st at 14:30 to the last day at
                        ' midnight.
                        mWkStartDate = dtf.GetFirstDayOfWeek
                        mWkEndDate = dtf.GetLastDayOfWeek
                        mMthStartDate = dtf.GetFirstDayOfMonth
                        mMthEndDate = dtf.GetLastDayOfMonth
                        mWebVersion = "3.0"
                        mDBVersion = ""
                        ' Set to the local time at which this fetch ran.
                        mSessionStart = DateTime.Now()


                        ' Get values from db for field
                        mAllowDisbursements = dr.GetBoolean("AllowDisbursements")
                        ' These reads sit outside the inner Try, so a missing column throws out of
                        ' DataPortal_Fetch and the fetch fails. A database null comes back from
                        ' SafeDataReader as False or 0.
                        mCBCodeLimitWorkType = dr.GetBoolean("CBCodeLimitWorkType")
                        mJobsLimitedToAssigned = dr.GetBoolean("JobsLimitedToAssigned")
                        mHideTSAmounts = dr.GetBoolean("HideTSAmounts")
                        mSortJobsByStreet = dr.GetBoolean("SortJobsByStreet")
                        mBriefTimesheet = dr.GetBoolean("BriefTimesheet")
                        ' The two rounding values are set only from the row and get no default
                        ' from code, so with no row they are 0.
                        mChargeRounding = dr.GetDecimal("ChargeRounding")
                        mChargeRateRounding = dr.GetDecimal("ChargeRateRounding")
                        ' The reads share one Try. If HideTimesheetLW cannot be read, the
                        ' ones after it are skipped too, and all stay False.
                        Try
                            ' A failure partway, such as a missing TsUpdateTaskActQty column,
                            ' leaves HideTimesheetLW and ExtendedTSFields as read and only the
                            ' later flags False.
                            mHideTimesheetLW = dr.GetBoolean("HideTimesheetLW")
                            mExtendedTSFields = dr.GetBoolean("ExtendedTSFields")
                            mTsUpdateTaskActQty = dr.GetBoolean("TsUpdateTaskActQty")
                            mTsDescSetToTaskDesc = dr.GetBoolean("TsDescSetToTaskDesc")
                            mTsDescSetToWTDesc = dr.GetBoolean("TsDescSetToWTDesc")
                            mTaskRestrictTs = dr.GetBoolean("TaskRestrictTs")
                        Catch ex As Exception
                            ' Do nothing
                        End Try
                    End If
                End Using
            End Using
        End Using
    End Sub

#End Region

End Class
End Namespace

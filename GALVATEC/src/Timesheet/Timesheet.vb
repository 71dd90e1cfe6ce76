Imports System.Configuration
Imports System.Data.SqlClient
Imports TelveNo

Imports Csla
Imports Csla.Validation


Namespace Timesheet

    ''' <summary>
    ''' This is an editable root object for one timesheet entry. Setting start and end times
    ''' recomputes hours worked, validation rules keep the hours and times consistent, and the data
    ''' portal methods read and write through stored procedures.
    ''' </summary>
    <Serializable()> _
    Public Class Timesheet

        Inherits BusinessBase(Of Timesheet)

#Region " Business Properties and Methods "
        ''' <summary>
        ''' The timesheet number is 0 until DataPortal_Insert stores the value returned by
        ''' spTimesheetAdd. It is then used for update and delete.
        ''' </summary>
        Private mTsNum As Integer = 0 'known as Timesheet No
        Private mTsEmpCode As String = ""
        Private mTsDate As SmartDate = New SmartDate
        Private mTsJobNum As String = "" ' Job Number
        Private mTsWorkType As String = ""    ' Work Type
        Private mTsWorkTypeDesc As String = ""  ' From WorkType table
        ''' <summary>
        ''' The default of -1 is below the zero floor in WorkHoursValidation, so that rule reports
        ''' it as broken whenever it is checked before hours are given.
        ''' </summary>
        Private mTsHoursWorked As Single = -1     ' Duration 
        '** Rate and charge
        '** From EmpJob table for this combination of EmployeeCode, JobID, WorkType
        ' rate charged by organisation
        Private mTsChargeRate As Decimal = 0 ' Rate
        Private mTsDesc As String = ""   ' Description
        ' ChargeRate * Duration
        Private mTsChargeExt As Decimal = 0
        ' Some info of Job 
        Private mTsJobDesc As String = "" ' JobDesc
        ' Some info form TimeSheet for invoice
        Private mTsInvoiced As Boolean = False
        ''' <summary>
        ''' TsUnit, the rates, the extensions and the invoiced flag are only loaded by
        ''' DataPortal_Fetch. DoInsertUpdate never sends them.
        ''' </summary>
        Private mTsUnit As String = "" ' unit if not hour
        ' rate paid for the employee
        Private mTsCostRate As Decimal = 0
        ' this is Hours worked * Cost Rate - read only
        Private mTsCostExt As Decimal = 0

        ''' <summary>
        ''' Both times are stored on the fixed base date that the setters prepend, so comparing them
        ''' compares only time of day.
        ''' </summary>
        Private mTsStartTime As New SmartDate
        Private mTsEndTime As New SmartDate

        Private mTsCBCode As String = ""
        Private mTsDisb As Boolean = False
        Private mTsNonCharge As Boolean = False

        ' factoring of the hours worked this does not change acutall hours worked
        Private mTsFactor As Single = 1
        ''' <summary>
        ''' Task type is one of the fields DoInsertUpdate sends on insert and update.
        ''' </summary>
        Private mTsTaskType As String = "" ' tasktypefromtasktypetable

        Public Property TsEmpCode() As String
            Get
                Return mTsEmpCode
            End Get
            Set(ByVal Value As String)
                If mTsEmpCode <> Value Then
                    mTsEmpCode = Value
                    ' PropertyHasChanged marks the object dirty, checks the rules for this
                    ' property and raises change notification, so all three happen only on a real
                    ' change.
                    PropertyHasChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' The date is exposed as text. Setting Text parses the string into the SmartDate, and an
        ''' empty string gives an empty date.
        ''' </summary>
        Public Property TsDate() As String
            Get
                Return mTsDate.Text
            End Get
            Set(ByVal Value As String)
                If mTsDate.Text <> Value Then
                    mTsDate.Text = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public Property TsJobNum() As String
            Get
                Return mTsJobNum
            End Get
            Set(ByVal Value As String)
                If mTsJobNum <> Value Then
                    mTsJobNum = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public Property TsWorkType() As String
            Get
                Return mTsWorkType
            End Get
            Set(ByVal Value As String)
                If mTsWorkType <> Value Then
                    mTsWorkType = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public Property TsWorkTypeDesc() As String
            Get
                Return mTsWorkTypeDesc
            End Get
            Set(ByVal Value As String)
                If mTsWorkTypeDesc <> Value Then
                    mTsWorkTypeDesc = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' A direct assignment runs WorkHoursValidation. That rule clears the start and end times
        ''' when they no longer produce this number of hours.
        ''' </summary>
        Public Property TsHoursWorked() As Single
            Get
                Return mTsHoursWorked
            End Get
            Set(ByVal Value As Single)
                If mTsHoursWorked <> Value Then
                    mTsHoursWorked = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public ReadOnly Property TsChargeRate() As Decimal
            Get
                Return mTsChargeRate
            End Get
        End Property

        Public Property TsDesc() As String
            Get
                Return mTsDesc
            End Get
            Set(ByVal Value As String)
                If mTsDesc <> Value Then
                    mTsDesc = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public ReadOnly Property TsChargeExt() As Decimal
            Get
                Return mTsChargeExt
            End Get
        End Property

        Public Property TsJobDesc() As String
            Get
                Return mTsJobDesc
            End Get
            Set(ByVal Value As String)
                If mTsJobDesc <> Value Then
                    mTsJobDesc = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public ReadOnly Property TsInvoiced() As Boolean
            Get
                Return mTsInvoiced
            End Get
        End Property

        Public ReadOnly Property TsUnit() As String
            Get
                Return mTsUnit
            End Get
        End Property

        Public ReadOnly Property TsCostRate() As Decimal
            Get
                Return mTsCostRate
            End Get
        End Property

        Public ReadOnly Property TsCostExt() As Decimal
            Get
                Return mTsCostExt
            End Get
        End Property

        Public Property TsStartTime() As String
            Get
                ' FormatString "t" is set on each read, so Text shows only the short time and not
                ' the base date.
                mTsStartTime.FormatString = "t"
                Return mTsStartTime.Text
            End Get
            Set(ByVal Value As String)
                ' A non-empty value gets the base date prepended. For example, "09:30" becomes
                ' "1899-12-30 09:30", so both times share one day and compare by clock time.
                If Not Value.Equals("") Then
                    Value = "1899-12-30 " & Value
                End If
                ' When DateHandling.IsValidDate rejects the text, the start time is cleared and
                ' change notification is raised, and hours worked are left as they were.
                If Not DateHandling.IsValidDate(Value) Then
                    'Try to set to empty string or string.empty
                    mTsStartTime.Text = String.Empty ' "" 
                    PropertyHasChanged()
                    Return
                End If

                ' Comparing with a SmartDate parsed from the same text lets an unchanged time skip
                ' the whole update.
                If mTsStartTime <> New SmartDate(Value) Then
                    mTsStartTime.Text = Value
                    If Not mTsStartTime.IsEmpty And Not mTsEndTime.IsEmpty Then
                        ' A start later than the end is rejected. For example, start 17:00 with
                        ' end 09:00 records the TsEndTime rule, clears both times, and leaves
                        ' hours worked unchanged.
                        If mTsStartTime.CompareTo(mTsEndTime) > 0 Then
                            Me.ValidationRules.CheckRules("TsEndTime")
                            mTsStartTime.Text = ""
                            mTsEndTime.Text = ""
                            MarkDirty()
                            ' Raising TsEndTime lets bound controls show that the end time was
                            ' also cleared.
                            OnPropertyChanged("TsEndTime")
                        Else
                            ' Only a valid pair of times recomputes the hours. The following full
                            ' CheckRules re-runs every rule, including WorkHoursValidation against
                            ' the new value.
                            mTsHoursWorked = CalcHours()
                            Me.ValidationRules.CheckRules()
                        End If
                    End If
                    ' This runs on every change, including when only one time is set, because no
                    ' hours are recomputed in that case.
                    MarkDirty()
                    OnPropertyChanged("TsStartTime")
                End If
            End Set
        End Property

        Public Property TsEndTime() As String
            Get
                mTsEndTime.FormatString = "t"
                Return mTsEndTime.Text
            End Get
            Set(ByVal Value As String)
                ' This mirrors TsStartTime: the base date is prepended so that both times compare
                ' on the same day.
                If Not Value.Equals("") Then
                    Value = "1899-12-30 " & Value
                End If
                ' Invalid text clears only the end time and leaves the start time and hours as
                ' they were.
                If Not DateHandling.IsValidDate(Value) Then
                    'Try to set to empty string or string.empty
                    mTsEndTime.Text = String.Empty ' ""
                    PropertyHasChanged()
                    Return
                End If

                If mTsEndTime <> New SmartDate(Value) Then
                    mTsEndTime.Text = Value
                    If Not mTsStartTime.IsEmpty And Not mTsEndTime.IsEmpty Then
                        ' The same ordering rule applies from this side: an end time earlier than
                        ' the start clears both times.
                        If mTsStartTime.CompareTo(mTsEndTime) > 0 Then
                            Me.ValidationRules.CheckRules("TsEndTime")
                            mTsStartTime.Text = ""
                            mTsEndTime.Text = ""
                            MarkDirty()
                            OnPropertyChanged("TsEndTime")
                        Else
                            ' With both times valid and in order, the hours come from CalcHours
                            ' and then all rules are re-checked.
                            mTsHoursWorked = CalcHours()
                            Me.ValidationRules.CheckRules()
                        End If
                    End If
                    MarkDirty()
                    OnPropertyChanged("TsEndTime")
                End If
            End Set
        End Property

        Public Property TsCBCode() As String
            Get
                Return mTsCBCode
            End Get
            Set(ByVal Value As String)
                If mTsCBCode <> Value Then
                    mTsCBCode = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public ReadOnly Property TsDisb() As Boolean
            Get
                Return mTsDisb
            End Get
        End Property

        Public ReadOnly Property TsNonCharge() As Boolean
            Get
                Return mTsNonCharge
            End Get
        End Property

        ''' <summary>
        ''' The factor is stored as a Single but exposed as text. CDbl uses the current culture and
        ''' throws InvalidCastException for text such as "abc" or an empty string.
        ''' </summary>
        Public Property TsFactor() As String
            Get
                Return mTsFactor
            End Get
            Set(ByVal Value As String)
                If mTsFactor <> CDbl(Value) Then
                    ' The comparison is done as a Double, and the value is then stored back as a
                    ' Single through implicit conversion.
                    mTsFactor = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        Public Property TsTaskType() As String
            Get
                Return mTsTaskType
            End Get
            Set(ByVal Value As String)
                If mTsTaskType <> Value Then
                    mTsTaskType = Value
                    PropertyHasChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' The number is read-only. It comes from a fetch or from the value returned by the insert.
        ''' </summary>
        Public ReadOnly Property TsNum() As Integer
            Get
                Return mTsNum
            End Get
        End Property

#End Region

#Region " Overrides "

        ''' <summary>
        ''' CSLA uses the timesheet number as the identity, so every unsaved timesheet shares the
        ''' identity 0.
        ''' </summary>
        Protected Overrides Function GetIdValue() As Object
            Return mTsNum
        End Function

#End Region

#Region " Validation Rules "
        ''' <summary>
        ''' The hours between the two times come from DateHandling.libHourDiff, using the full date
        ''' values, which carry the shared base date.
        ''' </summary>
        Private Function CalcHours() As Single
            Return DateHandling.libHourDiff(mTsStartTime.Date, mTsEndTime.Date)

        End Function

        ''' <summary>
        ''' The time rule is attached to both time properties so either can show the broken message.
        ''' The hours rule runs whenever TsHoursWorked changes or all rules are checked.
        ''' </summary>
        Protected Overrides Sub AddBusinessRules()
            With ValidationRules
                .AddRule(Of Timesheet)(AddressOf TimeOnlyValidation, "TsStartTime")
                .AddRule(Of Timesheet)(AddressOf TimeOnlyValidation, "TsEndTime")

                .AddRule(Of Timesheet)(AddressOf WorkHoursValidation, "TsHoursWorked")
            End With

        End Sub

        ''' <summary>
        ''' This rule fails only for negative hours. Otherwise it treats the hours as authoritative:
        ''' if both times are set and CalcHours differs, it clears both; if only one time is set, it
        ''' clears that one. It changes fields directly, with no change notification.
        ''' </summary>
        Private Shared Function WorkHoursValidation(Of T As Timesheet) _
            (ByVal target As T, ByVal e As RuleArgs) As Boolean

            Dim ts As Timesheet = CType(target, Timesheet)


            If ts.mTsHoursWorked < 0 Then
                e.Description = "Hours Worked must be a non-negative number"
                Return False
            End If

            'grab the calculated hoursworked from Dates and compare
            If Not ts.mTsStartTime.IsEmpty And Not ts.mTsEndTime.IsEmpty Then
                ' CompareTo is an exact Single comparison, so any difference from the calculated
                ' hours clears both times.
                If ts.mTsHoursWorked.CompareTo(ts.CalcHours) <> 0 Then
                    ts.mTsStartTime.Text = ""
                    ts.mTsEndTime.Text = ""
                End If
            ElseIf Not ts.mTsStartTime.IsEmpty Then
                ts.mTsStartTime.Text = ""
            ElseIf Not ts.mTsEndTime.IsEmpty Then
                ts.mTsEndTime.Text = ""
            End If
            Return True
        End Function

        ''' <summary>
        ''' This rule is broken unless both times are set and the start is not later than the end.
        ''' Either way it names the property being checked in the message.
        ''' </summary>
        Private Shared Function TimeOnlyValidation(Of T As Timesheet) _
            (ByVal target As T, ByVal e As RuleArgs) As Boolean
            Dim ts As Timesheet = CType(target, Timesheet)
            Dim msg1 As String = ""
            Dim msg2 As String = ""

            Select Case True
                Case e.PropertyName.Equals("TsStartTime")
                    msg1 = "Start Time"
                Case e.PropertyName.Equals("TsEndTime")
                    msg1 = "End Time"
            End Select

            ' The ordering test comes before the emptiness test, so "Start Time must be less than
            ' End Time" takes precedence over "must be a time value" for either property.
            If ts.mTsStartTime > ts.mTsEndTime Then
                msg1 = "Start Time"
                msg2 = " must be less than End Time"
            ElseIf Not ts.mTsStartTime.IsEmpty And Not ts.mTsEndTime.IsEmpty Then
                Return True
            Else
                ' For example, checking TsEndTime while the end time is empty gives "End Time must
                ' be a time value".
                msg2 = " must be a time value"
            End If

            e.Description = msg1 & msg2

            Return False

        End Function

#End Region

#Region " Authorization Rules "

        Protected Overrides Sub AddAuthorizationRules()
        End Sub

        ''' <summary>
        ''' Each of these Can checks delegates to the current principal's IsInRole. Under
        ''' CalbefenPrincipal that is an exact lookup in the identity's role list.
        ''' </summary>
        Public Shared Function CanAddObject() As Boolean
            Return Csla.ApplicationContext.User.IsInRole("")
        End Function

        Public Shared Function CanGetObject() As Boolean
            Return Csla.ApplicationContext.User.IsInRole("")
        End Function

        Public Shared Function CanEditObject() As Boolean
            Return Csla.ApplicationContext.User.IsInRole("")
        End Function

        Public Shared Function CanDeleteObject() As Boolean
            Return Csla.ApplicationContext.User.IsInRole("")
        End Function

#End Region

#Region " Factory Methods "

        Public Shared Function NewTimesheet() As Timesheet
            ' DataPortal.Create runs the parameterless DataPortal_Create, which sets no values, so
            ' the field initializers stand, including hours of -1.
            Return Csla.DataPortal.Create(Of Timesheet)()
        End Function

        Public Shared Function GetTimesheet(ByVal id As Integer) As Timesheet
            ' DataPortal.Fetch passes this Criteria to DataPortal_Fetch, which loads the entry
            ' through spTimeSheet.
            Return Csla.DataPortal.Fetch(Of Timesheet)(New Criteria(id))
        End Function

        Public Shared Sub DeleteTimesheet(ByVal id As Integer)
            ' Deletes by number through DataPortal_Delete, without loading the timesheet first.
            Csla.DataPortal.Delete(New Criteria(id))
        End Sub
#End Region

#Region " Constructor "

        ''' <summary>
        ''' The constructor is private, so instances come only from the factory methods and the data
        ''' portal.
        ''' </summary>
        Private Sub New()
            ' require use of factory methods
        End Sub

#End Region

#Region " Data Access "
        ''' <summary>
        ''' The criteria carries the timesheet number through the data portal. It must be
        ''' serializable for a remote portal.
        ''' </summary>
        <Serializable()> _
        Private Class Criteria
            Private mTsNum As Integer 'Timesheet No

            Public ReadOnly Property Id() As Integer
                Get
                    Return mTsNum
                End Get
            End Property
            Public Sub New(ByVal id As Integer)
                mTsNum = id
            End Sub
        End Class

        Private Sub DataPortal_Create()
            'No Default Values yet
        End Sub

        Private Sub DataPortal_Create(ByVal criteria As Criteria)

        End Sub
        ''' <summary>
        ''' Every returned row overwrites the same fields, so with several rows the last one wins.
        ''' With no rows, the defaults stay, including number 0.
        ''' </summary>
        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
            'Load Timesheet properties

            Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                ctx.Open()

                Using cmd As New SqlCommand
                    cmd.Connection = ctx
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = "spTimeSheet"
                    cmd.Parameters.AddWithValue("@tsID", criteria.Id)

                    Using dr As New Data.SafeDataReader(cmd.ExecuteReader)
                        While dr.Read
                            With dr
                                mTsNum = .GetInt32("TimeSheet Number")
                                mTsEmpCode = .GetString("Employee Code")
                                ' Passing the field's own EmptyIsMin setting keeps the same
                                ' handling of empty dates after a NULL is loaded.
                                mTsDate = .GetSmartDate("Date", mTsDate.EmptyIsMin)
                                mTsJobNum = .GetString("Job Number")
                                mTsWorkType = .GetString("Work Type")
                                mTsWorkTypeDesc = .GetString("WorkTypeDesc")
                                ' The CType over GetValue columns (hours, invoiced, disbursement,
                                ' non-chargeable, factor) is not guarded against NULL: a NULL
                                ' there throws InvalidCastException instead of taking a default.
                                mTsHoursWorked = CType(.GetValue("Hours Worked"), Single)
                                mTsChargeRate = .GetDecimal("ChargeRate")
                                mTsDesc = .GetString("Description")
                                mTsChargeExt = .GetDecimal("ChargeExt")
                                mTsJobDesc = .GetString("JobDesc")
                                mTsInvoiced = CType(.GetValue("Invoiced"), Boolean)
                                mTsUnit = .GetString("TSUnit")
                                mTsCostRate = .GetDecimal("CostRate")
                                mTsCostExt = .GetDecimal("CostExt")

                                mTsStartTime = .GetSmartDate("StartTime", mTsStartTime.EmptyIsMin)
                                mTsEndTime = .GetSmartDate("EndTime", mTsEndTime.EmptyIsMin)
                                mTsCBCode = .GetString("CBCode")
                                mTsDisb = CType(.GetValue("bolDisbursement"), Boolean)
                                mTsNonCharge = CType(.GetValue("bolNonChargeable"), Boolean)
                                mTsFactor = CType(.GetValue("Factor"), Single)
                                mTsTaskType = .GetString("TaskType")
                            End With
                        End While
                        dr.Close()
                    End Using

                End Using
                ctx.Close()
            End Using
        End Sub

        ''' <summary>
        ''' DoInsertUpdate sets the stored-procedure type and all shared parameters. ExecuteScalar
        ''' then returns the first column of the first row, which is taken as the new timesheet
        ''' number.
        ''' </summary>
        Protected Overrides Sub DataPortal_Insert()
            'Insert new record into the database
            Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                ctx.Open()
                Using cmd As New SqlCommand
                    cmd.Connection = ctx
                    cmd.CommandText = "spTimesheetAdd"

                    DoInsertUpdate(cmd)

                    mTsNum = Convert.ToInt32(cmd.ExecuteScalar())
                End Using
                ctx.Close()
            End Using
        End Sub

        Protected Overrides Sub DataPortal_Update()
            'Update the database with changes made to the Timesheet
            If IsDirty Then
                Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                    ctx.Open()
                    Using cmd As New SqlCommand
                        cmd.Connection = ctx
                        cmd.CommandText = "spTimesheetUpd"
                        cmd.Parameters.AddWithValue("@tsID", mTsNum)

                        DoInsertUpdate(cmd)

                        cmd.ExecuteNonQuery()
                    End Using
                    ctx.Close()
                End Using
            End If
        End Sub

        Protected Overrides Sub DataPortal_DeleteSelf()

            ' DeleteSelf reuses DataPortal_Delete with the current number, so deleting by object
            ' and by ID share one code path.
            DataPortal_Delete(New Criteria(mTsNum))
        End Sub

        ' method used for delete
        Private Sub DataPortal_Delete(ByVal criteria As Criteria)
            Using ctx As SqlConnection = New SqlConnection(ConfigurationManager.ConnectionStrings("LatiWeb").ConnectionString)
                ctx.Open()
                Using cmd As New SqlCommand
                    cmd.Connection = ctx
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = "spTimesheetDel"
                    cmd.Parameters.AddWithValue("@tsID", criteria.Id)

                    cmd.ExecuteNonQuery()
                End Using
                ctx.Close()
            End Using
        End Sub

        ''' <summary>
        ''' This builds the shared parameter list for spTimesheetAdd and spTimesheetUpd. Rates,
        ''' extensions, unit and flags are not sent. An empty SmartDate's DBValue is DBNull, so an
        ''' empty date or time is stored as NULL.
        ''' </summary>
        Private Sub DoInsertUpdate(ByVal cm As SqlCommand)
            With cm
                .CommandType = CommandType.StoredProcedure

                .Parameters.AddWithValue("@EmpCode", mTsEmpCode)
                .Parameters.AddWithValue("@TsDate", mTsDate.DBValue)
                .Parameters.AddWithValue("@JobID", mTsJobNum)
                .Parameters.AddWithValue("@WorkType", mTsWorkType)
                .Parameters.AddWithValue("@Duration", mTsHoursWorked)
                'No Rate is defined in Timesheet table
                .Parameters.AddWithValue("@Description", mTsDesc)

                .Parameters.AddWithValue("@StartTime", mTsStartTime.DBValue)
                .Parameters.AddWithValue("@EndTime", mTsEndTime.DBValue)
                .Parameters.AddWithValue("@CBCode", mTsCBCode)
                .Parameters.AddWithValue("@Factor", mTsFactor)
                .Parameters.AddWithValue("@TaskType", mTsTaskType)
            End With
        End Sub

#End Region

    End Class

End Namespace

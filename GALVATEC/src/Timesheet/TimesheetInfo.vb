Imports System.Data.SqlClient
Imports System.Globalization

Imports Csla
Imports Csla.Validation

Namespace Timesheet

    ''' <summary>
    ''' This is a read-only summary of one timesheet for display in lists. It is built either from a
    ''' data reader row or from a lightweight TimeSheetInfo structure, through the Friend factories.
    ''' </summary>
    <Serializable()> _
    Public Class TimesheetInfo

        Inherits ReadOnlyBase(Of TimesheetInfo)


#Region " Business Properties and Methods "
        Private mTsNum As Integer
        Private mTsEmpCode As String
        ''' <summary>
        ''' The SmartDate has no initializer, so it keeps the structure's default until one of the
        ''' Fetch overloads fills it.
        ''' </summary>
        Private mTsDate As SmartDate
        Private mTsJobNum As String
        Private mTsWorkType As String
        Private mTsHoursWorked As Single
        Private mTsWorkTypeDesc As String
        Private mTsJobDesc As String
        Private mTsDesc As String

        Public ReadOnly Property TsNum() As Integer
            Get
                Return mTsNum
            End Get
        End Property

        Public ReadOnly Property TsEmpCode() As String
            Get
                Return mTsEmpCode
            End Get
        End Property

        Public ReadOnly Property TsDate() As SmartDate
            Get
                Return mTsDate
            End Get
        End Property

        Public ReadOnly Property TsDateWithDayOfWeek() As String
            Get
                ' The date is turned into text and parsed back under the current culture, then
                ' combined as the abbreviated day name, a space and the short date. For example, a
                ' Tuesday gives "Tue " followed by the date.
                Dim dayOfWeekValue As DayOfWeek = DateTime.Parse(mTsDate.Date).DayOfWeek
                Dim dateValue As String = DateTime.Parse(mTsDate.Date).ToShortDateString
                Return DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName( _
                            dayOfWeekValue) & " " & dateValue
            End Get
        End Property

        Public ReadOnly Property TsJobNum() As String
            Get
                Return mTsJobNum
            End Get
        End Property

        Public ReadOnly Property TsWorkType() As String
            Get
                Return mTsWorkType
            End Get
        End Property

        Public ReadOnly Property TsHoursWorked() As Single
            Get
                Return mTsHoursWorked
            End Get
        End Property

        Public ReadOnly Property TsWorkTypeDesc() As String
            Get
                Return mTsWorkTypeDesc
            End Get
        End Property

        Public ReadOnly Property TsJobDesc() As String
            Get
                Return mTsJobDesc
            End Get
        End Property

        Public ReadOnly Property TsDesc() As String
            Get
                Return mTsDesc
            End Get
        End Property

#End Region

#Region " Overrides "
        Protected Overrides Function GetIdValue() As Object
            Return mTsNum
        End Function

        Public Overrides Function ToString() As String
            ' ToString returns the timesheet number, so list controls that show an item's text
            ' display the number.
            Return mTsNum.ToString
        End Function

#End Region


#Region " Factory Methods "
        Public Shared Function NewTimesheetInfo() As TimesheetInfo

            ' Returns an empty summary whose fields hold their defaults.
            Return New TimesheetInfo
        End Function

        Friend Shared Function GetTimesheetInfo(ByVal dr As Data.SafeDataReader) As TimesheetInfo


            ' Used when loading a list from a reader. The reader must already be on the row to
            ' copy.
            Return New TimesheetInfo(dr)
        End Function

        Friend Shared Function GetTimesheetInfo(ByVal lwInfo As Common.LightWeight.Structures.TimeSheetInfo) As TimesheetInfo


            ' Used when a list is built from lightweight structures rather than from a reader.
            Return New TimesheetInfo(lwInfo)
        End Function

        Private Sub New()
            'prevent direct creation
        End Sub
        ''' <summary>
        ''' This constructor copies the reader's current row into the fields.
        ''' </summary>
        Private Sub New(ByVal dr As Data.SafeDataReader)

            Fetch(dr)

        End Sub
        ''' <summary>
        ''' This constructor copies the lightweight structure's values into the fields.
        ''' </summary>
        Private Sub New(ByVal lwinfo As Common.LightWeight.Structures.TimeSheetInfo)

            Fetch(lwinfo)

        End Sub


#End Region

#Region " Data Access "


        ''' <summary>
        ''' The column names match those read by Timesheet.DataPortal_Fetch. Only these nine columns
        ''' are read.
        ''' </summary>
        Private Sub Fetch(ByVal dr As Data.SafeDataReader)
            'Load Properties

            mTsNum = dr.GetInt32("TimeSheet Number")
            mTsEmpCode = dr.GetString("Employee Code")
            ' GetSmartDate with no EmptyIsMin argument applies the reader's default handling of
            ' NULL dates.
            mTsDate = dr.GetSmartDate("Date")
            mTsJobNum = dr.GetString("Job Number")
            mTsWorkType = dr.GetString("Work Type")
            ' A NULL in Hours Worked throws InvalidCastException here instead of giving 0.
            mTsHoursWorked = CType(dr.GetValue("Hours Worked"), Single)

            mTsWorkTypeDesc = dr.GetString("WorkTypeDesc")
            mTsJobDesc = dr.GetString("JobDesc")
            mTsDesc = dr.GetString("Description")

        End Sub

        ''' <summary>
        ''' This copies the structure's fields one to one. Only the date needs converting from text.
        ''' </summary>
        Private Sub Fetch(ByVal lwinfo As Common.LightWeight.Structures.TimeSheetInfo)
            'Load Properties

            mTsNum = lwinfo.TsNum
            mTsEmpCode = lwinfo.TsEmpCode
            ' StringToDate turns the structure's date text into a Date, which is then set on the
            ' existing SmartDate field.
            mTsDate.Date = SmartDate.StringToDate(lwinfo.TsDate)
            mTsJobNum = lwinfo.TsJobNum
            mTsWorkType = lwinfo.TsWorkType
            mTsHoursWorked = lwinfo.TsHoursWorked

            mTsWorkTypeDesc = lwinfo.TsWorkTypeDesc
            mTsJobDesc = lwinfo.TsJobDesc
            mTsDesc = lwinfo.TsDesc

        End Sub

#End Region

    End Class

End Namespace

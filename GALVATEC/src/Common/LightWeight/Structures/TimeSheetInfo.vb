' Plain structure of timesheet fields used to build generated TimesheetInfo rows; the date is held
' as text rather than Date.
Namespace Common.LightWeight.Structures
    Public Structure TimeSheetInfo
        Public TsNum As Integer
        Public TsEmpCode As String
        Public TsDate As String
        Public TsJobNum As String
        Public TsWorkType As String
        Public TsHoursWorked As Single
        Public TsWorkTypeDesc As String
        Public TsJobDesc As String
        Public TsDesc As String

    End Structure

End Namespace

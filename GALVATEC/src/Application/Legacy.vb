Imports System
Imports System.Math
Namespace Application
Public Module Legacy
#Region " Business Methods "
    ''' <summary>
    ''' tests if a variable is null
    ''' </summary>
    ''' <param name="testVariable">variable to be tested</param>
    ''' <returns>True if variable is null otherwise False</returns>
    ''' <remarks></remarks>
    Public Function LibIsNull(ByVal testVariable As Object) As Boolean
        Try
            If testVariable Is Nothing OrElse testVariable Is DBNull.Value Then
                LibIsNull = True
                Exit Function
            End If
            Dim varType As Type = testVariable.GetType
            ' get base type for generics
            varType = varType.BaseType
            Dim varTypeCode As TypeCode = System.Type.GetTypeCode(varType)
            ' Non-strings go through VB string conversion. For example, 0 becomes "0" and returns
            ' False. A type with no conversion throws, which surfaces as the ApplicationException
            ' below.
            Dim str As String = CType(testVariable, String)
            If String.IsNullOrEmpty(str) Then
                LibIsNull = True
                Exit Function
            End If
            LibIsNull = False
        Catch ex As Exception
            ' The caller gets only this message; the original exception is not attached.
            Throw New ApplicationException("Error in libIsNull")
        End Try
    End Function
    ''' <summary>
    ''' Given an unpaid invoice, intInvoiceAge returns the number of days from the invoice date
    ''' to the maximum age being 120 days
    ''' </summary>
    ''' <param name="dteInvoiceDate"></param>
    ''' <returns>integer</returns>
    ''' <remarks>Called By from AWRptMonthlyIncome and AWRptNetIncome</remarks>
    Public Function IntInvoiceAge( _
    ByVal dteInvoiceDate As DateTime _
    ) As Integer
        Try
            ' The string round-trip drops the time of day and depends on current-culture parsing.
            Dim dteStartDate As Date = DateTime.Parse(dteInvoiceDate.Date.ToString())
            Dim dteEndDate As Date = DateTime.Parse(DateTime.Now.Date.ToString())
            Dim intDaysPast As Long = 0
            If libIsNull(dteInvoiceDate) Then
                intInvoiceAge = 0
                Exit Function
            End If
            ' Midnight of the invoice day is compared against the current time, counting whole
            ' days. For example, invoice on the 1st and now the 11th at 09:00 gives 10. Future dates
            ' give negative days, and there is no upper cap.
            intDaysPast = DateTime.Now.Subtract(dteStartDate).Days
            intInvoiceAge = CInt(intDaysPast)
        Catch ex As Exception
            Throw New ApplicationException( _
                "Error in intInvoiceAge in modReportManager" _
            )
        End Try
    End Function
    ''' <summary>
    ''' returns the string for the invoice age given a total number of days
    ''' </summary>
    ''' <param name="dteInvoiceDate"></param>
    ''' <returns>string</returns>
    ''' <remarks>Called By AWRptMonthlyIncome</remarks>
    Public Function StrInvoiceAge( _
    ByVal dteInvoiceDate As DateTime, _
    ByVal curBalance As Decimal _
    ) As String
        Dim ageText As String = ""
        Try
            ' An exact zero balance is "Paid" whatever the date. Any other balance, including a
            ' negative one, goes through the age path.
            If curBalance = 0 Then
                ageText = "Paid"
            Else
                Dim intDays As Integer
                intDays = Math.Floor(IntInvoiceAge(dteInvoiceDate) / 30)
                If intDays < 0 Then
                    ageText = "Less than Current"
                ElseIf intDays = 0 Then
                    ageText = "Current"
                ElseIf intDays = 1 Then
                    ageText = "30 Days"
                ElseIf intDays = 2 Then
                    ageText = "60 Days"
                ElseIf intDays = 3 Then
                    ageText = "90 Days"
                ElseIf intDays = 0 Then
                    ageText = "Unknown"
                Else
                    ageText = "Over 90 Days"
                End If
            End If
            StrInvoiceAge = ageText
        Catch ex As Exception
            Throw New ApplicationException( _
                "Error in strInvoiceAge in modAppCalbefen" _
            )
        End Try
    End Function
    ''' <summary>
    ''' VB string equality treats Nothing as "", so both are replaced. For example, ("", "%") gives
    ''' "%" and ("ab", "%") gives "ab".
    ''' </summary>
    Public Function ReplaceWildcard(ByVal s As String, ByVal wc As String) As String
        Dim wcString As String = s
        If s = "" Then
            wcString = wc
        End If
        Return wcString
    End Function
    ''' <summary>
    ''' For example, ("Smi", "%") gives "Smi%", and null or empty gives "%" alone.
    ''' </summary>
    Public Function AddWildCard(ByVal s As String, ByVal wc As String) As String
        If String.IsNullOrEmpty(s) Then
            Return wc
        Else
            Return s & wc
        End If
    End Function
    ''' <summary>
    ''' Matching is trimmed and case-insensitive, so " HRS " gives "hr". Unmatched input comes back
    ''' untrimmed. A null s throws.
    ''' </summary>
    Public Function FormatUnit(ByVal s As String) As String
        Dim tempWord As String = s.Trim.ToLower
        FormatUnit = s
        Select Case tempWord
            Case "each"
                FormatUnit = "ea"
            Case "hrs"
                FormatUnit = "hr"
            Case "kilometers"
                FormatUnit = "km"
            Case "days"
                FormatUnit = "day"
        End Select
    End Function
#End Region

End Module
End Namespace

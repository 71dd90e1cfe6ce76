''' <summary>
''' The date formats CurrentApplication.FormatDate writes and GetClientDateFormat describes to the
''' browser: ShortDate "5/3/2024", MediumDate "5 Mar 24", MediumDate2 "5 Mar 2024", LongDate
''' "5 March 2024 Tuesday".
''' </summary>
Public Enum AppDateFormat
    ShortDate
    MediumDate
    MediumDate2
    LongDate
End Enum

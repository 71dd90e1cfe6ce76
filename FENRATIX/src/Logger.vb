Imports System.IO

''' <summary>
''' The program's log, FENRATIX.log in the system's temp folder. Every line is appended at once,
''' so the log is whole up to the last line even when the program ends on an error.
''' </summary>
Public NotInheritable Class Logger

    Public Enum LogType
        Warning
        [Error]
    End Enum

    Private Shared ReadOnly mLock As New Object

    Public Shared ReadOnly Property LogFileFullName() As String
        Get
            Return Path.Combine(Path.GetTempPath(), "FENRATIX.log")
        End Get
    End Property

    ''' <summary>
    ''' Marks the start of a run in the log.
    ''' </summary>
    Public Shared Sub Initialize()
        WriteLine(DateTime.Now.ToString("yyyy.MM.dd hh:mm tt: ") & "Started")
    End Sub

    Public Shared Sub Write(ByVal type As LogType, ByVal text As String)
        WriteLine(type.ToString() & ": " & text)
    End Sub

    Private Shared Sub WriteLine(ByVal text As String)
        SyncLock mLock
            File.AppendAllText(LogFileFullName, text & Environment.NewLine)
        End SyncLock
    End Sub

End Class

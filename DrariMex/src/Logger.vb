Imports System.IO

''' <summary>
''' Writes one setup log per process. The file is opened once, when the class is first used, and is
''' shared by every caller.
''' </summary>
Friend NotInheritable Class Logger

      Private Shared _logFileFullName As String
      Shared _fileLogStreamWriter As StreamWriter

      Shared Sub New()
            ' The parent of the system directory, e.g. C:\Windows\System32 gives C:\Windows, so
            ' the log goes to C:\Windows\Temp\LWSetup.log.
            ' Mono on Linux has no system directory: there the log goes to the system's temp folder.
            Dim fileName As String = "LWSetup.log"
            Dim temp As String = System.IO.Path.GetTempPath()
            If Environment.SystemDirectory <> "" Then temp = System.IO.Path.Combine(Directory.GetParent(Environment.SystemDirectory).FullName, "Temp")
            If Not (System.IO.Directory.Exists(temp)) Then System.IO.Directory.CreateDirectory(temp)

            _logFileFullName = System.IO.Path.Combine(temp, fileName)

            Try
                  ' The old file is deleted first, so the log only ever holds the latest run.
                  If File.Exists(_logFileFullName) Then File.Delete(_logFileFullName)
                  _fileLogStreamWriter = New StreamWriter(_logFileFullName, False) 'Don't append to the file
            Catch ex As Exception
                  'do nothing
            End Try
      End Sub

      Public Shared Sub Write(ByVal message As String)
            _fileLogStreamWriter?.Write(message)
            ' Flushes after every write so the log is complete up to the last step even if setup
            ' stops part-way.
            _fileLogStreamWriter?.Flush()
      End Sub

      Public Shared Sub WriteLine(ByVal message As String)
            _fileLogStreamWriter?.WriteLine(message)
            _fileLogStreamWriter?.Flush()
      End Sub

      Public Shared ReadOnly Property LogFileFullName() As String
            Get
                  Return _logFileFullName
            End Get
      End Property

      Public Shared Sub Dispose()
            _fileLogStreamWriter?.Flush()
            _fileLogStreamWriter?.Dispose()
      End Sub

End Class

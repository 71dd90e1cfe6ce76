Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports Xunit

Public Class JalmeMexTests

    Private Shared Function NewConfig() As String
        ' The GUID gives each test its own config file.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".config")
        File.WriteAllText(path, "<?xml version=""1.0""?><configuration><appSettings><add key=""Theme"" value=""Blue""/></appSettings>" &
            "<connectionStrings><add name=""Latiweb"" connectionString=""Data Source=old;Initial Catalog=OldDb;User ID=sa;Password=pw"" providerName=""System.Data.SqlClient""/></connectionStrings></configuration>")
        Return path
    End Function

    ''' <summary>Runs JalmeMex.exe silently, as its users do, and waits for it to end.</summary>
    Private Shared Sub RunSilent(ByVal server As String, ByVal db As String, ByVal config As String)
        Dim exe As String = GetType(JalmeMex.ConfigurationClassv1).Assembly.Location
        ' The process runs under mono. Only the exe path is quoted, so the other arguments must
        ' contain no spaces.
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" /server={1} /db={2} /path={3}", exe, server, db, config)) With {.UseShellExecute = False}
        Using p As Process = Process.Start(start)
            ' Waits at most a minute; the assert fails if the process is still running.
            Assert.True(p.WaitForExit(60000))
        End Using
    End Sub

    <Fact>
    Public Sub SilentRun_WritesTheLatiwebConnectionString_OnlyWhenTheServerAnswers()
        Dim config As String = NewConfig()
        Dim db As SqlConnectionStringBuilder = NewDatabase("Latiweb")

        ' Database "Nowhere" is not there, so the tool writes nothing and the old string stays.
        RunSilent(db.DataSource, "Nowhere", config)
        Assert.Contains("Data Source=old;Initial Catalog=OldDb", File.ReadAllText(config))

        RunSilent(db.DataSource, db.InitialCatalog, config)
        Dim text As String = File.ReadAllText(config)
        Assert.Contains("Data Source=" & db.DataSource & ";Initial Catalog=" & db.InitialCatalog & ";User ID=sa;Password=pw", text)
        ' The space before "/>" shows the file was re-saved, and appSettings survived.
        Assert.Contains("<add key=""Theme"" value=""Blue"" />", text)
    End Sub

    <Fact>
    Public Sub RunConfig_AppSwitch_EditsAppSettingsWithoutAConnectionTest()
        Dim config As String = NewConfig()
        ' The value splits at the first "=", giving "Green=1". A key that is not present is
        ' reported and not added.
        Dim result As String = New JalmeMex.ConfigurationClassv1().RunConfig({"/cfgfile:" & config, "/app:Theme", "/app:Theme=Green=1", "/app:Missing=1"})

        Assert.Contains("Theme no value specified", result)
        Assert.Contains("Theme = Green=1 sucessfully modified", result)
        Assert.Contains("Missing doesn't exist in appSettings section", result)
        Dim text As String = File.ReadAllText(config)
        Assert.Contains("<add key=""Theme"" value=""Green=1"" />", text)
        Assert.Contains("Data Source=old;Initial Catalog=OldDb", text)
    End Sub

    <Fact>
    Public Sub RunConfig_ExchUrlSwitch_ReplacesTheWholeConnectionString()
        Dim config As String = NewConfig()
        ' Unlike the silent run, the whole string is replaced, dropping User ID and Password.
        Dim result As String = New JalmeMex.ConfigurationClassv1().RunConfig({"/cfgfile:" & config, "/exchurl:Latiweb", "/exchurl:Latiweb=Data Source=srv;Initial Catalog=Db"})

        Assert.Contains("Latiweb no value specified", result)
        Assert.Contains("connectionString=""Data Source=srv;Initial Catalog=Db""", File.ReadAllText(config))
    End Sub

End Class

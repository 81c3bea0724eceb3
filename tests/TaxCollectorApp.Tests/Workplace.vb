Imports System.Configuration
Imports System.IO
Imports Tax_Collector_App
Imports Tax_Collector_App.Tax_Collector_App.Models

''' <summary>
''' The tax server stand-in, started once at each of the two addresses in the tests' App.config,
''' and the sample taxpayer that it knows.
''' </summary>
Public Module TaxServers
    Private ReadOnly Addresses As ClientSettingsSection = CType(ConfigurationManager.GetSection("applicationSettings/Tax_Collector_App.My.MySettings"), ClientSettingsSection)
    Public ReadOnly Production As TaxServer.Server = Started("TaxServerUrl")
    Public ReadOnly Sandbox As TaxServer.Server = Started("TaxServerSandboxUrl")
    Public Const SampleMemoryId As String = "A11216"
    Public ReadOnly SampleKey As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample-key.pem"))

    ''' <remarks>
    ''' Mono's settings provider reads only the .config of the program that was started, and the
    ''' test host's has no settings, so the address is handed on to My.Settings here.
    ''' </remarks>
    Private Function Started(setting As String) As TaxServer.Server
        Dim address = Addresses.Settings.Get(setting).Value.ValueXml.InnerText
        Global.Tax_Collector_App.My.MySettings.Default(setting) = address
        Dim server As New TaxServer.Server(New Uri(address).Port, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "taxpayers.json"))
        server.Start()
        Return server
    End Function
End Module

''' <summary>
''' A run folder as the program's own paths expect (MONO_IOMAP=all maps d:\json and C:\fs into
''' the working folder): d:\json with the sample invoices, C:\fs, a new database and the sample
''' taxpayer's settings.
''' </summary>
Public Module Workplace
    Public Sub Prepare(Optional privateKey As String = Nothing)
        Database.Reset()
        Dim folder = Path.Combine(Path.GetTempPath(), "tax-collector-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "d:", "json"))
        Directory.CreateDirectory(Path.Combine(folder, "C:", "fs"))
        For Each sample In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "invoices"))
            File.Copy(sample, Path.Combine(folder, "d:", "json", Path.GetFileName(sample)))
        Next
        Environment.CurrentDirectory = folder
        Call New SettingBl().Add(New Setting With {.UserName = TaxServers.SampleMemoryId, .PrivateKey = If(privateKey, TaxServers.SampleKey)})
    End Sub

    Public Function Invoice(name As String) As String
        Return Path.Combine(Environment.CurrentDirectory, "d:", "json", name)
    End Function
End Module

Imports System.IO
Imports System.Xml.Linq
Imports Xunit

Public Class Form1Tests

    ''' <summary>
    ''' Every key checked below is appended to this prefix, so the trailing backslash is what
    ''' separates it from the key name.
    ''' </summary>
    Private Const ServiceOPOS As String = "SOFTWARE\OLEforRetail\ServiceOPOS\"

    ' Mono keeps HKEY_LOCAL_MACHINE under <store>\LocalMachine, one folder a key (in lower case)
    ' with the key's values in values.xml.
    Private Shared Sub AssertStored(store As String, key As String, name As String, type As String, value As String)
        ' The key path is lowercased and split into folders, e.g. "CashDrawer\SRPCDW" becomes
        ' store\LocalMachine\software\oleforretail\serviceopos\cashdrawer\srpcdw.
        Dim folder As String = Path.Combine({store, "LocalMachine"}.Concat((ServiceOPOS & key).ToLowerInvariant().Split("\"c)).ToArray())
        ' Single fails the test when the value is missing or appears more than once; an empty name
        ' selects the key's default value.
        Dim stored As XElement = XDocument.Load(Path.Combine(folder, "values.xml")).Root.Elements("value").Single(Function(v) v.Attribute("name").Value = name)
        ' Type and content are both compared as text, so numbers such as 2001 are expected in
        ' their string form.
        Assert.Equal(type, stored.Attribute("type").Value)
        Assert.Equal(value, stored.Value)
    End Sub

    <Fact>
    Public Sub StartWritesEveryPrinterAndCashDrawerEntry()
        ' A new random folder per run keeps values from earlier runs from satisfying the checks.
        Dim store As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(store)
        ' The path is quoted so spaces survive, and UseShellExecute must be False for the
        ' environment variable below to reach the child process.
        Dim start As New ProcessStartInfo("mono", """" & GetType(Global.prnconfig.Form1).Assembly.Location & """") With {.UseShellExecute = False}
        ' The program's registry writes go into the temporary store instead of the real one.
        start.EnvironmentVariables("MONO_REGISTRY_PATH") = store
        Using program As Process = Process.Start(start)
            ' 120000 ms is two minutes.
            Assert.True(program.WaitForExit(120000), "prnconfig did not end")
            Assert.Equal(0, program.ExitCode)
        End Using

        AssertStored(store, "CashDrawer", "SRP350CashDrawer", "string", "SRPCDW")
        AssertStored(store, "CashDrawer", "SRP270CashDrawer", "string", "SRPCDW_1")
        AssertStored(store, "POSPrinter", "SRP350", "string", "SRP-350")
        AssertStored(store, "POSPrinter", "SRP270", "string", "SRP-270")
        AssertStored(store, "CashDrawer\SRPCDW", "", "string", "SAMSUNG.CashDrawer.ServiceObject1.9")
        AssertStored(store, "CashDrawer\SRPCDW", "POSPrinter", "string", "SRP-350")
        AssertStored(store, "CashDrawer\SRPCDW_1", "LDN", "string", "SRP270CashDrawer")
        AssertStored(store, "CashDrawer\SRPCDW_1", "comp", "string", "BIXOLON")
        AssertStored(store, "POSPrinter\SRP-270", "", "string", "SAMSUNG.POSPrinter.ServiceObject.1.9")
        AssertStored(store, "POSPrinter\SRP-270", "Model", "int", "2001")
        AssertStored(store, "POSPrinter\SRP-270", "Porttype", "int", "5")
        AssertStored(store, "POSPrinter\SRP-350", "type", "int", "2")
        AssertStored(store, "POSPrinter\SRP-350", "BaudRate", "string", "9600")
        ' The expected inf paths must match the stored text exactly, backslashes included.
        Dim infFolder As String = FileIO.SpecialDirectories.ProgramFiles & "\OPOS\BIXOLON SAMSUNG OPOS DRIVER\"
        AssertStored(store, "POSPrinter\SRP-270", "inf", "string", infFolder & "SRP-270.inf")
        AssertStored(store, "POSPrinter\SRP-350", "inf", "string", infFolder & "SRP-350.inf")
    End Sub

End Class

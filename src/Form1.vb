''' <summary>
''' On load, the form writes a fixed set of device entries under
''' HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS: two cash drawer subkeys and two POS
''' printer subkeys, each listed by name in its class key. The entries refer to each other by name.
''' Each class key maps a logical name to a subkey, each subkey's LDN repeats that logical name, and
''' each drawer subkey names a printer subkey in its POSPrinter value. All writes run in one Try
''' block in a fixed order, so the first failure stops every later write and leaves the earlier ones
''' in place. After the writes or the error message, the form closes itself.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Registry.SetValue creates any missing key along the given path, so no key has to be created
    ''' first. A value with the same name is overwritten, so running this again rewrites the same
    ''' data rather than adding to it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception from any write jumps straight to the Catch. Keys and values written before
        ' it stay, and everything after it is skipped.
        Try
            ' The class key holds one value per logical device name, and its data is the name of
            ' the subkey that describes that device. Here the first name points to the subkey
            ' filled in below. The next line points a second name at the subkey with the _1
            ' suffix.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer", "SRP350CashDrawer", "SRPCDW")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer", "SRP270CashDrawer", "SRPCDW_1")
            ' An empty value name writes the key's default (unnamed) value. A String passed
            ' without a value kind is stored as a string value, as with every untyped write in
            ' this method.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "", "SAMSUNG.CashDrawer.ServiceObject1.9")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "Description", "BIXOLON SAMSUNG UPOS ServiceObject, CopyRight (c) BIXOLON. 2002-2006")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "DeviceName", "SRPCDW")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "DeviceDesc", "BIXOLON SAMSUNG Standard CashDrawer")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "Version", "1.9.14")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "DeviceClass", "CashDrawer")
            ' LDN must equal the value name that points here from the class key above, so keep the
            ' two in step when renaming either one.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "LDN", "SRP350CashDrawer")
            ' This data is a printer subkey name and must match, text for text, the name of the
            ' second printer subkey written further down.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "POSPrinter", "SRP-350")
            ' These numeric-looking settings are passed without a value kind, so they are stored
            ' as the strings "1", "0", "100" and "400", not as DWORDs. Only the writes that pass
            ' RegistryValueKind.DWord produce numbers.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "OpenLevel", "1")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "ConnectorPinNo", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "PulseOffTime", "100")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "PulseOnTime", "400")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW", "comp", "BIXOLON")

            ' The second drawer subkey copies the first value for value, DeviceName included. Only
            ' LDN and POSPrinter differ, tying it to the second logical name and to the other
            ' printer subkey.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "", "SAMSUNG.CashDrawer.ServiceObject1.9")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "Description", "BIXOLON SAMSUNG UPOS ServiceObject, CopyRight (c) BIXOLON. 2002-2006")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "DeviceName", "SRPCDW")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "DeviceDesc", "BIXOLON SAMSUNG Standard CashDrawer")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "Version", "1.9.14")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "DeviceClass", "CashDrawer")
            ' Matches the second value name written into the class key, the one whose data names
            ' this _1 subkey.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "LDN", "SRP270CashDrawer")
            ' Names the printer subkey written first below, so the two drawer subkeys point at
            ' different printers.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "POSPrinter", "SRP-270")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "OpenLevel", "1")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "ConnectorPinNo", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "PulseOffTime", "100")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "PulseOnTime", "400")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\CashDrawer\SRPCDW_1", "comp", "BIXOLON")


            ' As with the drawers, each value name here is a logical name and its data is a subkey
            ' name. The LDN values in the subkeys below repeat these names.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter", "SRP350", "SRP-350")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter", "SRP270", "SRP-270")
            ' Both printer subkeys carry the same value names. They differ only in DeviceName,
            ' DeviceDesc, LDN, Model, Vid, Pid, type, Porttype and inf, so a change to any shared
            ' setting has to be made in both blocks.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "", "SAMSUNG.POSPrinter.ServiceObject.1.9")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Description", "BIXOLON SAMSUNG UPOS ServiceObject, CopyRight (c) BIXOLON. 2002-2006")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "DeviceName", "SRP-270")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "DeviceDesc", "SAMSUNG SRP-270 POSPrinter")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Version", "1.9.14")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "DeviceClass", "POSPrinter")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "LDN", "SRP270")
            ' Both printers get the same port and serial settings. BaudRate, BitLength, the buffer
            ' sizes and the rest are stored as text, like the drawer settings.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Port", "LPT1")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "BaudRate", "9600")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "BitLength", "8")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "HandShake", "DTR/DSR")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "InputBuf", "8192")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "OutputBuf", "8192")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "InputSleep", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Out_Interval", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Parity", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Stop", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Timeout", "0")
            ' With RegistryValueKind.DWord, the string is converted to a 32-bit integer read as
            ' decimal, so "2001" is stored as 2001, not 0x2001. Text that does not parse as an
            ' integer throws and ends the whole sequence through the Catch.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Model", "2001", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "comp", "BIXOLON")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Vid", "0000")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Pid", "0000")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "UsbDeviceName", "")
            ' Zero-padded text is still read as decimal, so "00000000" gives 0 here and in
            ' TcpPort. The leading zeros carry nothing into the stored number.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "UsbCount", "00000000", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "TcpIp", "0.0.0.0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "TcpPort", "00000000", Microsoft.Win32.RegistryValueKind.DWord)
            ' Built once and shared by both inf values. The fixed text starts with a backslash to
            ' join onto the Program Files folder and ends with one so a file name can be appended.
            ' For example, with Program Files at C:\Program Files, the inf value becomes
            ' C:\Program Files\OPOS\, then the driver folder, then the file name. The path is only
            ' stored; nothing checks that it exists.
            Dim uPath As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\OPOS\BIXOLON SAMSUNG OPOS DRIVER\"
            ' The inf value is the shared folder plus this printer's file name. The second
            ' printer's inf is built the same way at the end of its block.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "inf", uPath & "SRP-270.inf")
            ' The two printers get different type and Porttype numbers: 1 and 5 here, 2 and 3 for
            ' the second. Both strings convert to plain integers, like Model.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "type", "00000001", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-270", "Porttype", "00000005", Microsoft.Win32.RegistryValueKind.DWord)


            ' Same value layout as the first printer subkey. Its name is the one the first drawer
            ' subkey's POSPrinter value refers to.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "", "SAMSUNG.POSPrinter.ServiceObject.1.9")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Description", "BIXOLON SAMSUNG UPOS ServiceObject, CopyRight (c) BIXOLON. 2002-2006")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "DeviceName", "SRP-350")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "DeviceDesc", "SAMSUNG SRP-350 POSPrinter")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Version", "1.9.14")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "DeviceClass", "POSPrinter")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "LDN", "SRP350")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Port", "LPT1")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "BaudRate", "9600")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "BitLength", "8")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "HandShake", "DTR/DSR")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "InputBuf", "8192")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "OutputBuf", "8192")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "InputSleep", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Out_Interval", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Parity", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Stop", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Timeout", "0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Model", "1003", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "comp", "BIXOLON")
            ' Only this printer gets non-zero Vid and Pid text. Both are passed without a value
            ' kind, so they stay strings, unlike the DWord values below.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Vid", "1504")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Pid", "3C00")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "UsbDeviceName", "")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "UsbCount", "00000000", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "TcpIp", "0.0.0.0")
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "TcpPort", "00000000", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "type", "00000002", Microsoft.Win32.RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "Porttype", "00000003", Microsoft.Win32.RegistryValueKind.DWord)
            ' Reuses uPath from the first printer block. If any earlier write throws, this line
            ' never runs and the second printer subkey is left without an inf value.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\OLEforRetail\ServiceOPOS\POSPrinter\SRP-350", "inf", uPath & "SRP-350.inf")


        Catch ex As Exception
            ' Shows only the exception message and then falls through to Close. Nothing retries,
            ' and values already written are not removed.
            MsgBox(ex.Message)
        End Try

        ' Runs on the success path and after the error message alike, so the form closes after a
        ' single pass through Load whether or not every write succeeded.
        Me.Close()


    End Sub
End Class

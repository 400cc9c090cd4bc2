Imports System.IO
Imports System.Reflection

''' <summary>
''' Drives frmMain as a user does: text typed into its boxes and clicks on its buttons. Needs a
''' display (Xvfb).
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets a fresh form,
    ''' and Dispose runs after each one.
    ''' </summary>
    Private ReadOnly oForm As New DalroRel.frmMain()
    ''' <summary>
    ''' rlm writes rlm.service beside itself on install and deletes it on uninstall, so the tests
    ''' use this file's presence to see whether a service is installed.
    ''' </summary>
    Private ReadOnly sServiceRecord As String = Path.Combine(Application.StartupPath, "rlm.service")

    Public Sub New()
        ' A record left by an earlier run would make the first install fail; File.Delete does
        ' nothing when the file is missing.
        File.Delete(sServiceRecord)
        oForm.Show()
        ' DoEvents lets the messages queued by Show run, so the boxes are filled before a test
        ' reads them.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oForm.Dispose()
        ' The record is removed again so the next test starts with no service installed.
        File.Delete(sServiceRecord)
    End Sub

    Private Function Find(Of T As Control)(ByVal sName As String) As T
        ' Passing True searches nested containers too; an unknown name fails at index 0, and a
        ' control of another type fails the CType, so a renamed control stops the test at once.
        Return CType(oForm.Controls.Find(sName, True)(0), T)
    End Function

    ''' <summary>
    ''' Clicks the button and returns the text of the message box it shows, closing that box.
    ''' </summary>
    Private Function ClickForMessage(ByVal sButton As String) As String
        Dim sMessage As String = Nothing
        ' The button's message box is modal, so PerformClick does not return until the box closes;
        ' this Timer ticks every 50 ms on the same UI thread inside that modal loop, finds Mono's
        ' MessageBoxForm, reads its private msgbox_text by reflection and closes it.
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick, Sub()
                                    Dim oBox As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                    If oBox Is Nothing Then Return
                                    sMessage = CStr(oBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oBox))
                                    oBox.Close()
                                End Sub
        oTimer.Start()
        Find(Of Button)(sButton).PerformClick()
        ' If the click showed no box, sMessage stays Nothing; disposing the timer stops it from
        ' closing a box in a later test.
        oTimer.Dispose()
        Return sMessage
    End Function

    <Fact>
    Public Sub Start_FillsHostIDFolderAndServerName()
        ' The host id box must hold bare uppercase hex of a non-Bluetooth Ethernet or Wi-Fi
        ' adapter, or IsHostIDValid rejects it.
        Assert.True(TorleRo.clsNetworkAdapter.IsHostIDValid(Find(Of TextBox)("TextBox_HostID").Text))
        Assert.Equal(Application.StartupPath, Find(Of TextBox)("TextBox_StartUpPath").Text)
        Assert.Equal(Environment.MachineName, Find(Of TextBox)("TextBox_ServerName").Text)
    End Sub

    <Fact>
    Public Sub Preview_ListsTheRequestAndEnablesTheEmailButton()
        ' Setting Text alone refreshes the preview, with no click; the expected text keeps the &
        ' as typed and takes Port 5053 and the host id from the form's own boxes.
        Find(Of TextBox)("TextBox_Customer").Text = "Acme & Co"
        Find(Of TextBox)("TextBox_Serial").Text = "1234567890"
        Find(Of TextBox)("TextBox_ServerName").Text = "licsrv"
        Assert.Equal("Customer = Acme & Co" & vbCrLf & "Serial = 1234567890" & vbCrLf & "ServerName = licsrv" & vbCrLf & _
                     "Port = 5053" & vbCrLf & "HostID = " & Find(Of TextBox)("TextBox_HostID").Text,
                     Find(Of TextBox)("TextBox_LicenseInformation").Text)
        Assert.True(Find(Of Button)("Button_OpenEmailClient").Enabled)
    End Sub

    <Fact>
    Public Sub Preview_ListsEachProblemAndDisablesTheEmailButton()
        ' Each failing field adds its own line, in the order customer, serial, server; a server
        ' name of a single space counts as invalid.
        Find(Of TextBox)("TextBox_Customer").Text = "Ac"
        Find(Of TextBox)("TextBox_Serial").Text = "999999999"
        Find(Of TextBox)("TextBox_ServerName").Text = " "
        Assert.Equal("Please provide customer name" & vbCrLf & "Serial number is not valid" & vbCrLf & "Server name is not valid",
                     Find(Of TextBox)("TextBox_LicenseInformation").Text)
        Assert.False(Find(Of Button)("Button_OpenEmailClient").Enabled)

        Find(Of TextBox)("TextBox_Customer").Text = "Acme"
        Find(Of TextBox)("TextBox_ServerName").Text = "licsrv"
        ' With the other fields valid only the serial line remains: ten characters that include
        ' letters still fail.
        Find(Of TextBox)("TextBox_Serial").Text = "12345abcde"
        Assert.Equal("Serial number is not valid" & vbCrLf, Find(Of TextBox)("TextBox_LicenseInformation").Text)
        Assert.False(Find(Of Button)("Button_OpenEmailClient").Enabled)
    End Sub

    <Fact>
    Public Sub WebConsoleCheckBox_HidesAndShowsThePort()
        Dim oCheckBox As CheckBox = Find(Of CheckBox)("CheckBox_UseWebServer")
        ' The one checkbox drives the visibility of both the port label and the port box.
        oCheckBox.Checked = False
        Assert.False(Find(Of Label)("Label_Port").Visible)
        Assert.False(Find(Of TextBox)("TextBox_Port").Visible)
        oCheckBox.Checked = True
        Assert.True(Find(Of Label)("Label_Port").Visible)
        Assert.True(Find(Of TextBox)("TextBox_Port").Visible)
    End Sub

    <Fact>
    Public Sub InstallAndUninstall_RunRlmWithTheChosenOptions()
        Dim sLog As String = Path.Combine(Application.StartupPath, "TorleRoManager.log")
        ' The spaces around the port are expected to be trimmed, since the record holds "-ws
        ' 6060"; the + before the log path tells rlm to append to the log, and rlm strips it
        ' before writing.
        Find(Of TextBox)("TextBox_Port").Text = " 6060 "
        Assert.Equal("Service was successfully installed. You can start the service from Windows Management Console.", ClickForMessage("Button_InstallService"))
        Assert.True(File.Exists(sServiceRecord))
        Assert.EndsWith("installed with -ws 6060 -dlog +" & Application.StartupPath & "\TorleRoManager.log", File.ReadAllLines(sLog).Last())
        ' The record already exists, so rlm prints its one "rlm: " line, which the form appends to
        ' its error message.
        Assert.StartsWith("There were errors while installing the service: rlm: ", ClickForMessage("Button_InstallService"))
        Assert.Equal("Service was successfully uninstalled.", ClickForMessage("Button_Uninstall"))

        ' With the web console off the form passes -nows instead of -ws and a port.
        Find(Of CheckBox)("CheckBox_UseWebServer").Checked = False
        Assert.StartsWith("Service was successfully installed.", ClickForMessage("Button_InstallService"))
        Assert.Contains("installed with -nows -dlog", File.ReadAllLines(sLog).Last())
        Assert.Equal("Service was successfully uninstalled.", ClickForMessage("Button_Uninstall"))
        ' The record is already gone, so this second uninstall fails.
        Assert.StartsWith("There were errors while uninstalling the service: rlm: ", ClickForMessage("Button_Uninstall"))
    End Sub

    <Fact>
    Public Sub Install_RefusesAPortThatIsNotANumber()
        ' A port with a letter is refused before rlm runs, so no record is written.
        Find(Of TextBox)("TextBox_Port").Text = "50x4"
        Assert.Equal("Web service port is not valid", ClickForMessage("Button_InstallService"))
        Assert.False(File.Exists(sServiceRecord))
    End Sub

    <Fact>
    Public Sub ServiceButtonsAndClose()
        ' Mono has no service manager: the handlers show its error, as they do a missing service's.
        Assert.StartsWith("There were errors while starting the service: ", ClickForMessage("Button_StartService"))
        Assert.StartsWith("There were errors while stopping the service: ", ClickForMessage("Button_StopService"))
        Find(Of Button)("Button_Close").PerformClick()
        Assert.True(oForm.IsDisposed)
    End Sub
End Class

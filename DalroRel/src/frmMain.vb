' A Windows Forms tool that installs, removes, starts and stops the RLM Windows service, and
' builds a network license activation request. Install and uninstall launch the rlm.exe file from
' the startup folder through RunProcess, and any text that program writes to standard output
' counts as an error. Start and stop use a ServiceController on the service named "RLM". Edits to
' the customer, serial and server fields rerun UpdateLicenseInformation, which fills the summary
' box and enables the email button. That button sends the request as a mailto link through
' OpenEmailClient and ExecuteFile.
Imports TorleRo
Public Class frmMain

    Private Sub Button_Uninstall_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles Button_Uninstall.Click
        Dim sCurrentDir As String
        sCurrentDir = System.Windows.Forms.Application.StartupPath
        ' StartupPath may lack a trailing backslash, and the file names are appended directly, so
        ' one is added here.
        If Not sCurrentDir.EndsWith("\") Then sCurrentDir = sCurrentDir & "\"

        Dim sCommand As String = ""
        ' RunProcess expects the program path in quotes at the very start of the command.
        sCommand = """" & sCurrentDir & "rlm.exe"" " & """-delete_service"" "

        Dim StdOut As String = RunProcess(sCommand)
        If StdOut = "" Then
            MsgBox("Service was successfully uninstalled.")
        Else
            MsgBox("There were errors while uninstalling the service: " & StdOut)
        End If
    End Sub

    Private Sub Button_InstallService_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles Button_InstallService.Click

        Dim sCurrentDir As String
        sCurrentDir = System.Windows.Forms.Application.StartupPath
        If Not sCurrentDir.EndsWith("\") Then sCurrentDir = sCurrentDir & "\"

        Dim sCommand As String = ""
        If CheckBox_UseWebServer.Checked Then
            Dim iPort As Integer
            ' The port text is trimmed and must parse as an Integer, or nothing is run.
            If Not Integer.TryParse(TextBox_Port.Text.Trim, iPort) Then
                MsgBox("Web service port is not valid")
                Exit Sub
            End If
            ' The port and the log path are passed as separate quoted arguments, and the log path
            ' keeps its leading "+".
            sCommand = """" & sCurrentDir & "rlm.exe"" " & """-install_service"" " & " ""-ws"" """ & iPort.ToString() & """ ""-dlog"" ""+" & sCurrentDir & "TorleRoManager.log"""
        Else
            sCommand = """" & sCurrentDir & "rlm.exe"" ""-install_service"" ""-nows"" ""-dlog"" ""+" & sCurrentDir & "TorleRoManager.log"""
        End If

        Dim StdOut As String = RunProcess(sCommand)

        If StdOut = "" Then
            MsgBox("Service was successfully installed. You can start the service from Windows Management Console.")
        Else
            MsgBox("There were errors while installing the service: " & StdOut)
        End If
    End Sub

    ''' <summary>
    ''' Returns only what the process wrote to standard output, and callers treat an empty result as
    ''' success.
    ''' </summary>
    Private Function RunProcess(ByVal sRunCommand As String) As String
        Dim oProcess As New Process()
        oProcess.StartInfo.UseShellExecute = False
        oProcess.StartInfo.RedirectStandardOutput = True
        ' The quoted program goes to FileName and the rest of the line to Arguments.
        Dim nProgramEnd As Integer = sRunCommand.IndexOf("""", 1)
        ' For a command such as "C:\App\rlm.exe" "-delete_service", the closing quote is found
        ' after index 0, so FileName becomes C:\App\rlm.exe and Arguments becomes the text after
        ' that quote.
        oProcess.StartInfo.FileName = sRunCommand.Substring(1, nProgramEnd - 1)
        oProcess.StartInfo.Arguments = sRunCommand.Substring(nProgramEnd + 1)

        oProcess.Start()

        'read the output
        Dim StdOut As String = oProcess.StandardOutput.ReadToEnd()
        oProcess.WaitForExit()

        Return StdOut
    End Function

    Private Sub CheckBox_UseWebServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_UseWebServer.CheckedChanged
        ' The port label and box are shown only while the web server option is checked.
        If sender.Checked Then
            Label_Port.Visible = True
            TextBox_Port.Visible = True
        Else
            Label_Port.Visible = False
            TextBox_Port.Visible = False
        End If
    End Sub

    Private Sub TextBox_Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Customer.TextChanged
        UpdateLicenseInformation()
    End Sub

    ''' <summary>
    ''' Problems are collected line by line, so a customer "AB" with serial "x" gives two messages.
    ''' The summary appears, and the email button is enabled, only when no problem remains.
    ''' </summary>
    Private Sub UpdateLicenseInformation()
        Dim sMessage As String = ""
        If TextBox_Customer.Text.Length < 3 Then sMessage = "Please provide customer name" & vbCrLf
        Dim lSerial As Long
        If Long.TryParse(TextBox_Serial.Text, lSerial) = False Then
            sMessage = sMessage & "Serial number is not valid" & vbCrLf
        Else
            ' Serial numbers within Manager's minimum and maximum values, both ends included, pass
            ' this check.
            If lSerial < Manager.SerialNumberMinValue Or lSerial > Manager.SerialNumberMaxValue Then
                sMessage = sMessage & "Serial number is not valid" & vbCrLf
            End If
        End If
        If TextBox_ServerName.Text.Trim = "" Then sMessage = sMessage & "Server name is not valid"

        If sMessage = "" Then
            Dim sLicenseInformation As String
            sLicenseInformation = "Customer = " & TextBox_Customer.Text & vbCrLf & _
            "Serial = " & TextBox_Serial.Text & vbCrLf & _
            "ServerName = " & TextBox_ServerName.Text & vbCrLf & _
            "Port = " & TextBox_LicenseServicePort.Text & vbCrLf & _
            "HostID = " & TextBox_HostID.Text

            TextBox_LicenseInformation.Text = sLicenseInformation

            Button_OpenEmailClient.Enabled = True
        Else
            TextBox_LicenseInformation.Text = sMessage
            Button_OpenEmailClient.Enabled = False
        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the server name raises its TextChanged event, which normally refreshes the
        ' license box once the form loads.
        TextBox_HostID.Text = Manager.GetHostID()
        TextBox_StartUpPath.Text = Application.StartupPath
        TextBox_ServerName.Text = Environment.MachineName
    End Sub

    Private Sub TextBox_Serial_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Serial.TextChanged
        UpdateLicenseInformation()
    End Sub

    Public Shared Sub OpenEmailClient(ByVal sTo As String, ByVal sSubject As String, ByVal sBody As String)
        Dim sb As New System.Text.StringBuilder()

        ' The address, subject and body are joined without encoding, so callers must pass text
        ' that is already URL-safe.
        sb.Append("mailto:" & sTo)
        sb.Append("?subject=" & sSubject)
        sb.Append("&body=" & sBody)

        ExecuteFile(sb.ToString())
    End Sub

    Public Shared Sub ExecuteFile(ByVal FileName As String)
        ' Handles the actual launching of the program
        Dim tmpProcess As New Process

        tmpProcess.StartInfo.FileName = FileName
        ' Shell execute lets the default handler for the "mailto:" scheme open the link.
        tmpProcess.StartInfo.UseShellExecute = True
        tmpProcess.StartInfo.RedirectStandardOutput = False
        tmpProcess.Start()

        ' Dispose only frees the Process object; it neither waits for nor ends the launched
        ' program.
        tmpProcess.Dispose()
    End Sub

    Private Sub Button_OpenEmailClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OpenEmailClient.Click
        Dim sBody As String
        ' "%0A" encodes the line breaks in the body, and "&" in the customer name becomes "%26" so
        ' it cannot end the body parameter early.
        sBody = "Brimevio network license activation request information%0ACustomer = " & TextBox_Customer.Text.Replace("&", "%26") & "%0ASerial = " & TextBox_Serial.Text & "%0AServerName = " & TextBox_ServerName.Text & "%0APort = " & TextBox_LicenseServicePort.Text & "%0AHostID = " & TextBox_HostID.Text

        sBody = BrimevioFileIO.clsPaths.ParseURLCharacters(sBody, True, True)

        OpenEmailClient("support@vendor.example", BrimevioFileIO.clsPaths.ParseURLCharacters(TextBox_Customer.Text & "; Brimevio network license activation request", True, True), sBody)
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub TextBox_ServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_ServerName.TextChanged
        UpdateLicenseInformation()
    End Sub


    Private Sub Button_StartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_StartService.Click
        Try
            Dim ctrlServiceController As New System.ServiceProcess.ServiceController("RLM")
            ctrlServiceController.ServiceName = "RLM"
            ' Start is only called outside Running and StartPending, because starting a running
            ' service throws. Any error, such as a missing service, is shown in a message.
            If (ctrlServiceController.Status <> System.ServiceProcess.ServiceControllerStatus.Running) And (ctrlServiceController.Status <> System.ServiceProcess.ServiceControllerStatus.StartPending) Then ctrlServiceController.Start()
        Catch ex As Exception
            MsgBox("There were errors while starting the service: " & ex.Message)
        End Try
    End Sub

    Private Sub Button_StopService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_StopService.Click
        Try
            Dim ctrlServiceController As New System.ServiceProcess.ServiceController("RLM")
            ctrlServiceController.ServiceName = "RLM"
            ' Stop is skipped when the service is already Stopped or StopPending. Like Start, the
            ' call returns without waiting for the service to finish changing state.
            If (ctrlServiceController.Status <> System.ServiceProcess.ServiceControllerStatus.Stopped) And (ctrlServiceController.Status <> System.ServiceProcess.ServiceControllerStatus.StopPending) Then ctrlServiceController.Stop()
        Catch ex As Exception
            MsgBox("There were errors while stopping the service: " & ex.Message)
        End Try
    End Sub
End Class

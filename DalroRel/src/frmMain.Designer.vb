<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox_Port = New System.Windows.Forms.TextBox
        Me.Label_Port = New System.Windows.Forms.Label
        Me.CheckBox_UseWebServer = New System.Windows.Forms.CheckBox
        Me.Button_Uninstall = New System.Windows.Forms.Button
        Me.Button_InstallService = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox_LicenseServicePort = New System.Windows.Forms.TextBox
        Me.TextBox_ServerName = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button_OpenEmailClient = New System.Windows.Forms.Button
        Me.TextBox_LicenseInformation = New System.Windows.Forms.TextBox
        Me.TextBox_HostID = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox_Serial = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox_Customer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextBox_StartUpPath = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Button_Close = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Button_StartService = New System.Windows.Forms.Button
        Me.Button_StopService = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.Button_Uninstall)
        Me.GroupBox1.Controls.Add(Me.Button_InstallService)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 29)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(458, 128)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Install and manage service"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.TextBox_Port)
        Me.GroupBox5.Controls.Add(Me.Label_Port)
        Me.GroupBox5.Controls.Add(Me.CheckBox_UseWebServer)
        Me.GroupBox5.Location = New System.Drawing.Point(14, 19)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(428, 65)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "End user web interface"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(322, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "NOTE: if enabled, you must allow traffic through firewall for this port"
        '
        'TextBox_Port
        '
        Me.TextBox_Port.Location = New System.Drawing.Point(321, 19)
        Me.TextBox_Port.Name = "TextBox_Port"
        Me.TextBox_Port.Size = New System.Drawing.Size(92, 20)
        Me.TextBox_Port.TabIndex = 7
        Me.TextBox_Port.Text = "5054"
        '
        'Label_Port
        '
        Me.Label_Port.AutoSize = True
        Me.Label_Port.Location = New System.Drawing.Point(229, 22)
        Me.Label_Port.Name = "Label_Port"
        Me.Label_Port.Size = New System.Drawing.Size(88, 13)
        Me.Label_Port.TabIndex = 6
        Me.Label_Port.Text = "Web service port"
        '
        'CheckBox_UseWebServer
        '
        Me.CheckBox_UseWebServer.AutoSize = True
        Me.CheckBox_UseWebServer.Checked = True
        Me.CheckBox_UseWebServer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_UseWebServer.Location = New System.Drawing.Point(16, 22)
        Me.CheckBox_UseWebServer.Name = "CheckBox_UseWebServer"
        Me.CheckBox_UseWebServer.Size = New System.Drawing.Size(186, 17)
        Me.CheckBox_UseWebServer.TabIndex = 5
        Me.CheckBox_UseWebServer.Text = "Enable web management console"
        Me.CheckBox_UseWebServer.UseVisualStyleBackColor = True
        '
        'Button_Uninstall
        '
        Me.Button_Uninstall.Location = New System.Drawing.Point(290, 90)
        Me.Button_Uninstall.Name = "Button_Uninstall"
        Me.Button_Uninstall.Size = New System.Drawing.Size(153, 23)
        Me.Button_Uninstall.TabIndex = 1
        Me.Button_Uninstall.Text = "Uninstall"
        Me.Button_Uninstall.UseVisualStyleBackColor = True
        '
        'Button_InstallService
        '
        Me.Button_InstallService.Location = New System.Drawing.Point(14, 90)
        Me.Button_InstallService.Name = "Button_InstallService"
        Me.Button_InstallService.Size = New System.Drawing.Size(141, 23)
        Me.Button_InstallService.TabIndex = 0
        Me.Button_InstallService.Text = "Install Brimevio License Service"
        Me.Button_InstallService.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TextBox_LicenseServicePort)
        Me.GroupBox2.Controls.Add(Me.TextBox_ServerName)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Button_OpenEmailClient)
        Me.GroupBox2.Controls.Add(Me.TextBox_LicenseInformation)
        Me.GroupBox2.Controls.Add(Me.TextBox_HostID)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBox_Serial)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TextBox_Customer)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(458, 278)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Create license activation request"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(347, 105)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "NOTE: firewall"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 106)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "License service port"
        '
        'TextBox_LicenseServicePort
        '
        Me.TextBox_LicenseServicePort.Location = New System.Drawing.Point(125, 102)
        Me.TextBox_LicenseServicePort.Name = "TextBox_LicenseServicePort"
        Me.TextBox_LicenseServicePort.Size = New System.Drawing.Size(211, 20)
        Me.TextBox_LicenseServicePort.TabIndex = 10
        Me.TextBox_LicenseServicePort.Text = "5053"
        '
        'TextBox_ServerName
        '
        Me.TextBox_ServerName.Location = New System.Drawing.Point(125, 76)
        Me.TextBox_ServerName.Name = "TextBox_ServerName"
        Me.TextBox_ServerName.Size = New System.Drawing.Size(211, 20)
        Me.TextBox_ServerName.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Server name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 164)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(249, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Send the information below to your software vendor"
        '
        'Button_OpenEmailClient
        '
        Me.Button_OpenEmailClient.Enabled = False
        Me.Button_OpenEmailClient.Location = New System.Drawing.Point(349, 229)
        Me.Button_OpenEmailClient.Name = "Button_OpenEmailClient"
        Me.Button_OpenEmailClient.Size = New System.Drawing.Size(94, 36)
        Me.Button_OpenEmailClient.TabIndex = 7
        Me.Button_OpenEmailClient.Text = "Open email-client"
        Me.Button_OpenEmailClient.UseVisualStyleBackColor = True
        '
        'TextBox_LicenseInformation
        '
        Me.TextBox_LicenseInformation.Location = New System.Drawing.Point(17, 187)
        Me.TextBox_LicenseInformation.Multiline = True
        Me.TextBox_LicenseInformation.Name = "TextBox_LicenseInformation"
        Me.TextBox_LicenseInformation.ReadOnly = True
        Me.TextBox_LicenseInformation.Size = New System.Drawing.Size(319, 78)
        Me.TextBox_LicenseInformation.TabIndex = 6
        '
        'TextBox_HostID
        '
        Me.TextBox_HostID.Location = New System.Drawing.Point(125, 130)
        Me.TextBox_HostID.Name = "TextBox_HostID"
        Me.TextBox_HostID.ReadOnly = True
        Me.TextBox_HostID.Size = New System.Drawing.Size(211, 20)
        Me.TextBox_HostID.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "HostID"
        '
        'TextBox_Serial
        '
        Me.TextBox_Serial.Location = New System.Drawing.Point(125, 50)
        Me.TextBox_Serial.Name = "TextBox_Serial"
        Me.TextBox_Serial.Size = New System.Drawing.Size(211, 20)
        Me.TextBox_Serial.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Serial"
        '
        'TextBox_Customer
        '
        Me.TextBox_Customer.Location = New System.Drawing.Point(125, 24)
        Me.TextBox_Customer.Name = "TextBox_Customer"
        Me.TextBox_Customer.Size = New System.Drawing.Size(211, 20)
        Me.TextBox_Customer.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Customer"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TextBox_StartUpPath)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 448)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(458, 80)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Activate your licenses"
        '
        'TextBox_StartUpPath
        '
        Me.TextBox_StartUpPath.Location = New System.Drawing.Point(14, 45)
        Me.TextBox_StartUpPath.Name = "TextBox_StartUpPath"
        Me.TextBox_StartUpPath.ReadOnly = True
        Me.TextBox_StartUpPath.Size = New System.Drawing.Size(428, 20)
        Me.TextBox_StartUpPath.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(213, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "After receiving a valid .lic-file, copy it folder: "
        '
        'Button_Close
        '
        Me.Button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Close.Image = CType(resources.GetObject("Button_Close.Image"), System.Drawing.Image)
        Me.Button_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Close.Location = New System.Drawing.Point(357, 626)
        Me.Button_Close.Name = "Button_Close"
        Me.Button_Close.Size = New System.Drawing.Size(94, 23)
        Me.Button_Close.TabIndex = 3
        Me.Button_Close.Text = "Close"
        Me.Button_Close.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(330, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Please carry out the four steps below to start your Brimevio license service"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button_StopService)
        Me.GroupBox4.Controls.Add(Me.Button_StartService)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 534)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(458, 84)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Start the service"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(302, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Note: RLM Service can be started at windows service console"
        '
        'Button_StartService
        '
        Me.Button_StartService.Location = New System.Drawing.Point(6, 19)
        Me.Button_StartService.Name = "Button_StartService"
        Me.Button_StartService.Size = New System.Drawing.Size(162, 23)
        Me.Button_StartService.TabIndex = 1
        Me.Button_StartService.Text = "Start RLM-Service"
        Me.Button_StartService.UseVisualStyleBackColor = True
        '
        'Button_StopService
        '
        Me.Button_StopService.Location = New System.Drawing.Point(174, 19)
        Me.Button_StopService.Name = "Button_StopService"
        Me.Button_StopService.Size = New System.Drawing.Size(162, 23)
        Me.Button_StopService.TabIndex = 2
        Me.Button_StopService.Text = "Stop RLM-Service"
        Me.Button_StopService.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Close
        Me.ClientSize = New System.Drawing.Size(472, 661)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button_Close)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DalroRel"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Uninstall As System.Windows.Forms.Button
    Friend WithEvents Button_InstallService As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button_OpenEmailClient As System.Windows.Forms.Button
    Friend WithEvents TextBox_LicenseInformation As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_HostID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Serial As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Customer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Close As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox_StartUpPath As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_Port As System.Windows.Forms.TextBox
    Friend WithEvents Label_Port As System.Windows.Forms.Label
    Friend WithEvents CheckBox_UseWebServer As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_LicenseServicePort As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button_StartService As System.Windows.Forms.Button
    Friend WithEvents Button_StopService As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGUI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGUI))
        Me.lblHost = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblPass = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtSPACER = New System.Windows.Forms.TextBox()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.lblURL = New System.Windows.Forms.Label()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnUninstall = New System.Windows.Forms.Button()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.pbTitle = New System.Windows.Forms.PictureBox()
        Me.btnStartStop = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblMyIP = New System.Windows.Forms.Label()
        Me.lblSvcCtrl = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.pbTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHost
        '
        Me.lblHost.AutoSize = True
        Me.lblHost.Location = New System.Drawing.Point(4, 87)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.Size = New System.Drawing.Size(29, 13)
        Me.lblHost.TabIndex = 4
        Me.lblHost.Text = "Host"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(4, 113)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(29, 13)
        Me.lblUser.TabIndex = 5
        Me.lblUser.Text = "User"
        '
        'lblPass
        '
        Me.lblPass.AutoSize = True
        Me.lblPass.Location = New System.Drawing.Point(4, 139)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Size = New System.Drawing.Size(30, 13)
        Me.lblPass.TabIndex = 7
        Me.lblPass.Text = "Pass"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtSPACER)
        Me.Panel1.Controls.Add(Me.txtURL)
        Me.Panel1.Controls.Add(Me.lblURL)
        Me.Panel1.Controls.Add(Me.lblServer)
        Me.Panel1.Controls.Add(Me.txtServer)
        Me.Panel1.Controls.Add(Me.lblHost)
        Me.Panel1.Controls.Add(Me.txtPass)
        Me.Panel1.Controls.Add(Me.txtHost)
        Me.Panel1.Controls.Add(Me.lblPass)
        Me.Panel1.Controls.Add(Me.lblUser)
        Me.Panel1.Controls.Add(Me.txtUser)
        Me.Panel1.Location = New System.Drawing.Point(0, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(201, 159)
        Me.Panel1.TabIndex = 9
        '
        'txtSPACER
        '
        Me.txtSPACER.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.txtSPACER.Enabled = False
        Me.txtSPACER.Location = New System.Drawing.Point(48, 57)
        Me.txtSPACER.Name = "txtSPACER"
        Me.txtSPACER.Size = New System.Drawing.Size(145, 20)
        Me.txtSPACER.TabIndex = 13
        Me.txtSPACER.Visible = False
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(48, 31)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(145, 20)
        Me.txtURL.TabIndex = 12
        '
        'lblURL
        '
        Me.lblURL.AutoSize = True
        Me.lblURL.Location = New System.Drawing.Point(4, 34)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(29, 13)
        Me.lblURL.TabIndex = 11
        Me.lblURL.Text = "URL"
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(4, 8)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(38, 13)
        Me.lblServer.TabIndex = 10
        Me.lblServer.Text = "Server"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(48, 5)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(145, 20)
        Me.txtServer.TabIndex = 9
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(48, 136)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(145, 20)
        Me.txtPass.TabIndex = 8
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(48, 84)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(145, 20)
        Me.txtHost.TabIndex = 3
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(48, 110)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(145, 20)
        Me.txtUser.TabIndex = 6
        '
        'btnUpdate
        '
        Me.btnUpdate.Image = My.Resources.Resources.server_lightning
        Me.btnUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpdate.Location = New System.Drawing.Point(219, 129)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(103, 27)
        Me.btnUpdate.TabIndex = 17
        Me.btnUpdate.Text = "Update Host"
        Me.btnUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.door_open
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(219, 181)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(103, 27)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnUninstall
        '
        Me.btnUninstall.Location = New System.Drawing.Point(219, 76)
        Me.btnUninstall.Name = "btnUninstall"
        Me.btnUninstall.Size = New System.Drawing.Size(103, 27)
        Me.btnUninstall.TabIndex = 15
        Me.btnUninstall.Text = "Uninstall Service"
        Me.btnUninstall.UseVisualStyleBackColor = True
        '
        'btnInstall
        '
        Me.btnInstall.Location = New System.Drawing.Point(219, 50)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(103, 27)
        Me.btnInstall.TabIndex = 14
        Me.btnInstall.Text = "Install Service"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'pbTitle
        '
        Me.pbTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.pbTitle.Image = My.Resources.Resources.zalsanex
        Me.pbTitle.Location = New System.Drawing.Point(0, -1)
        Me.pbTitle.Name = "pbTitle"
        Me.pbTitle.Size = New System.Drawing.Size(322, 44)
        Me.pbTitle.TabIndex = 10
        Me.pbTitle.TabStop = False
        '
        'btnStartStop
        '
        Me.btnStartStop.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnStartStop.Location = New System.Drawing.Point(292, 102)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(30, 23)
        Me.btnStartStop.TabIndex = 19
        Me.btnStartStop.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Image = My.Resources.Resources.disk
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(219, 155)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(103, 27)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblMyIP
        '
        Me.lblMyIP.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblMyIP.ForeColor = System.Drawing.Color.Silver
        Me.lblMyIP.Location = New System.Drawing.Point(149, -1)
        Me.lblMyIP.Name = "lblMyIP"
        Me.lblMyIP.Size = New System.Drawing.Size(173, 44)
        Me.lblMyIP.TabIndex = 21
        Me.lblMyIP.Text = "Click here to show your IP  "
        Me.lblMyIP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMyIP.Visible = False
        '
        'lblSvcCtrl
        '
        Me.lblSvcCtrl.AutoSize = True
        Me.lblSvcCtrl.Location = New System.Drawing.Point(230, 107)
        Me.lblSvcCtrl.Name = "lblSvcCtrl"
        Me.lblSvcCtrl.Size = New System.Drawing.Size(56, 13)
        Me.lblSvcCtrl.TabIndex = 22
        Me.lblSvcCtrl.Text = "Start/Stop"
        '
        'frmGUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(328, 213)
        Me.Controls.Add(Me.lblSvcCtrl)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnStartStop)
        Me.Controls.Add(Me.lblMyIP)
        Me.Controls.Add(Me.pbTitle)
        Me.Controls.Add(Me.btnUninstall)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmGUI"
        Me.Text = "zalsaNex.org :: client"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtSPACER As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnUninstall As System.Windows.Forms.Button
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents pbTitle As System.Windows.Forms.PictureBox
    Friend WithEvents btnStartStop As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblMyIP As System.Windows.Forms.Label
    Friend WithEvents lblSvcCtrl As System.Windows.Forms.Label

End Class

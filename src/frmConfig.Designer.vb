<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form-kuvio korvaa Dispose-metodin poistaakseen komponenttiluettelon käytöstä.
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

    'Windows Form Designerille vaaditaan
    Private components As System.ComponentModel.IContainer

    'Muistutus: seuraavat menettelyt vaaditaan Windows Form Designerille
    'Ne voidaan muokata Windows Form Designerillä.  
    'Älä muokkaa niitä koodin muokkauksen avulla, ne saattavat estää toiminta.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.pnlCaption = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblCaptionInfo = New System.Windows.Forms.Label()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.tabComponents = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlLicense = New System.Windows.Forms.Panel()
        Me.lblFloatingLicenseTutor = New System.Windows.Forms.Label()
        Me.lblLicCaptionInfo = New System.Windows.Forms.Label()
        Me.lblLicCaption = New System.Windows.Forms.Label()
        Me.LicCombo = New System.Windows.Forms.ComboBox()
        Me.pnlTutorPassword = New System.Windows.Forms.Panel()
        Me.pnlPasswordInput = New System.Windows.Forms.Panel()
        Me.btnPWD = New System.Windows.Forms.Button()
        Me.lblCurrentPWD = New System.Windows.Forms.Label()
        Me.lblCurrentPWDText = New System.Windows.Forms.Label()
        Me.chkPassword = New System.Windows.Forms.CheckBox()
        Me.lblTutorPWDInfo = New System.Windows.Forms.Label()
        Me.lblTutorPWDCaption = New System.Windows.Forms.Label()
        Me.pnlServerAddress = New System.Windows.Forms.Panel()
        Me.btnSaveServerAddress = New System.Windows.Forms.Button()
        Me.txtServerAddress = New System.Windows.Forms.TextBox()
        Me.lblServerAddressInfo = New System.Windows.Forms.Label()
        Me.lblServerAddress = New System.Windows.Forms.Label()
        Me.lstSystem = New System.Windows.Forms.ListBox()
        Me.pnlInstallationMode = New System.Windows.Forms.Panel()
        Me.rbMultipointInstallationType = New System.Windows.Forms.RadioButton()
        Me.rbStandardInstallationType = New System.Windows.Forms.RadioButton()
        Me.lblInstallationModeCaption = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnLang = New System.Windows.Forms.Button()
        Me.btnCloseAndStartTutor = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlCaption.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabComponents.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlLicense.SuspendLayout()
        Me.pnlTutorPassword.SuspendLayout()
        Me.pnlPasswordInput.SuspendLayout()
        Me.pnlServerAddress.SuspendLayout()
        Me.pnlInstallationMode.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCaption
        '
        Me.pnlCaption.Controls.Add(Me.picLogo)
        Me.pnlCaption.Controls.Add(Me.lblCaptionInfo)
        Me.pnlCaption.Controls.Add(Me.lblCaption)
        Me.pnlCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCaption.Location = New System.Drawing.Point(0, 0)
        Me.pnlCaption.Name = "pnlCaption"
        Me.pnlCaption.Size = New System.Drawing.Size(745, 80)
        Me.pnlCaption.TabIndex = 0
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(535, 26)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(187, 23)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 3
        Me.picLogo.TabStop = False
        '
        'lblCaptionInfo
        '
        Me.lblCaptionInfo.Location = New System.Drawing.Point(28, 35)
        Me.lblCaptionInfo.Name = "lblCaptionInfo"
        Me.lblCaptionInfo.Size = New System.Drawing.Size(450, 36)
        Me.lblCaptionInfo.TabIndex = 1
        Me.lblCaptionInfo.Text = "lblCaptionInfo"
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.Location = New System.Drawing.Point(13, 9)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(78, 16)
        Me.lblCaption.TabIndex = 0
        Me.lblCaption.Text = "lblCaption"
        '
        'tabComponents
        '
        Me.tabComponents.Controls.Add(Me.TabPage1)
        Me.tabComponents.Location = New System.Drawing.Point(16, 86)
        Me.tabComponents.Name = "tabComponents"
        Me.tabComponents.SelectedIndex = 0
        Me.tabComponents.Size = New System.Drawing.Size(706, 306)
        Me.tabComponents.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pnlLicense)
        Me.TabPage1.Controls.Add(Me.pnlTutorPassword)
        Me.TabPage1.Controls.Add(Me.pnlServerAddress)
        Me.TabPage1.Controls.Add(Me.lstSystem)
        Me.TabPage1.Controls.Add(Me.pnlInstallationMode)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(698, 280)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "System"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlLicense
        '
        Me.pnlLicense.Controls.Add(Me.lblFloatingLicenseTutor)
        Me.pnlLicense.Controls.Add(Me.lblLicCaptionInfo)
        Me.pnlLicense.Controls.Add(Me.lblLicCaption)
        Me.pnlLicense.Controls.Add(Me.LicCombo)
        Me.pnlLicense.Location = New System.Drawing.Point(209, 23)
        Me.pnlLicense.Name = "pnlLicense"
        Me.pnlLicense.Size = New System.Drawing.Size(472, 225)
        Me.pnlLicense.TabIndex = 6
        Me.pnlLicense.Visible = False
        '
        'lblFloatingLicenseTutor
        '
        Me.lblFloatingLicenseTutor.AutoSize = True
        Me.lblFloatingLicenseTutor.Location = New System.Drawing.Point(13, 79)
        Me.lblFloatingLicenseTutor.Name = "lblFloatingLicenseTutor"
        Me.lblFloatingLicenseTutor.Size = New System.Drawing.Size(116, 13)
        Me.lblFloatingLicenseTutor.TabIndex = 16
        Me.lblFloatingLicenseTutor.Text = "lblFloatingLicenseTutor"
        '
        'lblLicCaptionInfo
        '
        Me.lblLicCaptionInfo.Location = New System.Drawing.Point(10, 50)
        Me.lblLicCaptionInfo.Name = "lblLicCaptionInfo"
        Me.lblLicCaptionInfo.Size = New System.Drawing.Size(365, 39)
        Me.lblLicCaptionInfo.TabIndex = 9
        Me.lblLicCaptionInfo.Text = "lblLicCaptionInfo"
        '
        'lblLicCaption
        '
        Me.lblLicCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblLicCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblLicCaption.Name = "lblLicCaption"
        Me.lblLicCaption.Size = New System.Drawing.Size(472, 36)
        Me.lblLicCaption.TabIndex = 8
        Me.lblLicCaption.Text = "lblLicCaption"
        Me.lblLicCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LicCombo
        '
        Me.LicCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LicCombo.Items.AddRange(New Object() {"500", "700", "1200"})
        Me.LicCombo.Location = New System.Drawing.Point(10, 101)
        Me.LicCombo.Name = "LicCombo"
        Me.LicCombo.Size = New System.Drawing.Size(112, 21)
        Me.LicCombo.TabIndex = 7
        '
        'pnlTutorPassword
        '
        Me.pnlTutorPassword.Controls.Add(Me.pnlPasswordInput)
        Me.pnlTutorPassword.Controls.Add(Me.chkPassword)
        Me.pnlTutorPassword.Controls.Add(Me.lblTutorPWDInfo)
        Me.pnlTutorPassword.Controls.Add(Me.lblTutorPWDCaption)
        Me.pnlTutorPassword.Location = New System.Drawing.Point(219, 9)
        Me.pnlTutorPassword.Name = "pnlTutorPassword"
        Me.pnlTutorPassword.Size = New System.Drawing.Size(378, 262)
        Me.pnlTutorPassword.TabIndex = 9
        Me.pnlTutorPassword.Visible = False
        '
        'pnlPasswordInput
        '
        Me.pnlPasswordInput.Controls.Add(Me.btnPWD)
        Me.pnlPasswordInput.Controls.Add(Me.lblCurrentPWD)
        Me.pnlPasswordInput.Controls.Add(Me.lblCurrentPWDText)
        Me.pnlPasswordInput.Location = New System.Drawing.Point(10, 174)
        Me.pnlPasswordInput.Name = "pnlPasswordInput"
        Me.pnlPasswordInput.Size = New System.Drawing.Size(360, 87)
        Me.pnlPasswordInput.TabIndex = 12
        Me.pnlPasswordInput.Visible = False
        '
        'btnPWD
        '
        Me.btnPWD.Location = New System.Drawing.Point(271, 17)
        Me.btnPWD.Name = "btnPWD"
        Me.btnPWD.Size = New System.Drawing.Size(75, 20)
        Me.btnPWD.TabIndex = 2
        Me.btnPWD.Text = "btnPWD"
        Me.btnPWD.UseVisualStyleBackColor = True
        '
        'lblCurrentPWD
        '
        Me.lblCurrentPWD.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentPWD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCurrentPWD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentPWD.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblCurrentPWD.Location = New System.Drawing.Point(114, 18)
        Me.lblCurrentPWD.Name = "lblCurrentPWD"
        Me.lblCurrentPWD.Size = New System.Drawing.Size(136, 16)
        Me.lblCurrentPWD.TabIndex = 1
        Me.lblCurrentPWD.Text = "lblCurrentPWD"
        Me.lblCurrentPWD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrentPWDText
        '
        Me.lblCurrentPWDText.Location = New System.Drawing.Point(14, 18)
        Me.lblCurrentPWDText.Name = "lblCurrentPWDText"
        Me.lblCurrentPWDText.Size = New System.Drawing.Size(113, 13)
        Me.lblCurrentPWDText.TabIndex = 0
        Me.lblCurrentPWDText.Text = "Current password:"
        '
        'chkPassword
        '
        Me.chkPassword.AutoSize = True
        Me.chkPassword.Location = New System.Drawing.Point(10, 151)
        Me.chkPassword.Name = "chkPassword"
        Me.chkPassword.Size = New System.Drawing.Size(90, 17)
        Me.chkPassword.TabIndex = 11
        Me.chkPassword.Text = "chkPassword"
        Me.chkPassword.UseVisualStyleBackColor = True
        '
        'lblTutorPWDInfo
        '
        Me.lblTutorPWDInfo.Location = New System.Drawing.Point(0, 102)
        Me.lblTutorPWDInfo.Name = "lblTutorPWDInfo"
        Me.lblTutorPWDInfo.Size = New System.Drawing.Size(331, 63)
        Me.lblTutorPWDInfo.TabIndex = 10
        Me.lblTutorPWDInfo.Text = "lblTutorPWDInfo"
        '
        'lblTutorPWDCaption
        '
        Me.lblTutorPWDCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTutorPWDCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTutorPWDCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblTutorPWDCaption.Name = "lblTutorPWDCaption"
        Me.lblTutorPWDCaption.Size = New System.Drawing.Size(378, 36)
        Me.lblTutorPWDCaption.TabIndex = 9
        Me.lblTutorPWDCaption.Text = "lblTutorPWDCaption"
        Me.lblTutorPWDCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlServerAddress
        '
        Me.pnlServerAddress.Controls.Add(Me.btnSaveServerAddress)
        Me.pnlServerAddress.Controls.Add(Me.txtServerAddress)
        Me.pnlServerAddress.Controls.Add(Me.lblServerAddressInfo)
        Me.pnlServerAddress.Controls.Add(Me.lblServerAddress)
        Me.pnlServerAddress.Location = New System.Drawing.Point(260, 23)
        Me.pnlServerAddress.Name = "pnlServerAddress"
        Me.pnlServerAddress.Size = New System.Drawing.Size(349, 239)
        Me.pnlServerAddress.TabIndex = 8
        '
        'btnSaveServerAddress
        '
        Me.btnSaveServerAddress.Location = New System.Drawing.Point(239, 100)
        Me.btnSaveServerAddress.Name = "btnSaveServerAddress"
        Me.btnSaveServerAddress.Size = New System.Drawing.Size(83, 22)
        Me.btnSaveServerAddress.TabIndex = 12
        Me.btnSaveServerAddress.Text = "btnSaveServerAddress"
        Me.btnSaveServerAddress.UseVisualStyleBackColor = True
        '
        'txtServerAddress
        '
        Me.txtServerAddress.Location = New System.Drawing.Point(17, 98)
        Me.txtServerAddress.Name = "txtServerAddress"
        Me.txtServerAddress.Size = New System.Drawing.Size(270, 20)
        Me.txtServerAddress.TabIndex = 11
        Me.txtServerAddress.Text = "txtServerAddress"
        '
        'lblServerAddressInfo
        '
        Me.lblServerAddressInfo.Location = New System.Drawing.Point(-3, 27)
        Me.lblServerAddressInfo.Name = "lblServerAddressInfo"
        Me.lblServerAddressInfo.Size = New System.Drawing.Size(365, 63)
        Me.lblServerAddressInfo.TabIndex = 10
        Me.lblServerAddressInfo.Text = "lblServerAddressInfo"
        '
        'lblServerAddress
        '
        Me.lblServerAddress.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblServerAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerAddress.Location = New System.Drawing.Point(0, 0)
        Me.lblServerAddress.Name = "lblServerAddress"
        Me.lblServerAddress.Size = New System.Drawing.Size(349, 36)
        Me.lblServerAddress.TabIndex = 9
        Me.lblServerAddress.Text = "lblServerAddress"
        Me.lblServerAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstSystem
        '
        Me.lstSystem.FormattingEnabled = True
        Me.lstSystem.Location = New System.Drawing.Point(11, 23)
        Me.lstSystem.Name = "lstSystem"
        Me.lstSystem.Size = New System.Drawing.Size(167, 251)
        Me.lstSystem.TabIndex = 7
        '
        'pnlInstallationMode
        '
        Me.pnlInstallationMode.Controls.Add(Me.rbMultipointInstallationType)
        Me.pnlInstallationMode.Controls.Add(Me.rbStandardInstallationType)
        Me.pnlInstallationMode.Controls.Add(Me.lblInstallationModeCaption)
        Me.pnlInstallationMode.Location = New System.Drawing.Point(216, 12)
        Me.pnlInstallationMode.Name = "pnlInstallationMode"
        Me.pnlInstallationMode.Size = New System.Drawing.Size(378, 262)
        Me.pnlInstallationMode.TabIndex = 15
        Me.pnlInstallationMode.Visible = False
        '
        'rbMultipointInstallationType
        '
        Me.rbMultipointInstallationType.Location = New System.Drawing.Point(21, 182)
        Me.rbMultipointInstallationType.Name = "rbMultipointInstallationType"
        Me.rbMultipointInstallationType.Size = New System.Drawing.Size(153, 51)
        Me.rbMultipointInstallationType.TabIndex = 18
        Me.rbMultipointInstallationType.TabStop = True
        Me.rbMultipointInstallationType.Text = "rbMultipointInstallationType"
        Me.rbMultipointInstallationType.UseVisualStyleBackColor = True
        '
        'rbStandardInstallationType
        '
        Me.rbStandardInstallationType.Location = New System.Drawing.Point(21, 55)
        Me.rbStandardInstallationType.Name = "rbStandardInstallationType"
        Me.rbStandardInstallationType.Size = New System.Drawing.Size(151, 51)
        Me.rbStandardInstallationType.TabIndex = 16
        Me.rbStandardInstallationType.TabStop = True
        Me.rbStandardInstallationType.Text = "rbStandardInstallationType"
        Me.rbStandardInstallationType.UseVisualStyleBackColor = True
        '
        'lblInstallationModeCaption
        '
        Me.lblInstallationModeCaption.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInstallationModeCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstallationModeCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblInstallationModeCaption.Name = "lblInstallationModeCaption"
        Me.lblInstallationModeCaption.Size = New System.Drawing.Size(378, 36)
        Me.lblInstallationModeCaption.TabIndex = 9
        Me.lblInstallationModeCaption.Text = "lblInstallationModeCaption"
        Me.lblInstallationModeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnLang)
        Me.pnlBottom.Controls.Add(Me.btnCloseAndStartTutor)
        Me.pnlBottom.Controls.Add(Me.lblStatus)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 437)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(745, 45)
        Me.pnlBottom.TabIndex = 4
        '
        'btnLang
        '
        Me.btnLang.Location = New System.Drawing.Point(375, 8)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.Size = New System.Drawing.Size(60, 28)
        Me.btnLang.TabIndex = 3
        Me.btnLang.Text = "btnLang"
        Me.btnLang.UseVisualStyleBackColor = True
        '
        'btnCloseAndStartTutor
        '
        Me.btnCloseAndStartTutor.Location = New System.Drawing.Point(487, 18)
        Me.btnCloseAndStartTutor.Name = "btnCloseAndStartTutor"
        Me.btnCloseAndStartTutor.Size = New System.Drawing.Size(118, 28)
        Me.btnCloseAndStartTutor.TabIndex = 2
        Me.btnCloseAndStartTutor.Text = "btnCloseAndStartTutor"
        Me.btnCloseAndStartTutor.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(8, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(56, 13)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "lblStatus"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(604, 14)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(118, 28)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tmrStatus
        '
        Me.tmrStatus.Interval = 3000
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(745, 482)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.tabComponents)
        Me.Controls.Add(Me.pnlCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Study configuration"
        Me.pnlCaption.ResumeLayout(False)
        Me.pnlCaption.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabComponents.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlLicense.ResumeLayout(False)
        Me.pnlLicense.PerformLayout()
        Me.pnlTutorPassword.ResumeLayout(False)
        Me.pnlTutorPassword.PerformLayout()
        Me.pnlPasswordInput.ResumeLayout(False)
        Me.pnlServerAddress.ResumeLayout(False)
        Me.pnlServerAddress.PerformLayout()
        Me.pnlInstallationMode.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlCaption As System.Windows.Forms.Panel
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents lblCaptionInfo As System.Windows.Forms.Label
    Friend WithEvents tabComponents As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents pnlLicense As System.Windows.Forms.Panel
    Friend WithEvents lblLicCaptionInfo As System.Windows.Forms.Label
    Friend WithEvents lblLicCaption As System.Windows.Forms.Label
    Friend WithEvents LicCombo As System.Windows.Forms.ComboBox
    Friend WithEvents lstSystem As System.Windows.Forms.ListBox
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlServerAddress As System.Windows.Forms.Panel
    Friend WithEvents lblServerAddress As System.Windows.Forms.Label
    Friend WithEvents lblServerAddressInfo As System.Windows.Forms.Label
    Friend WithEvents txtServerAddress As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveServerAddress As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer
    Friend WithEvents btnCloseAndStartTutor As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlTutorPassword As System.Windows.Forms.Panel
    Friend WithEvents pnlInstallationMode As System.Windows.Forms.Panel
    Friend WithEvents lblInstallationModeCaption As System.Windows.Forms.Label
    Friend WithEvents lblTutorPWDCaption As System.Windows.Forms.Label
    Friend WithEvents lblTutorPWDInfo As System.Windows.Forms.Label
    Friend WithEvents chkPassword As System.Windows.Forms.CheckBox
    Friend WithEvents pnlPasswordInput As System.Windows.Forms.Panel
    Friend WithEvents lblCurrentPWD As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPWDText As System.Windows.Forms.Label
    Friend WithEvents btnPWD As System.Windows.Forms.Button
    Friend WithEvents lblFloatingLicenseTutor As System.Windows.Forms.Label
    Friend WithEvents rbMultipointInstallationType As System.Windows.Forms.RadioButton
    Friend WithEvents rbStandardInstallationType As System.Windows.Forms.RadioButton
    Private WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnLang As System.Windows.Forms.Button

End Class

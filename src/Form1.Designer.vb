<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnInternationalSettings = New System.Windows.Forms.Button()
        Me.btnInterrogation = New System.Windows.Forms.Button()
        Me.btnOracle = New System.Windows.Forms.Button()
        Me.btnIPv6OverIPv4 = New System.Windows.Forms.Button()
        Me.btnIPv4OverIPv6 = New System.Windows.Forms.Button()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.lblInternational = New System.Windows.Forms.Label()
        Me.gbMain = New System.Windows.Forms.GroupBox()
        Me.lblIpv6OriginalSetting = New System.Windows.Forms.Label()
        Me.lblIpv4ToIpv6 = New System.Windows.Forms.Label()
        Me.lblGreenTree = New System.Windows.Forms.Label()
        Me.btnGreenTree = New System.Windows.Forms.Button()
        Me.lblDllRegistration = New System.Windows.Forms.Label()
        Me.btnDllRegistration = New System.Windows.Forms.Button()
        Me.lblNlsLang = New System.Windows.Forms.Label()
        Me.lblAdminRights = New System.Windows.Forms.Label()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnInternationalSettings
        '
        Me.btnInternationalSettings.Location = New System.Drawing.Point(315, 15)
        Me.btnInternationalSettings.Name = "btnInternationalSettings"
        Me.btnInternationalSettings.Size = New System.Drawing.Size(155, 26)
        Me.btnInternationalSettings.TabIndex = 0
        Me.btnInternationalSettings.Text = "Apply"
        Me.btnInternationalSettings.UseVisualStyleBackColor = True
        '
        'btnInterrogation
        '
        Me.btnInterrogation.Location = New System.Drawing.Point(460, 12)
        Me.btnInterrogation.Name = "btnInterrogation"
        Me.btnInterrogation.Size = New System.Drawing.Size(35, 23)
        Me.btnInterrogation.TabIndex = 7
        Me.btnInterrogation.Text = "?"
        Me.btnInterrogation.UseVisualStyleBackColor = True
        '
        'btnOracle
        '
        Me.btnOracle.Enabled = False
        Me.btnOracle.Location = New System.Drawing.Point(315, 47)
        Me.btnOracle.Name = "btnOracle"
        Me.btnOracle.Size = New System.Drawing.Size(155, 26)
        Me.btnOracle.TabIndex = 2
        Me.btnOracle.Text = "Apply"
        Me.btnOracle.UseVisualStyleBackColor = True
        '
        'btnIPv6OverIPv4
        '
        Me.btnIPv6OverIPv4.Location = New System.Drawing.Point(315, 175)
        Me.btnIPv6OverIPv4.Name = "btnIPv6OverIPv4"
        Me.btnIPv6OverIPv4.Size = New System.Drawing.Size(155, 26)
        Me.btnIPv6OverIPv4.TabIndex = 1
        Me.btnIPv6OverIPv4.Text = "Download"
        Me.btnIPv6OverIPv4.UseVisualStyleBackColor = True
        '
        'btnIPv4OverIPv6
        '
        Me.btnIPv4OverIPv6.Location = New System.Drawing.Point(315, 143)
        Me.btnIPv4OverIPv6.Name = "btnIPv4OverIPv6"
        Me.btnIPv4OverIPv6.Size = New System.Drawing.Size(155, 26)
        Me.btnIPv4OverIPv6.TabIndex = 0
        Me.btnIPv4OverIPv6.Text = "Download"
        Me.btnIPv4OverIPv6.UseVisualStyleBackColor = True
        '
        'pbLogo
        '
        Me.pbLogo.Image = CType(resources.GetObject("pbLogo.Image"), System.Drawing.Image)
        Me.pbLogo.Location = New System.Drawing.Point(12, 12)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(141, 49)
        Me.pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbLogo.TabIndex = 9
        Me.pbLogo.TabStop = False
        '
        'lblInternational
        '
        Me.lblInternational.AutoSize = True
        Me.lblInternational.Location = New System.Drawing.Point(6, 22)
        Me.lblInternational.Name = "lblInternational"
        Me.lblInternational.Size = New System.Drawing.Size(111, 13)
        Me.lblInternational.TabIndex = 10
        Me.lblInternational.Text = "Internationals Settings"
        '
        'gbMain
        '
        Me.gbMain.Controls.Add(Me.lblIpv6OriginalSetting)
        Me.gbMain.Controls.Add(Me.lblIpv4ToIpv6)
        Me.gbMain.Controls.Add(Me.btnIPv6OverIPv4)
        Me.gbMain.Controls.Add(Me.lblGreenTree)
        Me.gbMain.Controls.Add(Me.btnIPv4OverIPv6)
        Me.gbMain.Controls.Add(Me.btnGreenTree)
        Me.gbMain.Controls.Add(Me.lblDllRegistration)
        Me.gbMain.Controls.Add(Me.btnDllRegistration)
        Me.gbMain.Controls.Add(Me.lblNlsLang)
        Me.gbMain.Controls.Add(Me.btnInternationalSettings)
        Me.gbMain.Controls.Add(Me.lblInternational)
        Me.gbMain.Controls.Add(Me.btnOracle)
        Me.gbMain.Location = New System.Drawing.Point(13, 67)
        Me.gbMain.Name = "gbMain"
        Me.gbMain.Size = New System.Drawing.Size(482, 209)
        Me.gbMain.TabIndex = 11
        Me.gbMain.TabStop = False
        '
        'lblIpv6OriginalSetting
        '
        Me.lblIpv6OriginalSetting.AutoSize = True
        Me.lblIpv6OriginalSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIpv6OriginalSetting.Location = New System.Drawing.Point(6, 182)
        Me.lblIpv6OriginalSetting.Name = "lblIpv6OriginalSetting"
        Me.lblIpv6OriginalSetting.Size = New System.Drawing.Size(143, 13)
        Me.lblIpv6OriginalSetting.TabIndex = 17
        Me.lblIpv6OriginalSetting.Text = "Restore IPv4 Original Setting"
        '
        'lblIpv4ToIpv6
        '
        Me.lblIpv4ToIpv6.AutoSize = True
        Me.lblIpv4ToIpv6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIpv4ToIpv6.Location = New System.Drawing.Point(6, 150)
        Me.lblIpv4ToIpv6.Name = "lblIpv4ToIpv6"
        Me.lblIpv4ToIpv6.Size = New System.Drawing.Size(97, 13)
        Me.lblIpv4ToIpv6.TabIndex = 16
        Me.lblIpv4ToIpv6.Text = "Set IPv4 over IPv6"
        '
        'lblGreenTree
        '
        Me.lblGreenTree.AutoSize = True
        Me.lblGreenTree.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGreenTree.Location = New System.Drawing.Point(6, 118)
        Me.lblGreenTree.Name = "lblGreenTree"
        Me.lblGreenTree.Size = New System.Drawing.Size(142, 13)
        Me.lblGreenTree.TabIndex = 15
        Me.lblGreenTree.Text = "Patch GreenTree Installation"
        '
        'btnGreenTree
        '
        Me.btnGreenTree.Enabled = False
        Me.btnGreenTree.Location = New System.Drawing.Point(315, 111)
        Me.btnGreenTree.Name = "btnGreenTree"
        Me.btnGreenTree.Size = New System.Drawing.Size(155, 26)
        Me.btnGreenTree.TabIndex = 12
        Me.btnGreenTree.Text = "Apply"
        Me.btnGreenTree.UseVisualStyleBackColor = True
        '
        'lblDllRegistration
        '
        Me.lblDllRegistration.AutoSize = True
        Me.lblDllRegistration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDllRegistration.Location = New System.Drawing.Point(6, 86)
        Me.lblDllRegistration.Name = "lblDllRegistration"
        Me.lblDllRegistration.Size = New System.Drawing.Size(86, 13)
        Me.lblDllRegistration.TabIndex = 13
        Me.lblDllRegistration.Text = "DLL Registration"
        '
        'btnDllRegistration
        '
        Me.btnDllRegistration.Enabled = False
        Me.btnDllRegistration.Location = New System.Drawing.Point(315, 79)
        Me.btnDllRegistration.Name = "btnDllRegistration"
        Me.btnDllRegistration.Size = New System.Drawing.Size(155, 26)
        Me.btnDllRegistration.TabIndex = 14
        Me.btnDllRegistration.Text = "Apply"
        Me.btnDllRegistration.UseVisualStyleBackColor = True
        '
        'lblNlsLang
        '
        Me.lblNlsLang.AutoSize = True
        Me.lblNlsLang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNlsLang.Location = New System.Drawing.Point(6, 54)
        Me.lblNlsLang.Name = "lblNlsLang"
        Me.lblNlsLang.Size = New System.Drawing.Size(133, 13)
        Me.lblNlsLang.TabIndex = 12
        Me.lblNlsLang.Text = "Oracle NLS_LANG Setting"
        '
        'lblAdminRights
        '
        Me.lblAdminRights.AutoSize = True
        Me.lblAdminRights.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdminRights.ForeColor = System.Drawing.Color.Red
        Me.lblAdminRights.Location = New System.Drawing.Point(33, 84)
        Me.lblAdminRights.Name = "lblAdminRights"
        Me.lblAdminRights.Size = New System.Drawing.Size(51, 13)
        Me.lblAdminRights.TabIndex = 12
        Me.lblAdminRights.Text = "ERROR"
        Me.lblAdminRights.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 287)
        Me.Controls.Add(Me.gbMain)
        Me.Controls.Add(Me.pbLogo)
        Me.Controls.Add(Me.btnInterrogation)
        Me.Controls.Add(Me.lblAdminRights)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Garrirex FixRegistry"
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMain.ResumeLayout(False)
        Me.gbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnInternationalSettings As System.Windows.Forms.Button
    Friend WithEvents btnInterrogation As System.Windows.Forms.Button
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnOracle As System.Windows.Forms.Button
    Friend WithEvents btnIPv6OverIPv4 As System.Windows.Forms.Button
    Friend WithEvents btnIPv4OverIPv6 As System.Windows.Forms.Button
    Friend WithEvents lblInternational As System.Windows.Forms.Label
    Friend WithEvents gbMain As System.Windows.Forms.GroupBox
    Friend WithEvents lblIpv6OriginalSetting As System.Windows.Forms.Label
    Friend WithEvents lblIpv4ToIpv6 As System.Windows.Forms.Label
    Friend WithEvents lblGreenTree As System.Windows.Forms.Label
    Friend WithEvents btnGreenTree As System.Windows.Forms.Button
    Friend WithEvents lblDllRegistration As System.Windows.Forms.Label
    Friend WithEvents btnDllRegistration As System.Windows.Forms.Button
    Friend WithEvents lblNlsLang As System.Windows.Forms.Label
    Friend WithEvents lblAdminRights As System.Windows.Forms.Label

End Class

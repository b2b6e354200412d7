<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServiceSetupDialog
    Inherits MetroFramework.Forms.MetroForm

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
        Me.MBTN_Close = New MetroFramework.Controls.MetroButton()
        Me.MTB_ServiceName = New MetroFramework.Controls.MetroTextBox()
        Me.RTB = New System.Windows.Forms.RichTextBox()
        Me.MTB_ServiceUser = New MetroFramework.Controls.MetroTextBox()
        Me.MTB_ServiceUserPass = New MetroFramework.Controls.MetroTextBox()
        Me.MetroPanel1 = New MetroFramework.Controls.MetroPanel()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel2 = New MetroFramework.Controls.MetroPanel()
        Me.MetroPanel3 = New MetroFramework.Controls.MetroPanel()
        Me.MBTN_ServiceDataSave = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel4 = New MetroFramework.Controls.MetroPanel()
        Me.MBTN_RunService = New MetroFramework.Controls.MetroButton()
        Me.MBTN_InstallService = New MetroFramework.Controls.MetroButton()
        Me.MLBL_RunStatus = New MetroFramework.Controls.MetroLabel()
        Me.MLBL_InstallStatus = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel9 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel5 = New MetroFramework.Controls.MetroPanel()
        Me.MetroPanel1.SuspendLayout()
        Me.MetroPanel2.SuspendLayout()
        Me.MetroPanel3.SuspendLayout()
        Me.MetroPanel4.SuspendLayout()
        Me.MetroPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MBTN_Close
        '
        Me.MBTN_Close.Location = New System.Drawing.Point(395, 992)
        Me.MBTN_Close.Name = "MBTN_Close"
        Me.MBTN_Close.Size = New System.Drawing.Size(273, 47)
        Me.MBTN_Close.TabIndex = 0
        Me.MBTN_Close.Text = "CLOSE"
        Me.MBTN_Close.UseSelectable = True
        '
        'MTB_ServiceName
        '
        Me.MTB_ServiceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_ServiceName.CustomButton.Image = Nothing
        Me.MTB_ServiceName.CustomButton.Location = New System.Drawing.Point(383, 1)
        Me.MTB_ServiceName.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ServiceName.CustomButton.Name = ""
        Me.MTB_ServiceName.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_ServiceName.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_ServiceName.CustomButton.TabIndex = 1
        Me.MTB_ServiceName.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_ServiceName.CustomButton.UseSelectable = True
        Me.MTB_ServiceName.CustomButton.Visible = False
        Me.MTB_ServiceName.Enabled = False
        Me.MTB_ServiceName.Lines = New String() {"VeltanixDBUservice"}
        Me.MTB_ServiceName.Location = New System.Drawing.Point(21, 62)
        Me.MTB_ServiceName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ServiceName.MaxLength = 32767
        Me.MTB_ServiceName.Name = "MTB_ServiceName"
        Me.MTB_ServiceName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_ServiceName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_ServiceName.SelectedText = ""
        Me.MTB_ServiceName.SelectionLength = 0
        Me.MTB_ServiceName.SelectionStart = 0
        Me.MTB_ServiceName.ShortcutsEnabled = True
        Me.MTB_ServiceName.Size = New System.Drawing.Size(417, 35)
        Me.MTB_ServiceName.TabIndex = 14
        Me.MTB_ServiceName.Text = "VeltanixDBUservice"
        Me.MTB_ServiceName.UseSelectable = True
        Me.MTB_ServiceName.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_ServiceName.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'RTB
        '
        Me.RTB.Location = New System.Drawing.Point(22, 61)
        Me.RTB.Name = "RTB"
        Me.RTB.Size = New System.Drawing.Size(967, 181)
        Me.RTB.TabIndex = 15
        Me.RTB.Text = ""
        '
        'MTB_ServiceUser
        '
        Me.MTB_ServiceUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_ServiceUser.CustomButton.Image = Nothing
        Me.MTB_ServiceUser.CustomButton.Location = New System.Drawing.Point(382, 1)
        Me.MTB_ServiceUser.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ServiceUser.CustomButton.Name = ""
        Me.MTB_ServiceUser.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_ServiceUser.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_ServiceUser.CustomButton.TabIndex = 1
        Me.MTB_ServiceUser.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_ServiceUser.CustomButton.UseSelectable = True
        Me.MTB_ServiceUser.CustomButton.Visible = False
        Me.MTB_ServiceUser.Lines = New String(-1) {}
        Me.MTB_ServiceUser.Location = New System.Drawing.Point(26, 62)
        Me.MTB_ServiceUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ServiceUser.MaxLength = 32767
        Me.MTB_ServiceUser.Name = "MTB_ServiceUser"
        Me.MTB_ServiceUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_ServiceUser.PromptText = "User (Domain\Username)"
        Me.MTB_ServiceUser.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_ServiceUser.SelectedText = ""
        Me.MTB_ServiceUser.SelectionLength = 0
        Me.MTB_ServiceUser.SelectionStart = 0
        Me.MTB_ServiceUser.ShortcutsEnabled = True
        Me.MTB_ServiceUser.Size = New System.Drawing.Size(416, 35)
        Me.MTB_ServiceUser.TabIndex = 16
        Me.MTB_ServiceUser.UseSelectable = True
        Me.MTB_ServiceUser.WaterMark = "User (Domain\Username)"
        Me.MTB_ServiceUser.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_ServiceUser.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MTB_ServiceUserPass
        '
        Me.MTB_ServiceUserPass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_ServiceUserPass.CustomButton.Image = Nothing
        Me.MTB_ServiceUserPass.CustomButton.Location = New System.Drawing.Point(382, 1)
        Me.MTB_ServiceUserPass.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ServiceUserPass.CustomButton.Name = ""
        Me.MTB_ServiceUserPass.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_ServiceUserPass.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_ServiceUserPass.CustomButton.TabIndex = 1
        Me.MTB_ServiceUserPass.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_ServiceUserPass.CustomButton.UseSelectable = True
        Me.MTB_ServiceUserPass.Lines = New String(-1) {}
        Me.MTB_ServiceUserPass.Location = New System.Drawing.Point(26, 106)
        Me.MTB_ServiceUserPass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ServiceUserPass.MaxLength = 32767
        Me.MTB_ServiceUserPass.Name = "MTB_ServiceUserPass"
        Me.MTB_ServiceUserPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.MTB_ServiceUserPass.PromptText = "Password"
        Me.MTB_ServiceUserPass.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_ServiceUserPass.SelectedText = ""
        Me.MTB_ServiceUserPass.SelectionLength = 0
        Me.MTB_ServiceUserPass.SelectionStart = 0
        Me.MTB_ServiceUserPass.ShortcutsEnabled = True
        Me.MTB_ServiceUserPass.ShowButton = True
        Me.MTB_ServiceUserPass.Size = New System.Drawing.Size(416, 35)
        Me.MTB_ServiceUserPass.TabIndex = 17
        Me.MTB_ServiceUserPass.UseSelectable = True
        Me.MTB_ServiceUserPass.UseSystemPasswordChar = True
        Me.MTB_ServiceUserPass.WaterMark = "Password"
        Me.MTB_ServiceUserPass.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_ServiceUserPass.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroPanel1
        '
        Me.MetroPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel1.Controls.Add(Me.MetroLabel6)
        Me.MetroPanel1.Controls.Add(Me.MTB_ServiceUserPass)
        Me.MetroPanel1.Controls.Add(Me.MTB_ServiceUser)
        Me.MetroPanel1.HorizontalScrollbarBarColor = True
        Me.MetroPanel1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.HorizontalScrollbarSize = 15
        Me.MetroPanel1.Location = New System.Drawing.Point(519, 62)
        Me.MetroPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel1.Name = "MetroPanel1"
        Me.MetroPanel1.Size = New System.Drawing.Size(472, 174)
        Me.MetroPanel1.TabIndex = 18
        Me.MetroPanel1.VerticalScrollbarBarColor = True
        Me.MetroPanel1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.VerticalScrollbarSize = 15
        '
        'MetroLabel6
        '
        Me.MetroLabel6.AutoSize = True
        Me.MetroLabel6.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel6.Location = New System.Drawing.Point(26, 20)
        Me.MetroLabel6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(128, 19)
        Me.MetroLabel6.TabIndex = 18
        Me.MetroLabel6.Text = "Run service as user:"
        Me.MetroLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel1.Location = New System.Drawing.Point(21, 28)
        Me.MetroLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(92, 19)
        Me.MetroLabel1.TabIndex = 19
        Me.MetroLabel1.Text = "Service name:"
        Me.MetroLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MetroPanel2
        '
        Me.MetroPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel2.Controls.Add(Me.MetroLabel1)
        Me.MetroPanel2.Controls.Add(Me.MTB_ServiceName)
        Me.MetroPanel2.HorizontalScrollbarBarColor = True
        Me.MetroPanel2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.HorizontalScrollbarSize = 15
        Me.MetroPanel2.Location = New System.Drawing.Point(22, 62)
        Me.MetroPanel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel2.Name = "MetroPanel2"
        Me.MetroPanel2.Size = New System.Drawing.Size(472, 174)
        Me.MetroPanel2.TabIndex = 19
        Me.MetroPanel2.VerticalScrollbarBarColor = True
        Me.MetroPanel2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.VerticalScrollbarSize = 15
        '
        'MetroPanel3
        '
        Me.MetroPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel3.Controls.Add(Me.MBTN_ServiceDataSave)
        Me.MetroPanel3.Controls.Add(Me.MetroLabel2)
        Me.MetroPanel3.Controls.Add(Me.MetroPanel2)
        Me.MetroPanel3.Controls.Add(Me.MetroPanel1)
        Me.MetroPanel3.HorizontalScrollbarBarColor = True
        Me.MetroPanel3.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel3.HorizontalScrollbarSize = 10
        Me.MetroPanel3.Location = New System.Drawing.Point(23, 151)
        Me.MetroPanel3.Name = "MetroPanel3"
        Me.MetroPanel3.Size = New System.Drawing.Size(1040, 321)
        Me.MetroPanel3.TabIndex = 20
        Me.MetroPanel3.VerticalScrollbarBarColor = True
        Me.MetroPanel3.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel3.VerticalScrollbarSize = 10
        '
        'MBTN_ServiceDataSave
        '
        Me.MBTN_ServiceDataSave.Location = New System.Drawing.Point(371, 254)
        Me.MBTN_ServiceDataSave.Name = "MBTN_ServiceDataSave"
        Me.MBTN_ServiceDataSave.Size = New System.Drawing.Size(273, 47)
        Me.MBTN_ServiceDataSave.TabIndex = 22
        Me.MBTN_ServiceDataSave.Text = "SAVE"
        Me.MBTN_ServiceDataSave.UseSelectable = True
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel2.Location = New System.Drawing.Point(22, 20)
        Me.MetroLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(144, 19)
        Me.MetroLabel2.TabIndex = 20
        Me.MetroLabel2.Text = "Service parameters:"
        Me.MetroLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MetroLabel5
        '
        Me.MetroLabel5.AutoSize = True
        Me.MetroLabel5.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MetroLabel5.Location = New System.Drawing.Point(34, 76)
        Me.MetroLabel5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel5.Name = "MetroLabel5"
        Me.MetroLabel5.Size = New System.Drawing.Size(112, 25)
        Me.MetroLabel5.TabIndex = 21
        Me.MetroLabel5.Text = "Service setup"
        '
        'MetroPanel4
        '
        Me.MetroPanel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel4.Controls.Add(Me.MBTN_RunService)
        Me.MetroPanel4.Controls.Add(Me.MBTN_InstallService)
        Me.MetroPanel4.Controls.Add(Me.MLBL_RunStatus)
        Me.MetroPanel4.Controls.Add(Me.MLBL_InstallStatus)
        Me.MetroPanel4.Controls.Add(Me.MetroLabel3)
        Me.MetroPanel4.HorizontalScrollbarBarColor = True
        Me.MetroPanel4.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel4.HorizontalScrollbarSize = 10
        Me.MetroPanel4.Location = New System.Drawing.Point(23, 490)
        Me.MetroPanel4.Name = "MetroPanel4"
        Me.MetroPanel4.Size = New System.Drawing.Size(1040, 189)
        Me.MetroPanel4.TabIndex = 22
        Me.MetroPanel4.VerticalScrollbarBarColor = True
        Me.MetroPanel4.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel4.VerticalScrollbarSize = 10
        '
        'MBTN_RunService
        '
        Me.MBTN_RunService.Location = New System.Drawing.Point(666, 127)
        Me.MBTN_RunService.Name = "MBTN_RunService"
        Me.MBTN_RunService.Size = New System.Drawing.Size(305, 35)
        Me.MBTN_RunService.TabIndex = 28
        Me.MBTN_RunService.Text = "STOP SERVICE"
        Me.MBTN_RunService.UseSelectable = True
        '
        'MBTN_InstallService
        '
        Me.MBTN_InstallService.Location = New System.Drawing.Point(666, 67)
        Me.MBTN_InstallService.Name = "MBTN_InstallService"
        Me.MBTN_InstallService.Size = New System.Drawing.Size(305, 35)
        Me.MBTN_InstallService.TabIndex = 23
        Me.MBTN_InstallService.Text = "UNINSTALL SERVICE"
        Me.MBTN_InstallService.UseSelectable = True
        '
        'MLBL_RunStatus
        '
        Me.MLBL_RunStatus.AutoSize = True
        Me.MLBL_RunStatus.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MLBL_RunStatus.ForeColor = System.Drawing.Color.DarkGreen
        Me.MLBL_RunStatus.Location = New System.Drawing.Point(22, 135)
        Me.MLBL_RunStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MLBL_RunStatus.Name = "MLBL_RunStatus"
        Me.MLBL_RunStatus.Size = New System.Drawing.Size(57, 19)
        Me.MLBL_RunStatus.TabIndex = 27
        Me.MLBL_RunStatus.Text = "running"
        Me.MLBL_RunStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MLBL_RunStatus.UseCustomForeColor = True
        '
        'MLBL_InstallStatus
        '
        Me.MLBL_InstallStatus.AutoSize = True
        Me.MLBL_InstallStatus.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MLBL_InstallStatus.ForeColor = System.Drawing.Color.DarkGreen
        Me.MLBL_InstallStatus.Location = New System.Drawing.Point(22, 75)
        Me.MLBL_InstallStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MLBL_InstallStatus.Name = "MLBL_InstallStatus"
        Me.MLBL_InstallStatus.Size = New System.Drawing.Size(59, 19)
        Me.MLBL_InstallStatus.TabIndex = 25
        Me.MLBL_InstallStatus.Text = "installed"
        Me.MLBL_InstallStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MLBL_InstallStatus.UseCustomForeColor = True
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel3.Location = New System.Drawing.Point(22, 19)
        Me.MetroLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(115, 19)
        Me.MetroLabel3.TabIndex = 23
        Me.MetroLabel3.Text = "Service control:"
        Me.MetroLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MetroLabel9
        '
        Me.MetroLabel9.AutoSize = True
        Me.MetroLabel9.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel9.Location = New System.Drawing.Point(22, 21)
        Me.MetroLabel9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel9.Name = "MetroLabel9"
        Me.MetroLabel9.Size = New System.Drawing.Size(38, 19)
        Me.MetroLabel9.TabIndex = 29
        Me.MetroLabel9.Text = "Log:"
        Me.MetroLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MetroPanel5
        '
        Me.MetroPanel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel5.Controls.Add(Me.MetroLabel9)
        Me.MetroPanel5.Controls.Add(Me.RTB)
        Me.MetroPanel5.HorizontalScrollbarBarColor = True
        Me.MetroPanel5.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel5.HorizontalScrollbarSize = 10
        Me.MetroPanel5.Location = New System.Drawing.Point(23, 698)
        Me.MetroPanel5.Name = "MetroPanel5"
        Me.MetroPanel5.Size = New System.Drawing.Size(1040, 266)
        Me.MetroPanel5.TabIndex = 30
        Me.MetroPanel5.VerticalScrollbarBarColor = True
        Me.MetroPanel5.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel5.VerticalScrollbarSize = 10
        '
        'ServiceSetupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = MetroFramework.Forms.MetroFormBorderStyle.FixedSingle
        Me.ClientSize = New System.Drawing.Size(1086, 1073)
        Me.ControlBox = False
        Me.Controls.Add(Me.MetroPanel5)
        Me.Controls.Add(Me.MetroPanel4)
        Me.Controls.Add(Me.MetroLabel5)
        Me.Controls.Add(Me.MetroPanel3)
        Me.Controls.Add(Me.MBTN_Close)
        Me.Name = "ServiceSetupDialog"
        Me.Padding = New System.Windows.Forms.Padding(20, 92, 20, 20)
        Me.Resizable = False
        Me.Text = "VeltanixDBU"
        Me.MetroPanel1.ResumeLayout(False)
        Me.MetroPanel1.PerformLayout()
        Me.MetroPanel2.ResumeLayout(False)
        Me.MetroPanel2.PerformLayout()
        Me.MetroPanel3.ResumeLayout(False)
        Me.MetroPanel3.PerformLayout()
        Me.MetroPanel4.ResumeLayout(False)
        Me.MetroPanel4.PerformLayout()
        Me.MetroPanel5.ResumeLayout(False)
        Me.MetroPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MBTN_Close As MetroFramework.Controls.MetroButton
    Friend WithEvents MTB_ServiceName As MetroFramework.Controls.MetroTextBox
    Friend WithEvents RTB As RichTextBox
    Friend WithEvents MTB_ServiceUser As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MTB_ServiceUserPass As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroPanel1 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel6 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel2 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroPanel3 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_ServiceDataSave As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel5 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel4 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_RunService As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_InstallService As MetroFramework.Controls.MetroButton
    Friend WithEvents MLBL_RunStatus As MetroFramework.Controls.MetroLabel
    Friend WithEvents MLBL_InstallStatus As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel9 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel5 As MetroFramework.Controls.MetroPanel
End Class

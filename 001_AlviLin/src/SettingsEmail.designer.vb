<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsEmail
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
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel2 = New MetroFramework.Controls.MetroPanel()
        Me.MCB_EmailServerSSL = New MetroFramework.Controls.MetroCheckBox()
        Me.MetroLabel7 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_EmailServerPass = New MetroFramework.Controls.MetroTextBox()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_EmailServerUsername = New MetroFramework.Controls.MetroTextBox()
        Me.MetroLabel4 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_EmailServerSender = New MetroFramework.Controls.MetroTextBox()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_EmailServerPort = New MetroFramework.Controls.MetroTextBox()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_EmailServerAddr = New MetroFramework.Controls.MetroTextBox()
        Me.MBTN_Send = New MetroFramework.Controls.MetroButton()
        Me.MBTN_Exit = New MetroFramework.Controls.MetroButton()
        Me.MetroPanel1 = New MetroFramework.Controls.MetroPanel()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_EmailServerTestAddress = New MetroFramework.Controls.MetroTextBox()
        Me.MBTN_Cancel = New MetroFramework.Controls.MetroButton()
        Me.MetroPanel2.SuspendLayout()
        Me.MetroPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MetroLabel5
        '
        Me.MetroLabel5.AutoSize = True
        Me.MetroLabel5.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MetroLabel5.Location = New System.Drawing.Point(31, 80)
        Me.MetroLabel5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel5.Name = "MetroLabel5"
        Me.MetroLabel5.Size = New System.Drawing.Size(164, 25)
        Me.MetroLabel5.TabIndex = 22
        Me.MetroLabel5.Text = "Email account setup"
        '
        'MetroPanel2
        '
        Me.MetroPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel2.Controls.Add(Me.MCB_EmailServerSSL)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel7)
        Me.MetroPanel2.Controls.Add(Me.MTB_EmailServerPass)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel6)
        Me.MetroPanel2.Controls.Add(Me.MTB_EmailServerUsername)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel4)
        Me.MetroPanel2.Controls.Add(Me.MTB_EmailServerSender)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel2)
        Me.MetroPanel2.Controls.Add(Me.MTB_EmailServerPort)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel1)
        Me.MetroPanel2.Controls.Add(Me.MTB_EmailServerAddr)
        Me.MetroPanel2.HorizontalScrollbarBarColor = True
        Me.MetroPanel2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.HorizontalScrollbarSize = 15
        Me.MetroPanel2.Location = New System.Drawing.Point(31, 149)
        Me.MetroPanel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel2.Name = "MetroPanel2"
        Me.MetroPanel2.Size = New System.Drawing.Size(815, 529)
        Me.MetroPanel2.TabIndex = 23
        Me.MetroPanel2.VerticalScrollbarBarColor = True
        Me.MetroPanel2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.VerticalScrollbarSize = 15
        '
        'MCB_EmailServerSSL
        '
        Me.MCB_EmailServerSSL.AutoSize = True
        Me.MCB_EmailServerSSL.Location = New System.Drawing.Point(29, 466)
        Me.MCB_EmailServerSSL.Name = "MCB_EmailServerSSL"
        Me.MCB_EmailServerSSL.Size = New System.Drawing.Size(41, 15)
        Me.MCB_EmailServerSSL.TabIndex = 30
        Me.MCB_EmailServerSSL.Text = "SSL"
        Me.MCB_EmailServerSSL.UseSelectable = True
        '
        'MetroLabel7
        '
        Me.MetroLabel7.AutoSize = True
        Me.MetroLabel7.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel7.Location = New System.Drawing.Point(29, 373)
        Me.MetroLabel7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel7.Name = "MetroLabel7"
        Me.MetroLabel7.Size = New System.Drawing.Size(150, 19)
        Me.MetroLabel7.TabIndex = 29
        Me.MetroLabel7.Text = "SMTP server password:"
        Me.MetroLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MTB_EmailServerPass
        '
        Me.MTB_EmailServerPass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_EmailServerPass.CustomButton.Image = Nothing
        Me.MTB_EmailServerPass.CustomButton.Location = New System.Drawing.Point(719, 1)
        Me.MTB_EmailServerPass.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerPass.CustomButton.Name = ""
        Me.MTB_EmailServerPass.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_EmailServerPass.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailServerPass.CustomButton.TabIndex = 1
        Me.MTB_EmailServerPass.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailServerPass.CustomButton.UseSelectable = True
        Me.MTB_EmailServerPass.CustomButton.Visible = False
        Me.MTB_EmailServerPass.Lines = New String(-1) {}
        Me.MTB_EmailServerPass.Location = New System.Drawing.Point(29, 403)
        Me.MTB_EmailServerPass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerPass.MaxLength = 32767
        Me.MTB_EmailServerPass.Name = "MTB_EmailServerPass"
        Me.MTB_EmailServerPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.MTB_EmailServerPass.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailServerPass.SelectedText = ""
        Me.MTB_EmailServerPass.SelectionLength = 0
        Me.MTB_EmailServerPass.SelectionStart = 0
        Me.MTB_EmailServerPass.ShortcutsEnabled = True
        Me.MTB_EmailServerPass.Size = New System.Drawing.Size(753, 35)
        Me.MTB_EmailServerPass.TabIndex = 28
        Me.MTB_EmailServerPass.UseSelectable = True
        Me.MTB_EmailServerPass.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailServerPass.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroLabel6
        '
        Me.MetroLabel6.AutoSize = True
        Me.MetroLabel6.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel6.Location = New System.Drawing.Point(29, 289)
        Me.MetroLabel6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(152, 19)
        Me.MetroLabel6.TabIndex = 27
        Me.MetroLabel6.Text = "SMTP server username:"
        Me.MetroLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MTB_EmailServerUsername
        '
        Me.MTB_EmailServerUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_EmailServerUsername.CustomButton.Image = Nothing
        Me.MTB_EmailServerUsername.CustomButton.Location = New System.Drawing.Point(719, 1)
        Me.MTB_EmailServerUsername.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerUsername.CustomButton.Name = ""
        Me.MTB_EmailServerUsername.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_EmailServerUsername.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailServerUsername.CustomButton.TabIndex = 1
        Me.MTB_EmailServerUsername.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailServerUsername.CustomButton.UseSelectable = True
        Me.MTB_EmailServerUsername.CustomButton.Visible = False
        Me.MTB_EmailServerUsername.Lines = New String(-1) {}
        Me.MTB_EmailServerUsername.Location = New System.Drawing.Point(29, 319)
        Me.MTB_EmailServerUsername.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerUsername.MaxLength = 32767
        Me.MTB_EmailServerUsername.Name = "MTB_EmailServerUsername"
        Me.MTB_EmailServerUsername.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_EmailServerUsername.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailServerUsername.SelectedText = ""
        Me.MTB_EmailServerUsername.SelectionLength = 0
        Me.MTB_EmailServerUsername.SelectionStart = 0
        Me.MTB_EmailServerUsername.ShortcutsEnabled = True
        Me.MTB_EmailServerUsername.Size = New System.Drawing.Size(753, 35)
        Me.MTB_EmailServerUsername.TabIndex = 26
        Me.MTB_EmailServerUsername.UseSelectable = True
        Me.MTB_EmailServerUsername.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailServerUsername.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroLabel4
        '
        Me.MetroLabel4.AutoSize = True
        Me.MetroLabel4.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel4.Location = New System.Drawing.Point(29, 205)
        Me.MetroLabel4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel4.Name = "MetroLabel4"
        Me.MetroLabel4.Size = New System.Drawing.Size(143, 19)
        Me.MetroLabel4.TabIndex = 25
        Me.MetroLabel4.Text = "SMTP sender address:"
        Me.MetroLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MTB_EmailServerSender
        '
        Me.MTB_EmailServerSender.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_EmailServerSender.CustomButton.Image = Nothing
        Me.MTB_EmailServerSender.CustomButton.Location = New System.Drawing.Point(719, 1)
        Me.MTB_EmailServerSender.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerSender.CustomButton.Name = ""
        Me.MTB_EmailServerSender.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_EmailServerSender.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailServerSender.CustomButton.TabIndex = 1
        Me.MTB_EmailServerSender.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailServerSender.CustomButton.UseSelectable = True
        Me.MTB_EmailServerSender.CustomButton.Visible = False
        Me.MTB_EmailServerSender.Lines = New String(-1) {}
        Me.MTB_EmailServerSender.Location = New System.Drawing.Point(29, 235)
        Me.MTB_EmailServerSender.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerSender.MaxLength = 32767
        Me.MTB_EmailServerSender.Name = "MTB_EmailServerSender"
        Me.MTB_EmailServerSender.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_EmailServerSender.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailServerSender.SelectedText = ""
        Me.MTB_EmailServerSender.SelectionLength = 0
        Me.MTB_EmailServerSender.SelectionStart = 0
        Me.MTB_EmailServerSender.ShortcutsEnabled = True
        Me.MTB_EmailServerSender.Size = New System.Drawing.Size(753, 35)
        Me.MTB_EmailServerSender.TabIndex = 24
        Me.MTB_EmailServerSender.UseSelectable = True
        Me.MTB_EmailServerSender.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailServerSender.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel2.Location = New System.Drawing.Point(29, 121)
        Me.MetroLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(118, 19)
        Me.MetroLabel2.TabIndex = 21
        Me.MetroLabel2.Text = "SMTP server port:"
        Me.MetroLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MTB_EmailServerPort
        '
        Me.MTB_EmailServerPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_EmailServerPort.CustomButton.Image = Nothing
        Me.MTB_EmailServerPort.CustomButton.Location = New System.Drawing.Point(719, 1)
        Me.MTB_EmailServerPort.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerPort.CustomButton.Name = ""
        Me.MTB_EmailServerPort.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_EmailServerPort.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailServerPort.CustomButton.TabIndex = 1
        Me.MTB_EmailServerPort.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailServerPort.CustomButton.UseSelectable = True
        Me.MTB_EmailServerPort.CustomButton.Visible = False
        Me.MTB_EmailServerPort.Lines = New String(-1) {}
        Me.MTB_EmailServerPort.Location = New System.Drawing.Point(29, 151)
        Me.MTB_EmailServerPort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerPort.MaxLength = 32767
        Me.MTB_EmailServerPort.Name = "MTB_EmailServerPort"
        Me.MTB_EmailServerPort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_EmailServerPort.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailServerPort.SelectedText = ""
        Me.MTB_EmailServerPort.SelectionLength = 0
        Me.MTB_EmailServerPort.SelectionStart = 0
        Me.MTB_EmailServerPort.ShortcutsEnabled = True
        Me.MTB_EmailServerPort.Size = New System.Drawing.Size(753, 35)
        Me.MTB_EmailServerPort.TabIndex = 20
        Me.MTB_EmailServerPort.UseSelectable = True
        Me.MTB_EmailServerPort.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailServerPort.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel1.Location = New System.Drawing.Point(29, 37)
        Me.MetroLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(139, 19)
        Me.MetroLabel1.TabIndex = 19
        Me.MetroLabel1.Text = "SMTP server address:"
        Me.MetroLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MTB_EmailServerAddr
        '
        Me.MTB_EmailServerAddr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_EmailServerAddr.CustomButton.Image = Nothing
        Me.MTB_EmailServerAddr.CustomButton.Location = New System.Drawing.Point(719, 1)
        Me.MTB_EmailServerAddr.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerAddr.CustomButton.Name = ""
        Me.MTB_EmailServerAddr.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_EmailServerAddr.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailServerAddr.CustomButton.TabIndex = 1
        Me.MTB_EmailServerAddr.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailServerAddr.CustomButton.UseSelectable = True
        Me.MTB_EmailServerAddr.CustomButton.Visible = False
        Me.MTB_EmailServerAddr.Lines = New String(-1) {}
        Me.MTB_EmailServerAddr.Location = New System.Drawing.Point(29, 67)
        Me.MTB_EmailServerAddr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerAddr.MaxLength = 32767
        Me.MTB_EmailServerAddr.Name = "MTB_EmailServerAddr"
        Me.MTB_EmailServerAddr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_EmailServerAddr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailServerAddr.SelectedText = ""
        Me.MTB_EmailServerAddr.SelectionLength = 0
        Me.MTB_EmailServerAddr.SelectionStart = 0
        Me.MTB_EmailServerAddr.ShortcutsEnabled = True
        Me.MTB_EmailServerAddr.Size = New System.Drawing.Size(753, 35)
        Me.MTB_EmailServerAddr.TabIndex = 14
        Me.MTB_EmailServerAddr.UseSelectable = True
        Me.MTB_EmailServerAddr.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailServerAddr.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MBTN_Send
        '
        Me.MBTN_Send.Location = New System.Drawing.Point(628, 53)
        Me.MBTN_Send.Name = "MBTN_Send"
        Me.MBTN_Send.Size = New System.Drawing.Size(155, 41)
        Me.MBTN_Send.TabIndex = 31
        Me.MBTN_Send.Text = "SEND"
        Me.MBTN_Send.UseSelectable = True
        '
        'MBTN_Exit
        '
        Me.MBTN_Exit.Location = New System.Drawing.Point(561, 827)
        Me.MBTN_Exit.Name = "MBTN_Exit"
        Me.MBTN_Exit.Size = New System.Drawing.Size(285, 58)
        Me.MBTN_Exit.TabIndex = 32
        Me.MBTN_Exit.Text = "SAVE AND EXIT"
        Me.MBTN_Exit.UseSelectable = True
        '
        'MetroPanel1
        '
        Me.MetroPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel1.Controls.Add(Me.MetroLabel3)
        Me.MetroPanel1.Controls.Add(Me.MTB_EmailServerTestAddress)
        Me.MetroPanel1.Controls.Add(Me.MBTN_Send)
        Me.MetroPanel1.HorizontalScrollbarBarColor = True
        Me.MetroPanel1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.HorizontalScrollbarSize = 10
        Me.MetroPanel1.Location = New System.Drawing.Point(31, 686)
        Me.MetroPanel1.Name = "MetroPanel1"
        Me.MetroPanel1.Size = New System.Drawing.Size(815, 116)
        Me.MetroPanel1.TabIndex = 33
        Me.MetroPanel1.VerticalScrollbarBarColor = True
        Me.MetroPanel1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.VerticalScrollbarSize = 10
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel3.Location = New System.Drawing.Point(29, 16)
        Me.MetroLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(130, 19)
        Me.MetroLabel3.TabIndex = 34
        Me.MetroLabel3.Text = "Test email reporting"
        '
        'MTB_EmailServerTestAddress
        '
        Me.MTB_EmailServerTestAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_EmailServerTestAddress.CustomButton.Image = Nothing
        Me.MTB_EmailServerTestAddress.CustomButton.Location = New System.Drawing.Point(510, 1)
        Me.MTB_EmailServerTestAddress.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerTestAddress.CustomButton.Name = ""
        Me.MTB_EmailServerTestAddress.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_EmailServerTestAddress.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailServerTestAddress.CustomButton.TabIndex = 1
        Me.MTB_EmailServerTestAddress.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailServerTestAddress.CustomButton.UseSelectable = True
        Me.MTB_EmailServerTestAddress.CustomButton.Visible = False
        Me.MTB_EmailServerTestAddress.Lines = New String(-1) {}
        Me.MTB_EmailServerTestAddress.Location = New System.Drawing.Point(29, 58)
        Me.MTB_EmailServerTestAddress.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_EmailServerTestAddress.MaxLength = 32767
        Me.MTB_EmailServerTestAddress.Name = "MTB_EmailServerTestAddress"
        Me.MTB_EmailServerTestAddress.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_EmailServerTestAddress.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailServerTestAddress.SelectedText = ""
        Me.MTB_EmailServerTestAddress.SelectionLength = 0
        Me.MTB_EmailServerTestAddress.SelectionStart = 0
        Me.MTB_EmailServerTestAddress.ShortcutsEnabled = True
        Me.MTB_EmailServerTestAddress.Size = New System.Drawing.Size(544, 35)
        Me.MTB_EmailServerTestAddress.TabIndex = 31
        Me.MTB_EmailServerTestAddress.UseSelectable = True
        Me.MTB_EmailServerTestAddress.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailServerTestAddress.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MBTN_Cancel
        '
        Me.MBTN_Cancel.Location = New System.Drawing.Point(31, 827)
        Me.MBTN_Cancel.Name = "MBTN_Cancel"
        Me.MBTN_Cancel.Size = New System.Drawing.Size(285, 58)
        Me.MBTN_Cancel.TabIndex = 34
        Me.MBTN_Cancel.Text = "CANCEL"
        Me.MBTN_Cancel.UseSelectable = True
        '
        'SettingsEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = MetroFramework.Forms.MetroFormBorderStyle.FixedSingle
        Me.ClientSize = New System.Drawing.Size(894, 926)
        Me.ControlBox = False
        Me.Controls.Add(Me.MBTN_Cancel)
        Me.Controls.Add(Me.MetroPanel1)
        Me.Controls.Add(Me.MBTN_Exit)
        Me.Controls.Add(Me.MetroPanel2)
        Me.Controls.Add(Me.MetroLabel5)
        Me.Name = "SettingsEmail"
        Me.Text = "VeltanixDBU"
        Me.MetroPanel2.ResumeLayout(False)
        Me.MetroPanel2.PerformLayout()
        Me.MetroPanel1.ResumeLayout(False)
        Me.MetroPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MetroLabel5 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel2 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel7 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_EmailServerPass As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel6 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_EmailServerUsername As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel4 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_EmailServerSender As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_EmailServerPort As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_EmailServerAddr As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MCB_EmailServerSSL As MetroFramework.Controls.MetroCheckBox
    Friend WithEvents MBTN_Send As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_Exit As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroPanel1 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_EmailServerTestAddress As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MBTN_Cancel As MetroFramework.Controls.MetroButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallREG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InstallREG))
        Me.MTB_DomainUser = New MetroFramework.Controls.MetroTextBox()
        Me.MetroLabel7 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Next1 = New MetroFramework.Controls.MetroButton()
        Me.PAN_Setup1 = New System.Windows.Forms.Panel()
        Me.MBTN_Cancel1 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel9 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel8 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel4 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_UserPass = New MetroFramework.Controls.MetroTextBox()
        Me.PAN_Setup2 = New System.Windows.Forms.Panel()
        Me.MetroLabel12 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MCB_StorType = New MetroFramework.Controls.MetroComboBox()
        Me.MBTN_Cancel2 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Next2 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup3Local = New System.Windows.Forms.Panel()
        Me.MBTN_TestLOC = New MetroFramework.Controls.MetroButton()
        Me.MBTN_Cancel3Local = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel13 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Next3Local = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel14 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup3DB = New System.Windows.Forms.Panel()
        Me.MBTN_TestDB = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel10 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_ConnString = New MetroFramework.Controls.MetroTextBox()
        Me.MCB_DBtype = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel15 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel16 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Cancel3DB = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel17 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Next3DB = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel18 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_SetupWellcome = New System.Windows.Forms.Panel()
        Me.MBTN_CancelWellcome = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel21 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_NextWellcome = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel22 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup4 = New System.Windows.Forms.Panel()
        Me.MetroLabel11 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel2 = New MetroFramework.Controls.MetroPanel()
        Me.MBR_CustomMap = New MetroFramework.Controls.MetroRadioButton()
        Me.MRB_DedicatedTbl = New MetroFramework.Controls.MetroRadioButton()
        Me.MBTN_Cancel4 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel23 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Next4 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel24 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup5 = New System.Windows.Forms.Panel()
        Me.MTB_APIKey = New MetroFramework.Controls.MetroTextBox()
        Me.MetroLabel19 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Cancel5 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel30 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Next5 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel31 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup6 = New System.Windows.Forms.Panel()
        Me.MetroLabel32 = New MetroFramework.Controls.MetroLabel()
        Me.MCB_dayWeek = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel33 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel34 = New MetroFramework.Controls.MetroLabel()
        Me.MCB_ImpCmd = New MetroFramework.Controls.MetroComboBox()
        Me.MCHB_DBUpdater = New MetroFramework.Controls.MetroCheckBox()
        Me.MCB_UpdFrq = New MetroFramework.Controls.MetroComboBox()
        Me.MetroLabel35 = New MetroFramework.Controls.MetroLabel()
        Me.MCB_UpdCmd = New MetroFramework.Controls.MetroComboBox()
        Me.MBTN_Cancel6 = New MetroFramework.Controls.MetroButton()
        Me.MBTN_Next6 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel27 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup7 = New System.Windows.Forms.Panel()
        Me.MCBReportFile = New MetroFramework.Controls.MetroTextBox()
        Me.MBTN_TestSend = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel36 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Cancel7 = New MetroFramework.Controls.MetroButton()
        Me.MTB_EmailAddr = New MetroFramework.Controls.MetroTextBox()
        Me.MBTN_Next7 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel29 = New MetroFramework.Controls.MetroLabel()
        Me.MCB_EmailReporting = New MetroFramework.Controls.MetroCheckBox()
        Me.MetroLabel37 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup8 = New System.Windows.Forms.Panel()
        Me.MetroLabel20 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Cancel8 = New MetroFramework.Controls.MetroButton()
        Me.MBTN_Next8 = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel25 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup9 = New System.Windows.Forms.Panel()
        Me.MetroLabel38 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_ServiceSetup = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel26 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Exit = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel28 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel39 = New MetroFramework.Controls.MetroLabel()
        Me.PAN_Setup1.SuspendLayout()
        Me.PAN_Setup2.SuspendLayout()
        Me.PAN_Setup3Local.SuspendLayout()
        Me.PAN_Setup3DB.SuspendLayout()
        Me.PAN_SetupWellcome.SuspendLayout()
        Me.PAN_Setup4.SuspendLayout()
        Me.MetroPanel2.SuspendLayout()
        Me.PAN_Setup5.SuspendLayout()
        Me.PAN_Setup6.SuspendLayout()
        Me.PAN_Setup7.SuspendLayout()
        Me.PAN_Setup8.SuspendLayout()
        Me.PAN_Setup9.SuspendLayout()
        Me.SuspendLayout()
        '
        'MTB_DomainUser
        '
        Me.MTB_DomainUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_DomainUser.CustomButton.Image = Nothing
        Me.MTB_DomainUser.CustomButton.Location = New System.Drawing.Point(628, 1)
        Me.MTB_DomainUser.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_DomainUser.CustomButton.Name = ""
        Me.MTB_DomainUser.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_DomainUser.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_DomainUser.CustomButton.TabIndex = 1
        Me.MTB_DomainUser.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_DomainUser.CustomButton.UseSelectable = True
        Me.MTB_DomainUser.CustomButton.Visible = False
        Me.MTB_DomainUser.Lines = New String(-1) {}
        Me.MTB_DomainUser.Location = New System.Drawing.Point(193, 155)
        Me.MTB_DomainUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_DomainUser.MaxLength = 32767
        Me.MTB_DomainUser.Name = "MTB_DomainUser"
        Me.MTB_DomainUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_DomainUser.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_DomainUser.SelectedText = ""
        Me.MTB_DomainUser.SelectionLength = 0
        Me.MTB_DomainUser.SelectionStart = 0
        Me.MTB_DomainUser.ShortcutsEnabled = True
        Me.MTB_DomainUser.Size = New System.Drawing.Size(662, 35)
        Me.MTB_DomainUser.TabIndex = 15
        Me.MTB_DomainUser.UseSelectable = True
        Me.MTB_DomainUser.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_DomainUser.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroLabel7
        '
        Me.MetroLabel7.AutoSize = True
        Me.MetroLabel7.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel7.Location = New System.Drawing.Point(39, 155)
        Me.MetroLabel7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel7.Name = "MetroLabel7"
        Me.MetroLabel7.Size = New System.Drawing.Size(93, 19)
        Me.MetroLabel7.TabIndex = 16
        Me.MetroLabel7.Text = "Domain\User:"
        '
        'MetroLabel5
        '
        Me.MetroLabel5.AutoSize = True
        Me.MetroLabel5.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MetroLabel5.Location = New System.Drawing.Point(32, 79)
        Me.MetroLabel5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel5.Name = "MetroLabel5"
        Me.MetroLabel5.Size = New System.Drawing.Size(55, 25)
        Me.MetroLabel5.TabIndex = 17
        Me.MetroLabel5.Text = "Setup"
        '
        'MBTN_Next1
        '
        Me.MBTN_Next1.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next1.Name = "MBTN_Next1"
        Me.MBTN_Next1.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next1.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next1.TabIndex = 24
        Me.MBTN_Next1.Text = "NEXT"
        Me.MBTN_Next1.UseSelectable = True
        '
        'PAN_Setup1
        '
        Me.PAN_Setup1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup1.Controls.Add(Me.MBTN_Cancel1)
        Me.PAN_Setup1.Controls.Add(Me.MetroLabel9)
        Me.PAN_Setup1.Controls.Add(Me.MBTN_Next1)
        Me.PAN_Setup1.Controls.Add(Me.MetroLabel8)
        Me.PAN_Setup1.Controls.Add(Me.MetroLabel6)
        Me.PAN_Setup1.Controls.Add(Me.MetroLabel4)
        Me.PAN_Setup1.Controls.Add(Me.MTB_UserPass)
        Me.PAN_Setup1.Controls.Add(Me.MTB_DomainUser)
        Me.PAN_Setup1.Controls.Add(Me.MetroLabel7)
        Me.PAN_Setup1.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup1.Name = "PAN_Setup1"
        Me.PAN_Setup1.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup1.TabIndex = 25
        '
        'MBTN_Cancel1
        '
        Me.MBTN_Cancel1.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel1.Name = "MBTN_Cancel1"
        Me.MBTN_Cancel1.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel1.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel1.TabIndex = 29
        Me.MBTN_Cancel1.Text = "CANCEL"
        Me.MBTN_Cancel1.UseSelectable = True
        '
        'MetroLabel9
        '
        Me.MetroLabel9.AutoSize = True
        Me.MetroLabel9.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel9.Location = New System.Drawing.Point(193, 260)
        Me.MetroLabel9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel9.Name = "MetroLabel9"
        Me.MetroLabel9.Size = New System.Drawing.Size(413, 30)
        Me.MetroLabel9.TabIndex = 28
        Me.MetroLabel9.Text = "Note: Your password will be securely handled and encrypted before being stored " &
    vbCrLf & "to ensure your privacy and security."
        '
        'MetroLabel8
        '
        Me.MetroLabel8.AutoSize = True
        Me.MetroLabel8.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel8.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel8.Location = New System.Drawing.Point(39, 65)
        Me.MetroLabel8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel8.Name = "MetroLabel8"
        Me.MetroLabel8.Size = New System.Drawing.Size(572, 45)
        Me.MetroLabel8.TabIndex = 27
        Me.MetroLabel8.Text = resources.GetString("MetroLabel8.Text")
        '
        'MetroLabel6
        '
        Me.MetroLabel6.AutoSize = True
        Me.MetroLabel6.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel6.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(168, 19)
        Me.MetroLabel6.TabIndex = 26
        Me.MetroLabel6.Text = "1. Application user setting"
        '
        'MetroLabel4
        '
        Me.MetroLabel4.AutoSize = True
        Me.MetroLabel4.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel4.Location = New System.Drawing.Point(39, 220)
        Me.MetroLabel4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel4.Name = "MetroLabel4"
        Me.MetroLabel4.Size = New System.Drawing.Size(70, 19)
        Me.MetroLabel4.TabIndex = 25
        Me.MetroLabel4.Text = "Password:"
        '
        'MTB_UserPass
        '
        Me.MTB_UserPass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_UserPass.CustomButton.Image = Nothing
        Me.MTB_UserPass.CustomButton.Location = New System.Drawing.Point(628, 1)
        Me.MTB_UserPass.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_UserPass.CustomButton.Name = ""
        Me.MTB_UserPass.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_UserPass.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_UserPass.CustomButton.TabIndex = 1
        Me.MTB_UserPass.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_UserPass.CustomButton.UseSelectable = True
        Me.MTB_UserPass.CustomButton.Visible = False
        Me.MTB_UserPass.Lines = New String(-1) {}
        Me.MTB_UserPass.Location = New System.Drawing.Point(193, 220)
        Me.MTB_UserPass.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_UserPass.MaxLength = 32767
        Me.MTB_UserPass.Name = "MTB_UserPass"
        Me.MTB_UserPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.MTB_UserPass.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_UserPass.SelectedText = ""
        Me.MTB_UserPass.SelectionLength = 0
        Me.MTB_UserPass.SelectionStart = 0
        Me.MTB_UserPass.ShortcutsEnabled = True
        Me.MTB_UserPass.Size = New System.Drawing.Size(662, 35)
        Me.MTB_UserPass.TabIndex = 24
        Me.MTB_UserPass.UseSelectable = True
        Me.MTB_UserPass.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_UserPass.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'PAN_Setup2
        '
        Me.PAN_Setup2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup2.Controls.Add(Me.MetroLabel12)
        Me.PAN_Setup2.Controls.Add(Me.MetroLabel1)
        Me.PAN_Setup2.Controls.Add(Me.MCB_StorType)
        Me.PAN_Setup2.Controls.Add(Me.MBTN_Cancel2)
        Me.PAN_Setup2.Controls.Add(Me.MetroLabel2)
        Me.PAN_Setup2.Controls.Add(Me.MBTN_Next2)
        Me.PAN_Setup2.Controls.Add(Me.MetroLabel3)
        Me.PAN_Setup2.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup2.Name = "PAN_Setup2"
        Me.PAN_Setup2.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup2.TabIndex = 30
        '
        'MetroLabel12
        '
        Me.MetroLabel12.AutoSize = True
        Me.MetroLabel12.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel12.Location = New System.Drawing.Point(41, 223)
        Me.MetroLabel12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel12.Name = "MetroLabel12"
        Me.MetroLabel12.Size = New System.Drawing.Size(577, 75)
        Me.MetroLabel12.TabIndex = 34
        Me.MetroLabel12.Text = resources.GetString("MetroLabel12.Text")
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel1.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel1.Location = New System.Drawing.Point(41, 128)
        Me.MetroLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(111, 15)
        Me.MetroLabel1.TabIndex = 33
        Me.MetroLabel1.Text = "Select Storage Type:"
        '
        'MCB_StorType
        '
        Me.MCB_StorType.FormattingEnabled = True
        Me.MCB_StorType.ItemHeight = 23
        Me.MCB_StorType.Items.AddRange(New Object() {"Local", "DB"})
        Me.MCB_StorType.Location = New System.Drawing.Point(41, 158)
        Me.MCB_StorType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MCB_StorType.Name = "MCB_StorType"
        Me.MCB_StorType.Size = New System.Drawing.Size(663, 29)
        Me.MCB_StorType.TabIndex = 30
        Me.MCB_StorType.UseSelectable = True
        '
        'MBTN_Cancel2
        '
        Me.MBTN_Cancel2.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel2.Name = "MBTN_Cancel2"
        Me.MBTN_Cancel2.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel2.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel2.TabIndex = 29
        Me.MBTN_Cancel2.Text = "CANCEL"
        Me.MBTN_Cancel2.UseSelectable = True
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel2.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel2.Location = New System.Drawing.Point(39, 65)
        Me.MetroLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(406, 30)
        Me.MetroLabel2.TabIndex = 27
        Me.MetroLabel2.Text = "In this step, you will choose where the application should store its data. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please follow the instructions" &
    " below to configure your data storage settings."
        '
        'MBTN_Next2
        '
        Me.MBTN_Next2.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next2.Name = "MBTN_Next2"
        Me.MBTN_Next2.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next2.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next2.TabIndex = 24
        Me.MBTN_Next2.Text = "NEXT"
        Me.MBTN_Next2.UseSelectable = True
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel3.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(149, 19)
        Me.MetroLabel3.TabIndex = 26
        Me.MetroLabel3.Text = "2. Data storage setting"
        '
        'PAN_Setup3Local
        '
        Me.PAN_Setup3Local.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup3Local.Controls.Add(Me.MBTN_TestLOC)
        Me.PAN_Setup3Local.Controls.Add(Me.MBTN_Cancel3Local)
        Me.PAN_Setup3Local.Controls.Add(Me.MetroLabel13)
        Me.PAN_Setup3Local.Controls.Add(Me.MBTN_Next3Local)
        Me.PAN_Setup3Local.Controls.Add(Me.MetroLabel14)
        Me.PAN_Setup3Local.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup3Local.Name = "PAN_Setup3Local"
        Me.PAN_Setup3Local.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup3Local.TabIndex = 35
        '
        'MBTN_TestLOC
        '
        Me.MBTN_TestLOC.Location = New System.Drawing.Point(38, 142)
        Me.MBTN_TestLOC.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_TestLOC.Name = "MBTN_TestLOC"
        Me.MBTN_TestLOC.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_TestLOC.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_TestLOC.TabIndex = 35
        Me.MBTN_TestLOC.Text = "TEST STORAGE"
        Me.MBTN_TestLOC.UseSelectable = True
        '
        'MBTN_Cancel3Local
        '
        Me.MBTN_Cancel3Local.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel3Local.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel3Local.Name = "MBTN_Cancel3Local"
        Me.MBTN_Cancel3Local.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel3Local.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel3Local.TabIndex = 29
        Me.MBTN_Cancel3Local.Text = "CANCEL"
        Me.MBTN_Cancel3Local.UseSelectable = True
        '
        'MetroLabel13
        '
        Me.MetroLabel13.AutoSize = True
        Me.MetroLabel13.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel13.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel13.Location = New System.Drawing.Point(39, 65)
        Me.MetroLabel13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel13.Name = "MetroLabel13"
        Me.MetroLabel13.Size = New System.Drawing.Size(577, 30)
        Me.MetroLabel13.TabIndex = 27
        Me.MetroLabel13.Text = resources.GetString("MetroLabel13.Text")
        '
        'MBTN_Next3Local
        '
        Me.MBTN_Next3Local.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next3Local.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next3Local.Name = "MBTN_Next3Local"
        Me.MBTN_Next3Local.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next3Local.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next3Local.TabIndex = 24
        Me.MBTN_Next3Local.Text = "NEXT"
        Me.MBTN_Next3Local.UseSelectable = True
        '
        'MetroLabel14
        '
        Me.MetroLabel14.AutoSize = True
        Me.MetroLabel14.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel14.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel14.Name = "MetroLabel14"
        Me.MetroLabel14.Size = New System.Drawing.Size(222, 19)
        Me.MetroLabel14.TabIndex = 26
        Me.MetroLabel14.Text = "3. Test Local Storage Configuration"
        '
        'PAN_Setup3DB
        '
        Me.PAN_Setup3DB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup3DB.Controls.Add(Me.MBTN_TestDB)
        Me.PAN_Setup3DB.Controls.Add(Me.MetroLabel10)
        Me.PAN_Setup3DB.Controls.Add(Me.MTB_ConnString)
        Me.PAN_Setup3DB.Controls.Add(Me.MCB_DBtype)
        Me.PAN_Setup3DB.Controls.Add(Me.MetroLabel15)
        Me.PAN_Setup3DB.Controls.Add(Me.MetroLabel16)
        Me.PAN_Setup3DB.Controls.Add(Me.MBTN_Cancel3DB)
        Me.PAN_Setup3DB.Controls.Add(Me.MetroLabel17)
        Me.PAN_Setup3DB.Controls.Add(Me.MBTN_Next3DB)
        Me.PAN_Setup3DB.Controls.Add(Me.MetroLabel18)
        Me.PAN_Setup3DB.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup3DB.Name = "PAN_Setup3DB"
        Me.PAN_Setup3DB.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup3DB.TabIndex = 35
        '
        'MBTN_TestDB
        '
        Me.MBTN_TestDB.Location = New System.Drawing.Point(38, 310)
        Me.MBTN_TestDB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_TestDB.Name = "MBTN_TestDB"
        Me.MBTN_TestDB.Size = New System.Drawing.Size(666, 40)
        Me.MBTN_TestDB.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_TestDB.TabIndex = 36
        Me.MBTN_TestDB.Text = "TEST DB CONNECTION"
        Me.MBTN_TestDB.UseSelectable = True
        '
        'MetroLabel10
        '
        Me.MetroLabel10.AutoSize = True
        Me.MetroLabel10.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel10.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel10.Location = New System.Drawing.Point(41, 191)
        Me.MetroLabel10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel10.Name = "MetroLabel10"
        Me.MetroLabel10.Size = New System.Drawing.Size(102, 15)
        Me.MetroLabel10.TabIndex = 37
        Me.MetroLabel10.Text = "Connection string"
        '
        'MTB_ConnString
        '
        Me.MTB_ConnString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_ConnString.CustomButton.Image = Nothing
        Me.MTB_ConnString.CustomButton.Location = New System.Drawing.Point(629, 1)
        Me.MTB_ConnString.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ConnString.CustomButton.Name = ""
        Me.MTB_ConnString.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_ConnString.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_ConnString.CustomButton.TabIndex = 1
        Me.MTB_ConnString.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_ConnString.CustomButton.UseSelectable = True
        Me.MTB_ConnString.CustomButton.Visible = False
        Me.MTB_ConnString.Lines = New String(-1) {}
        Me.MTB_ConnString.Location = New System.Drawing.Point(41, 222)
        Me.MTB_ConnString.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_ConnString.MaxLength = 32767
        Me.MTB_ConnString.Name = "MTB_ConnString"
        Me.MTB_ConnString.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_ConnString.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_ConnString.SelectedText = ""
        Me.MTB_ConnString.SelectionLength = 0
        Me.MTB_ConnString.SelectionStart = 0
        Me.MTB_ConnString.ShortcutsEnabled = True
        Me.MTB_ConnString.Size = New System.Drawing.Size(663, 35)
        Me.MTB_ConnString.TabIndex = 36
        Me.MTB_ConnString.UseSelectable = True
        Me.MTB_ConnString.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_ConnString.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MCB_DBtype
        '
        Me.MCB_DBtype.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MCB_DBtype.FormattingEnabled = True
        Me.MCB_DBtype.ItemHeight = 23
        Me.MCB_DBtype.Items.AddRange(New Object() {"MSSQL", "MySQL", "ORACLE"})
        Me.MCB_DBtype.Location = New System.Drawing.Point(41, 139)
        Me.MCB_DBtype.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MCB_DBtype.Name = "MCB_DBtype"
        Me.MCB_DBtype.Size = New System.Drawing.Size(663, 29)
        Me.MCB_DBtype.TabIndex = 35
        Me.MCB_DBtype.UseSelectable = True
        '
        'MetroLabel15
        '
        Me.MetroLabel15.AutoSize = True
        Me.MetroLabel15.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel15.Location = New System.Drawing.Point(39, 267)
        Me.MetroLabel15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel15.Name = "MetroLabel15"
        Me.MetroLabel15.Size = New System.Drawing.Size(512, 15)
        Me.MetroLabel15.TabIndex = 34
        Me.MetroLabel15.Text = "Example: Server=localhost;Database=YourDatabaseName;User=YourUsername;Pwd=YourPas" &
    "sword;"
        '
        'MetroLabel16
        '
        Me.MetroLabel16.AutoSize = True
        Me.MetroLabel16.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel16.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel16.Location = New System.Drawing.Point(41, 109)
        Me.MetroLabel16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel16.Name = "MetroLabel16"
        Me.MetroLabel16.Size = New System.Drawing.Size(120, 15)
        Me.MetroLabel16.TabIndex = 33
        Me.MetroLabel16.Text = "Select DB server Type:"
        '
        'MBTN_Cancel3DB
        '
        Me.MBTN_Cancel3DB.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel3DB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel3DB.Name = "MBTN_Cancel3DB"
        Me.MBTN_Cancel3DB.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel3DB.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel3DB.TabIndex = 29
        Me.MBTN_Cancel3DB.Text = "CANCEL"
        Me.MBTN_Cancel3DB.UseSelectable = True
        '
        'MetroLabel17
        '
        Me.MetroLabel17.AutoSize = True
        Me.MetroLabel17.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel17.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel17.Location = New System.Drawing.Point(39, 65)
        Me.MetroLabel17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel17.Name = "MetroLabel17"
        Me.MetroLabel17.Size = New System.Drawing.Size(317, 15)
        Me.MetroLabel17.TabIndex = 27
        Me.MetroLabel17.Text = "In this step, you will set and test your database connection."
        '
        'MBTN_Next3DB
        '
        Me.MBTN_Next3DB.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next3DB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next3DB.Name = "MBTN_Next3DB"
        Me.MBTN_Next3DB.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next3DB.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next3DB.TabIndex = 24
        Me.MBTN_Next3DB.Text = "NEXT"
        Me.MBTN_Next3DB.UseSelectable = True
        '
        'MetroLabel18
        '
        Me.MetroLabel18.AutoSize = True
        Me.MetroLabel18.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel18.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel18.Name = "MetroLabel18"
        Me.MetroLabel18.Size = New System.Drawing.Size(190, 19)
        Me.MetroLabel18.TabIndex = 26
        Me.MetroLabel18.Text = "3. Test Database (DB) Storage"
        '
        'PAN_SetupWellcome
        '
        Me.PAN_SetupWellcome.Controls.Add(Me.MBTN_CancelWellcome)
        Me.PAN_SetupWellcome.Controls.Add(Me.MetroLabel21)
        Me.PAN_SetupWellcome.Controls.Add(Me.MBTN_NextWellcome)
        Me.PAN_SetupWellcome.Controls.Add(Me.MetroLabel22)
        Me.PAN_SetupWellcome.Location = New System.Drawing.Point(32, 150)
        Me.PAN_SetupWellcome.Name = "PAN_SetupWellcome"
        Me.PAN_SetupWellcome.Size = New System.Drawing.Size(925, 500)
        Me.PAN_SetupWellcome.TabIndex = 38
        '
        'MBTN_CancelWellcome
        '
        Me.MBTN_CancelWellcome.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_CancelWellcome.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_CancelWellcome.Name = "MBTN_CancelWellcome"
        Me.MBTN_CancelWellcome.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_CancelWellcome.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_CancelWellcome.TabIndex = 29
        Me.MBTN_CancelWellcome.Text = "CANCEL"
        Me.MBTN_CancelWellcome.UseSelectable = True
        '
        'MetroLabel21
        '
        Me.MetroLabel21.AutoSize = True
        Me.MetroLabel21.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel21.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel21.Location = New System.Drawing.Point(38, 99)
        Me.MetroLabel21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel21.Name = "MetroLabel21"
        Me.MetroLabel21.Size = New System.Drawing.Size(578, 45)
        Me.MetroLabel21.TabIndex = 27
        Me.MetroLabel21.Text = resources.GetString("MetroLabel21.Text")
        '
        'MBTN_NextWellcome
        '
        Me.MBTN_NextWellcome.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_NextWellcome.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_NextWellcome.Name = "MBTN_NextWellcome"
        Me.MBTN_NextWellcome.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_NextWellcome.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_NextWellcome.TabIndex = 24
        Me.MBTN_NextWellcome.Text = "NEXT"
        Me.MBTN_NextWellcome.UseSelectable = True
        '
        'MetroLabel22
        '
        Me.MetroLabel22.AutoSize = True
        Me.MetroLabel22.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MetroLabel22.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel22.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel22.Name = "MetroLabel22"
        Me.MetroLabel22.Size = New System.Drawing.Size(268, 25)
        Me.MetroLabel22.TabIndex = 26
        Me.MetroLabel22.Text = "Wellcome to VeltanixDBU setup"
        '
        'PAN_Setup4
        '
        Me.PAN_Setup4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup4.Controls.Add(Me.MetroLabel11)
        Me.PAN_Setup4.Controls.Add(Me.MetroPanel2)
        Me.PAN_Setup4.Controls.Add(Me.MBTN_Cancel4)
        Me.PAN_Setup4.Controls.Add(Me.MetroLabel23)
        Me.PAN_Setup4.Controls.Add(Me.MBTN_Next4)
        Me.PAN_Setup4.Controls.Add(Me.MetroLabel24)
        Me.PAN_Setup4.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup4.Name = "PAN_Setup4"
        Me.PAN_Setup4.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup4.TabIndex = 38
        '
        'MetroLabel11
        '
        Me.MetroLabel11.AutoSize = True
        Me.MetroLabel11.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel11.Location = New System.Drawing.Point(39, 255)
        Me.MetroLabel11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel11.Name = "MetroLabel11"
        Me.MetroLabel11.Size = New System.Drawing.Size(468, 45)
        Me.MetroLabel11.TabIndex = 35
        Me.MetroLabel11.Text = resources.GetString("MetroLabel11.Text")
        '
        'MetroPanel2
        '
        Me.MetroPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel2.Controls.Add(Me.MBR_CustomMap)
        Me.MetroPanel2.Controls.Add(Me.MRB_DedicatedTbl)
        Me.MetroPanel2.HorizontalScrollbarBarColor = True
        Me.MetroPanel2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.HorizontalScrollbarSize = 15
        Me.MetroPanel2.Location = New System.Drawing.Point(39, 97)
        Me.MetroPanel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel2.Name = "MetroPanel2"
        Me.MetroPanel2.Size = New System.Drawing.Size(833, 127)
        Me.MetroPanel2.TabIndex = 30
        Me.MetroPanel2.VerticalScrollbarBarColor = True
        Me.MetroPanel2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.VerticalScrollbarSize = 15
        '
        'MBR_CustomMap
        '
        Me.MBR_CustomMap.AutoSize = True
        Me.MBR_CustomMap.Enabled = False
        Me.MBR_CustomMap.Location = New System.Drawing.Point(29, 69)
        Me.MBR_CustomMap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBR_CustomMap.Name = "MBR_CustomMap"
        Me.MBR_CustomMap.Size = New System.Drawing.Size(116, 15)
        Me.MBR_CustomMap.TabIndex = 12
        Me.MBR_CustomMap.Text = "Custom mapping"
        Me.MBR_CustomMap.UseSelectable = True
        '
        'MRB_DedicatedTbl
        '
        Me.MRB_DedicatedTbl.AutoSize = True
        Me.MRB_DedicatedTbl.Checked = True
        Me.MRB_DedicatedTbl.Enabled = False
        Me.MRB_DedicatedTbl.Location = New System.Drawing.Point(29, 35)
        Me.MRB_DedicatedTbl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MRB_DedicatedTbl.Name = "MRB_DedicatedTbl"
        Me.MRB_DedicatedTbl.Size = New System.Drawing.Size(105, 15)
        Me.MRB_DedicatedTbl.TabIndex = 11
        Me.MRB_DedicatedTbl.TabStop = True
        Me.MRB_DedicatedTbl.Text = "Dedicated table"
        Me.MRB_DedicatedTbl.UseSelectable = True
        '
        'MBTN_Cancel4
        '
        Me.MBTN_Cancel4.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel4.Name = "MBTN_Cancel4"
        Me.MBTN_Cancel4.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel4.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel4.TabIndex = 29
        Me.MBTN_Cancel4.Text = "CANCEL"
        Me.MBTN_Cancel4.UseSelectable = True
        '
        'MetroLabel23
        '
        Me.MetroLabel23.AutoSize = True
        Me.MetroLabel23.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel23.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel23.Location = New System.Drawing.Point(39, 65)
        Me.MetroLabel23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel23.Name = "MetroLabel23"
        Me.MetroLabel23.Size = New System.Drawing.Size(322, 15)
        Me.MetroLabel23.TabIndex = 27
        Me.MetroLabel23.Text = "In this step, you can (optional) select custom data maping.  "
        '
        'MBTN_Next4
        '
        Me.MBTN_Next4.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next4.Name = "MBTN_Next4"
        Me.MBTN_Next4.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next4.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next4.TabIndex = 24
        Me.MBTN_Next4.Text = "NEXT"
        Me.MBTN_Next4.UseSelectable = True
        '
        'MetroLabel24
        '
        Me.MetroLabel24.AutoSize = True
        Me.MetroLabel24.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel24.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel24.Name = "MetroLabel24"
        Me.MetroLabel24.Size = New System.Drawing.Size(165, 19)
        Me.MetroLabel24.TabIndex = 26
        Me.MetroLabel24.Text = "4. Select datatable format"
        '
        'PAN_Setup5
        '
        Me.PAN_Setup5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup5.Controls.Add(Me.MTB_APIKey)
        Me.PAN_Setup5.Controls.Add(Me.MetroLabel19)
        Me.PAN_Setup5.Controls.Add(Me.MBTN_Cancel5)
        Me.PAN_Setup5.Controls.Add(Me.MetroLabel30)
        Me.PAN_Setup5.Controls.Add(Me.MBTN_Next5)
        Me.PAN_Setup5.Controls.Add(Me.MetroLabel31)
        Me.PAN_Setup5.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup5.Name = "PAN_Setup5"
        Me.PAN_Setup5.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup5.TabIndex = 39
        '
        'MTB_APIKey
        '
        Me.MTB_APIKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.MTB_APIKey.CustomButton.Image = Nothing
        Me.MTB_APIKey.CustomButton.Location = New System.Drawing.Point(628, 1)
        Me.MTB_APIKey.CustomButton.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_APIKey.CustomButton.Name = ""
        Me.MTB_APIKey.CustomButton.Size = New System.Drawing.Size(33, 33)
        Me.MTB_APIKey.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_APIKey.CustomButton.TabIndex = 1
        Me.MTB_APIKey.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_APIKey.CustomButton.UseSelectable = True
        Me.MTB_APIKey.CustomButton.Visible = False
        Me.MTB_APIKey.Lines = New String(-1) {}
        Me.MTB_APIKey.Location = New System.Drawing.Point(193, 133)
        Me.MTB_APIKey.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_APIKey.MaxLength = 32767
        Me.MTB_APIKey.Name = "MTB_APIKey"
        Me.MTB_APIKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_APIKey.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_APIKey.SelectedText = ""
        Me.MTB_APIKey.SelectionLength = 0
        Me.MTB_APIKey.SelectionStart = 0
        Me.MTB_APIKey.ShortcutsEnabled = True
        Me.MTB_APIKey.Size = New System.Drawing.Size(662, 35)
        Me.MTB_APIKey.TabIndex = 36
        Me.MTB_APIKey.UseSelectable = True
        Me.MTB_APIKey.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_APIKey.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MetroLabel19
        '
        Me.MetroLabel19.AutoSize = True
        Me.MetroLabel19.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel19.Location = New System.Drawing.Point(39, 133)
        Me.MetroLabel19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel19.Name = "MetroLabel19"
        Me.MetroLabel19.Size = New System.Drawing.Size(58, 19)
        Me.MetroLabel19.TabIndex = 37
        Me.MetroLabel19.Text = "API key:"
        '
        'MBTN_Cancel5
        '
        Me.MBTN_Cancel5.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel5.Name = "MBTN_Cancel5"
        Me.MBTN_Cancel5.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel5.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel5.TabIndex = 29
        Me.MBTN_Cancel5.Text = "CANCEL"
        Me.MBTN_Cancel5.UseSelectable = True
        '
        'MetroLabel30
        '
        Me.MetroLabel30.AutoSize = True
        Me.MetroLabel30.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel30.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel30.Location = New System.Drawing.Point(39, 65)
        Me.MetroLabel30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel30.Name = "MetroLabel30"
        Me.MetroLabel30.Size = New System.Drawing.Size(283, 15)
        Me.MetroLabel30.TabIndex = 27
        Me.MetroLabel30.Text = "Pleace enter API key that you recived from Veltanix."
        '
        'MBTN_Next5
        '
        Me.MBTN_Next5.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next5.Name = "MBTN_Next5"
        Me.MBTN_Next5.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next5.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next5.TabIndex = 24
        Me.MBTN_Next5.Text = "NEXT"
        Me.MBTN_Next5.UseSelectable = True
        '
        'MetroLabel31
        '
        Me.MetroLabel31.AutoSize = True
        Me.MetroLabel31.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel31.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel31.Name = "MetroLabel31"
        Me.MetroLabel31.Size = New System.Drawing.Size(163, 19)
        Me.MetroLabel31.TabIndex = 26
        Me.MetroLabel31.Text = "5. Enter Veltanix API key"
        '
        'PAN_Setup6
        '
        Me.PAN_Setup6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup6.Controls.Add(Me.MetroLabel39)
        Me.PAN_Setup6.Controls.Add(Me.MetroLabel32)
        Me.PAN_Setup6.Controls.Add(Me.MCB_dayWeek)
        Me.PAN_Setup6.Controls.Add(Me.MetroLabel33)
        Me.PAN_Setup6.Controls.Add(Me.MetroLabel34)
        Me.PAN_Setup6.Controls.Add(Me.MCB_ImpCmd)
        Me.PAN_Setup6.Controls.Add(Me.MCHB_DBUpdater)
        Me.PAN_Setup6.Controls.Add(Me.MCB_UpdFrq)
        Me.PAN_Setup6.Controls.Add(Me.MetroLabel35)
        Me.PAN_Setup6.Controls.Add(Me.MCB_UpdCmd)
        Me.PAN_Setup6.Controls.Add(Me.MBTN_Cancel6)
        Me.PAN_Setup6.Controls.Add(Me.MBTN_Next6)
        Me.PAN_Setup6.Controls.Add(Me.MetroLabel27)
        Me.PAN_Setup6.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup6.Name = "PAN_Setup6"
        Me.PAN_Setup6.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup6.TabIndex = 40
        '
        'MetroLabel32
        '
        Me.MetroLabel32.AutoSize = True
        Me.MetroLabel32.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel32.Location = New System.Drawing.Point(44, 207)
        Me.MetroLabel32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel32.Name = "MetroLabel32"
        Me.MetroLabel32.Size = New System.Drawing.Size(174, 19)
        Me.MetroLabel32.TabIndex = 39
        Me.MetroLabel32.Text = "Update at day of the week:"
        Me.MetroLabel32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MCB_dayWeek
        '
        Me.MCB_dayWeek.FormattingEnabled = True
        Me.MCB_dayWeek.ItemHeight = 23
        Me.MCB_dayWeek.Items.AddRange(New Object() {"Monday", "Tuesday", "Wednesday", "Thursday", "Friday"})
        Me.MCB_dayWeek.Location = New System.Drawing.Point(328, 207)
        Me.MCB_dayWeek.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MCB_dayWeek.Name = "MCB_dayWeek"
        Me.MCB_dayWeek.Size = New System.Drawing.Size(526, 29)
        Me.MCB_dayWeek.TabIndex = 38
        Me.MCB_dayWeek.UseSelectable = True
        '
        'MetroLabel33
        '
        Me.MetroLabel33.AutoSize = True
        Me.MetroLabel33.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel33.Location = New System.Drawing.Point(44, 305)
        Me.MetroLabel33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel33.Name = "MetroLabel33"
        Me.MetroLabel33.Size = New System.Drawing.Size(87, 19)
        Me.MetroLabel33.TabIndex = 35
        Me.MetroLabel33.Text = "Import rules:"
        Me.MetroLabel33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MetroLabel34
        '
        Me.MetroLabel34.AutoSize = True
        Me.MetroLabel34.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel34.Location = New System.Drawing.Point(44, 158)
        Me.MetroLabel34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel34.Name = "MetroLabel34"
        Me.MetroLabel34.Size = New System.Drawing.Size(121, 19)
        Me.MetroLabel34.TabIndex = 31
        Me.MetroLabel34.Text = "Update frequency:"
        Me.MetroLabel34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MCB_ImpCmd
        '
        Me.MCB_ImpCmd.FormattingEnabled = True
        Me.MCB_ImpCmd.ItemHeight = 23
        Me.MCB_ImpCmd.Items.AddRange(New Object() {"Inform admin", "Import all records", "Import all new"})
        Me.MCB_ImpCmd.Location = New System.Drawing.Point(328, 305)
        Me.MCB_ImpCmd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MCB_ImpCmd.Name = "MCB_ImpCmd"
        Me.MCB_ImpCmd.Size = New System.Drawing.Size(526, 29)
        Me.MCB_ImpCmd.TabIndex = 34
        Me.MCB_ImpCmd.UseSelectable = True
        '
        'MCHB_DBUpdater
        '
        Me.MCHB_DBUpdater.AutoCheck = False
        Me.MCHB_DBUpdater.AutoSize = True
        Me.MCHB_DBUpdater.Checked = True
        Me.MCHB_DBUpdater.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MCHB_DBUpdater.FontSize = MetroFramework.MetroCheckBoxSize.Medium
        Me.MCHB_DBUpdater.Location = New System.Drawing.Point(44, 112)
        Me.MCHB_DBUpdater.Name = "MCHB_DBUpdater"
        Me.MCHB_DBUpdater.Size = New System.Drawing.Size(178, 19)
        Me.MCHB_DBUpdater.TabIndex = 36
        Me.MCHB_DBUpdater.Text = "Automatic data updating"
        Me.MCHB_DBUpdater.UseSelectable = True
        '
        'MCB_UpdFrq
        '
        Me.MCB_UpdFrq.FormattingEnabled = True
        Me.MCB_UpdFrq.ItemHeight = 23
        Me.MCB_UpdFrq.Items.AddRange(New Object() {"Daily", "Weekly"})
        Me.MCB_UpdFrq.Location = New System.Drawing.Point(328, 158)
        Me.MCB_UpdFrq.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MCB_UpdFrq.Name = "MCB_UpdFrq"
        Me.MCB_UpdFrq.Size = New System.Drawing.Size(526, 29)
        Me.MCB_UpdFrq.TabIndex = 30
        Me.MCB_UpdFrq.UseSelectable = True
        '
        'MetroLabel35
        '
        Me.MetroLabel35.AutoSize = True
        Me.MetroLabel35.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel35.Location = New System.Drawing.Point(44, 256)
        Me.MetroLabel35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel35.Name = "MetroLabel35"
        Me.MetroLabel35.Size = New System.Drawing.Size(90, 19)
        Me.MetroLabel35.TabIndex = 33
        Me.MetroLabel35.Text = "Update rules:"
        Me.MetroLabel35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MCB_UpdCmd
        '
        Me.MCB_UpdCmd.FormattingEnabled = True
        Me.MCB_UpdCmd.ItemHeight = 23
        Me.MCB_UpdCmd.Items.AddRange(New Object() {"Inform admin", "Update all records", "Update all new"})
        Me.MCB_UpdCmd.Location = New System.Drawing.Point(328, 256)
        Me.MCB_UpdCmd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MCB_UpdCmd.Name = "MCB_UpdCmd"
        Me.MCB_UpdCmd.Size = New System.Drawing.Size(526, 29)
        Me.MCB_UpdCmd.TabIndex = 32
        Me.MCB_UpdCmd.UseSelectable = True
        '
        'MBTN_Cancel6
        '
        Me.MBTN_Cancel6.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel6.Name = "MBTN_Cancel6"
        Me.MBTN_Cancel6.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel6.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel6.TabIndex = 29
        Me.MBTN_Cancel6.Text = "CANCEL"
        Me.MBTN_Cancel6.UseSelectable = True
        '
        'MBTN_Next6
        '
        Me.MBTN_Next6.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next6.Name = "MBTN_Next6"
        Me.MBTN_Next6.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next6.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next6.TabIndex = 24
        Me.MBTN_Next6.Text = "NEXT"
        Me.MBTN_Next6.UseSelectable = True
        '
        'MetroLabel27
        '
        Me.MetroLabel27.AutoSize = True
        Me.MetroLabel27.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel27.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel27.Name = "MetroLabel27"
        Me.MetroLabel27.Size = New System.Drawing.Size(139, 19)
        Me.MetroLabel27.TabIndex = 26
        Me.MetroLabel27.Text = "6. Automatic updater"
        '
        'PAN_Setup7
        '
        Me.PAN_Setup7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup7.Controls.Add(Me.MCBReportFile)
        Me.PAN_Setup7.Controls.Add(Me.MBTN_TestSend)
        Me.PAN_Setup7.Controls.Add(Me.MetroLabel36)
        Me.PAN_Setup7.Controls.Add(Me.MBTN_Cancel7)
        Me.PAN_Setup7.Controls.Add(Me.MTB_EmailAddr)
        Me.PAN_Setup7.Controls.Add(Me.MBTN_Next7)
        Me.PAN_Setup7.Controls.Add(Me.MetroLabel29)
        Me.PAN_Setup7.Controls.Add(Me.MCB_EmailReporting)
        Me.PAN_Setup7.Controls.Add(Me.MetroLabel37)
        Me.PAN_Setup7.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup7.Name = "PAN_Setup7"
        Me.PAN_Setup7.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup7.TabIndex = 41
        '
        'MCBReportFile
        '
        '
        '
        '
        Me.MCBReportFile.CustomButton.Image = Nothing
        Me.MCBReportFile.CustomButton.Location = New System.Drawing.Point(489, 2)
        Me.MCBReportFile.CustomButton.Name = ""
        Me.MCBReportFile.CustomButton.Size = New System.Drawing.Size(35, 35)
        Me.MCBReportFile.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MCBReportFile.CustomButton.TabIndex = 1
        Me.MCBReportFile.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MCBReportFile.CustomButton.UseSelectable = True
        Me.MCBReportFile.FontSize = MetroFramework.MetroTextBoxSize.Medium
        Me.MCBReportFile.Lines = New String() {"C:\Users\Public\Documents\VeltanixDBUreport.txt"}
        Me.MCBReportFile.Location = New System.Drawing.Point(328, 182)
        Me.MCBReportFile.MaxLength = 32767
        Me.MCBReportFile.Name = "MCBReportFile"
        Me.MCBReportFile.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MCBReportFile.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MCBReportFile.SelectedText = ""
        Me.MCBReportFile.SelectionLength = 0
        Me.MCBReportFile.SelectionStart = 0
        Me.MCBReportFile.ShortcutsEnabled = True
        Me.MCBReportFile.Size = New System.Drawing.Size(527, 40)
        Me.MCBReportFile.TabIndex = 44
        Me.MCBReportFile.Text = "C:\Users\Public\Documents\VeltanixDBUreport.txt"
        Me.MCBReportFile.UseSelectable = True
        Me.MCBReportFile.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MCBReportFile.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MBTN_TestSend
        '
        Me.MBTN_TestSend.Location = New System.Drawing.Point(721, 119)
        Me.MBTN_TestSend.Name = "MBTN_TestSend"
        Me.MBTN_TestSend.Size = New System.Drawing.Size(134, 40)
        Me.MBTN_TestSend.TabIndex = 42
        Me.MBTN_TestSend.Text = "EMAIL SETUP"
        Me.MBTN_TestSend.UseSelectable = True
        '
        'MetroLabel36
        '
        Me.MetroLabel36.AutoSize = True
        Me.MetroLabel36.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel36.Location = New System.Drawing.Point(61, 193)
        Me.MetroLabel36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel36.Name = "MetroLabel36"
        Me.MetroLabel36.Size = New System.Drawing.Size(140, 19)
        Me.MetroLabel36.TabIndex = 47
        Me.MetroLabel36.Text = "Temporary report file:"
        Me.MetroLabel36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MBTN_Cancel7
        '
        Me.MBTN_Cancel7.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel7.Name = "MBTN_Cancel7"
        Me.MBTN_Cancel7.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel7.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel7.TabIndex = 29
        Me.MBTN_Cancel7.Text = "CANCEL"
        Me.MBTN_Cancel7.UseSelectable = True
        '
        'MTB_EmailAddr
        '
        '
        '
        '
        Me.MTB_EmailAddr.CustomButton.Image = Nothing
        Me.MTB_EmailAddr.CustomButton.Location = New System.Drawing.Point(337, 2)
        Me.MTB_EmailAddr.CustomButton.Name = ""
        Me.MTB_EmailAddr.CustomButton.Size = New System.Drawing.Size(35, 35)
        Me.MTB_EmailAddr.CustomButton.Style = MetroFramework.MetroColorStyle.Blue
        Me.MTB_EmailAddr.CustomButton.TabIndex = 1
        Me.MTB_EmailAddr.CustomButton.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MTB_EmailAddr.CustomButton.UseSelectable = True
        Me.MTB_EmailAddr.CustomButton.Visible = False
        Me.MTB_EmailAddr.FontSize = MetroFramework.MetroTextBoxSize.Medium
        Me.MTB_EmailAddr.Lines = New String(-1) {}
        Me.MTB_EmailAddr.Location = New System.Drawing.Point(329, 119)
        Me.MTB_EmailAddr.MaxLength = 32767
        Me.MTB_EmailAddr.Name = "MTB_EmailAddr"
        Me.MTB_EmailAddr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.MTB_EmailAddr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.MTB_EmailAddr.SelectedText = ""
        Me.MTB_EmailAddr.SelectionLength = 0
        Me.MTB_EmailAddr.SelectionStart = 0
        Me.MTB_EmailAddr.ShortcutsEnabled = True
        Me.MTB_EmailAddr.Size = New System.Drawing.Size(375, 40)
        Me.MTB_EmailAddr.TabIndex = 45
        Me.MTB_EmailAddr.UseSelectable = True
        Me.MTB_EmailAddr.WaterMarkColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.MTB_EmailAddr.WaterMarkFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        '
        'MBTN_Next7
        '
        Me.MBTN_Next7.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next7.Name = "MBTN_Next7"
        Me.MBTN_Next7.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next7.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next7.TabIndex = 24
        Me.MBTN_Next7.Text = "NEXT"
        Me.MBTN_Next7.UseSelectable = True
        '
        'MetroLabel29
        '
        Me.MetroLabel29.AutoSize = True
        Me.MetroLabel29.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel29.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel29.Name = "MetroLabel29"
        Me.MetroLabel29.Size = New System.Drawing.Size(84, 19)
        Me.MetroLabel29.TabIndex = 26
        Me.MetroLabel29.Text = "7. Reporting"
        '
        'MCB_EmailReporting
        '
        Me.MCB_EmailReporting.AutoSize = True
        Me.MCB_EmailReporting.FontSize = MetroFramework.MetroCheckBoxSize.Medium
        Me.MCB_EmailReporting.Location = New System.Drawing.Point(41, 78)
        Me.MCB_EmailReporting.Name = "MCB_EmailReporting"
        Me.MCB_EmailReporting.Size = New System.Drawing.Size(118, 19)
        Me.MCB_EmailReporting.TabIndex = 46
        Me.MCB_EmailReporting.Text = "Email reporting"
        Me.MCB_EmailReporting.UseSelectable = True
        '
        'MetroLabel37
        '
        Me.MetroLabel37.AutoSize = True
        Me.MetroLabel37.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel37.Location = New System.Drawing.Point(61, 131)
        Me.MetroLabel37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel37.Name = "MetroLabel37"
        Me.MetroLabel37.Size = New System.Drawing.Size(95, 19)
        Me.MetroLabel37.TabIndex = 43
        Me.MetroLabel37.Text = "Report e-mail:"
        Me.MetroLabel37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_Setup8
        '
        Me.PAN_Setup8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup8.Controls.Add(Me.MetroLabel20)
        Me.PAN_Setup8.Controls.Add(Me.MBTN_Cancel8)
        Me.PAN_Setup8.Controls.Add(Me.MBTN_Next8)
        Me.PAN_Setup8.Controls.Add(Me.MetroLabel25)
        Me.PAN_Setup8.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup8.Name = "PAN_Setup8"
        Me.PAN_Setup8.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup8.TabIndex = 48
        '
        'MetroLabel20
        '
        Me.MetroLabel20.AutoSize = True
        Me.MetroLabel20.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel20.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel20.Location = New System.Drawing.Point(41, 69)
        Me.MetroLabel20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel20.Name = "MetroLabel20"
        Me.MetroLabel20.Size = New System.Drawing.Size(146, 15)
        Me.MetroLabel20.TabIndex = 30
        Me.MetroLabel20.Text = "Setup will save all settings."
        '
        'MBTN_Cancel8
        '
        Me.MBTN_Cancel8.Location = New System.Drawing.Point(38, 406)
        Me.MBTN_Cancel8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Cancel8.Name = "MBTN_Cancel8"
        Me.MBTN_Cancel8.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Cancel8.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Cancel8.TabIndex = 29
        Me.MBTN_Cancel8.Text = "CANCEL"
        Me.MBTN_Cancel8.UseSelectable = True
        '
        'MBTN_Next8
        '
        Me.MBTN_Next8.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Next8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Next8.Name = "MBTN_Next8"
        Me.MBTN_Next8.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Next8.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Next8.TabIndex = 24
        Me.MBTN_Next8.Text = "NEXT"
        Me.MBTN_Next8.UseSelectable = True
        '
        'MetroLabel25
        '
        Me.MetroLabel25.AutoSize = True
        Me.MetroLabel25.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel25.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel25.Name = "MetroLabel25"
        Me.MetroLabel25.Size = New System.Drawing.Size(104, 19)
        Me.MetroLabel25.TabIndex = 26
        Me.MetroLabel25.Text = "8. Save settings"
        '
        'PAN_Setup9
        '
        Me.PAN_Setup9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PAN_Setup9.Controls.Add(Me.MetroLabel38)
        Me.PAN_Setup9.Controls.Add(Me.MBTN_ServiceSetup)
        Me.PAN_Setup9.Controls.Add(Me.MetroLabel26)
        Me.PAN_Setup9.Controls.Add(Me.MBTN_Exit)
        Me.PAN_Setup9.Controls.Add(Me.MetroLabel28)
        Me.PAN_Setup9.Location = New System.Drawing.Point(32, 150)
        Me.PAN_Setup9.Name = "PAN_Setup9"
        Me.PAN_Setup9.Size = New System.Drawing.Size(925, 500)
        Me.PAN_Setup9.TabIndex = 49
        '
        'MetroLabel38
        '
        Me.MetroLabel38.AutoSize = True
        Me.MetroLabel38.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel38.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel38.Location = New System.Drawing.Point(39, 240)
        Me.MetroLabel38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel38.Name = "MetroLabel38"
        Me.MetroLabel38.Size = New System.Drawing.Size(465, 15)
        Me.MetroLabel38.TabIndex = 32
        Me.MetroLabel38.Text = "You're now ready to configure and run the Windows service with the settings collec" &
    "ted."
        '
        'MBTN_ServiceSetup
        '
        Me.MBTN_ServiceSetup.Location = New System.Drawing.Point(41, 133)
        Me.MBTN_ServiceSetup.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_ServiceSetup.Name = "MBTN_ServiceSetup"
        Me.MBTN_ServiceSetup.Size = New System.Drawing.Size(465, 48)
        Me.MBTN_ServiceSetup.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_ServiceSetup.TabIndex = 31
        Me.MBTN_ServiceSetup.Text = "SETUP SERVICE"
        Me.MBTN_ServiceSetup.UseSelectable = True
        '
        'MetroLabel26
        '
        Me.MetroLabel26.AutoSize = True
        Me.MetroLabel26.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel26.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel26.Location = New System.Drawing.Point(41, 69)
        Me.MetroLabel26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel26.Name = "MetroLabel26"
        Me.MetroLabel26.Size = New System.Drawing.Size(465, 15)
        Me.MetroLabel26.TabIndex = 30
        Me.MetroLabel26.Text = "You're now ready to configure and run the Windows service with the settings collec" &
    "ted."
        '
        'MBTN_Exit
        '
        Me.MBTN_Exit.Location = New System.Drawing.Point(613, 406)
        Me.MBTN_Exit.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Exit.Name = "MBTN_Exit"
        Me.MBTN_Exit.Size = New System.Drawing.Size(242, 48)
        Me.MBTN_Exit.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_Exit.TabIndex = 24
        Me.MBTN_Exit.Text = "EXIT"
        Me.MBTN_Exit.UseSelectable = True
        '
        'MetroLabel28
        '
        Me.MetroLabel28.AutoSize = True
        Me.MetroLabel28.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel28.Location = New System.Drawing.Point(39, 23)
        Me.MetroLabel28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel28.Name = "MetroLabel28"
        Me.MetroLabel28.Size = New System.Drawing.Size(165, 19)
        Me.MetroLabel28.TabIndex = 26
        Me.MetroLabel28.Text = "9. Windows Service Setup"
        '
        'MetroLabel39
        '
        Me.MetroLabel39.AutoSize = True
        Me.MetroLabel39.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel39.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel39.Location = New System.Drawing.Point(44, 69)
        Me.MetroLabel39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel39.Name = "MetroLabel39"
        Me.MetroLabel39.Size = New System.Drawing.Size(234, 15)
        Me.MetroLabel39.TabIndex = 33
        Me.MetroLabel39.Text = "Set your parameters for automatic updater."
        '
        'InstallREG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(997, 688)
        Me.ControlBox = False
        Me.Controls.Add(Me.PAN_Setup9)
        Me.Controls.Add(Me.PAN_Setup8)
        Me.Controls.Add(Me.PAN_Setup7)
        Me.Controls.Add(Me.PAN_Setup6)
        Me.Controls.Add(Me.PAN_Setup5)
        Me.Controls.Add(Me.PAN_Setup4)
        Me.Controls.Add(Me.PAN_Setup3DB)
        Me.Controls.Add(Me.PAN_Setup3Local)
        Me.Controls.Add(Me.PAN_Setup2)
        Me.Controls.Add(Me.PAN_Setup1)
        Me.Controls.Add(Me.MetroLabel5)
        Me.Controls.Add(Me.PAN_SetupWellcome)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InstallREG"
        Me.Resizable = False
        Me.Text = "VeltanixDBU"
        Me.PAN_Setup1.ResumeLayout(False)
        Me.PAN_Setup1.PerformLayout()
        Me.PAN_Setup2.ResumeLayout(False)
        Me.PAN_Setup2.PerformLayout()
        Me.PAN_Setup3Local.ResumeLayout(False)
        Me.PAN_Setup3Local.PerformLayout()
        Me.PAN_Setup3DB.ResumeLayout(False)
        Me.PAN_Setup3DB.PerformLayout()
        Me.PAN_SetupWellcome.ResumeLayout(False)
        Me.PAN_SetupWellcome.PerformLayout()
        Me.PAN_Setup4.ResumeLayout(False)
        Me.PAN_Setup4.PerformLayout()
        Me.MetroPanel2.ResumeLayout(False)
        Me.MetroPanel2.PerformLayout()
        Me.PAN_Setup5.ResumeLayout(False)
        Me.PAN_Setup5.PerformLayout()
        Me.PAN_Setup6.ResumeLayout(False)
        Me.PAN_Setup6.PerformLayout()
        Me.PAN_Setup7.ResumeLayout(False)
        Me.PAN_Setup7.PerformLayout()
        Me.PAN_Setup8.ResumeLayout(False)
        Me.PAN_Setup8.PerformLayout()
        Me.PAN_Setup9.ResumeLayout(False)
        Me.PAN_Setup9.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MTB_DomainUser As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel7 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel5 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Next1 As MetroFramework.Controls.MetroButton
    Friend WithEvents PAN_Setup1 As Panel
    Friend WithEvents MetroLabel4 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_UserPass As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel6 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel8 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel9 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Cancel1 As MetroFramework.Controls.MetroButton
    Friend WithEvents PAN_Setup2 As Panel
    Friend WithEvents MBTN_Cancel2 As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_Next2 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_StorType As MetroFramework.Controls.MetroComboBox
    Friend WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel12 As MetroFramework.Controls.MetroLabel
    Friend WithEvents PAN_Setup3Local As Panel
    Friend WithEvents MBTN_TestLOC As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_Cancel3Local As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel13 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Next3Local As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel14 As MetroFramework.Controls.MetroLabel
    Friend WithEvents PAN_Setup3DB As Panel
    Friend WithEvents MetroLabel15 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel16 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Cancel3DB As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel17 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Next3DB As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel18 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_DBtype As MetroFramework.Controls.MetroComboBox
    Friend WithEvents MetroLabel10 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_ConnString As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MBTN_TestDB As MetroFramework.Controls.MetroButton
    Friend WithEvents PAN_SetupWellcome As Panel
    Friend WithEvents MBTN_CancelWellcome As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel21 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_NextWellcome As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel22 As MetroFramework.Controls.MetroLabel
    Friend WithEvents PAN_Setup4 As Panel
    Friend WithEvents MBTN_Cancel4 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel23 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Next4 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel24 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel11 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel2 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MBR_CustomMap As MetroFramework.Controls.MetroRadioButton
    Friend WithEvents MRB_DedicatedTbl As MetroFramework.Controls.MetroRadioButton
    Friend WithEvents PAN_Setup5 As Panel
    Friend WithEvents MTB_APIKey As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroLabel19 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Cancel5 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel30 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Next5 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel31 As MetroFramework.Controls.MetroLabel
    Friend WithEvents PAN_Setup6 As Panel
    Friend WithEvents MBTN_Cancel6 As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_Next6 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel27 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel32 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_dayWeek As MetroFramework.Controls.MetroComboBox
    Friend WithEvents MetroLabel33 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel34 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_ImpCmd As MetroFramework.Controls.MetroComboBox
    Friend WithEvents MCHB_DBUpdater As MetroFramework.Controls.MetroCheckBox
    Friend WithEvents MCB_UpdFrq As MetroFramework.Controls.MetroComboBox
    Friend WithEvents MetroLabel35 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_UpdCmd As MetroFramework.Controls.MetroComboBox
    Friend WithEvents PAN_Setup7 As Panel
    Friend WithEvents MBTN_Cancel7 As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_Next7 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel29 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel36 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_EmailReporting As MetroFramework.Controls.MetroCheckBox
    Friend WithEvents MetroLabel37 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_TestSend As MetroFramework.Controls.MetroButton
    Friend WithEvents MCBReportFile As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MTB_EmailAddr As MetroFramework.Controls.MetroTextBox
    Friend WithEvents PAN_Setup8 As Panel
    Friend WithEvents MBTN_Cancel8 As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_Next8 As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel25 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel20 As MetroFramework.Controls.MetroLabel
    Friend WithEvents PAN_Setup9 As Panel
    Friend WithEvents MetroLabel26 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Exit As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel28 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_ServiceSetup As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel38 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel39 As MetroFramework.Controls.MetroLabel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Main
    Inherits MetroFramework.Forms.MetroForm


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MBTN_UpdateData = New MetroFramework.Controls.MetroButton()
        Me.RTB_MainLog = New System.Windows.Forms.RichTextBox()
        Me.DGV_MainTBL = New System.Windows.Forms.DataGridView()
        Me.MBTN_Exit = New MetroFramework.Controls.MetroButton()
        Me.MBTN_ImportAll = New MetroFramework.Controls.MetroButton()
        Me.MBTN_UpdateAll = New MetroFramework.Controls.MetroButton()
        Me.MetroPanel1 = New MetroFramework.Controls.MetroPanel()
        Me.MetroPanel4 = New MetroFramework.Controls.MetroPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_GetAll = New MetroFramework.Controls.MetroButton()
        Me.MetroPanel3 = New MetroFramework.Controls.MetroPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MetroLabel4 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel2 = New MetroFramework.Controls.MetroPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_GetDBData = New MetroFramework.Controls.MetroButton()
        Me.MTB_Settings = New MetroFramework.Controls.MetroButton()
        Me.Version = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.MCB_Done = New MetroFramework.Controls.MetroCheckBox()
        Me.MCB_Update = New MetroFramework.Controls.MetroCheckBox()
        Me.MCB_Import = New MetroFramework.Controls.MetroCheckBox()
        CType(Me.DGV_MainTBL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MetroPanel1.SuspendLayout()
        Me.MetroPanel4.SuspendLayout()
        Me.MetroPanel3.SuspendLayout()
        Me.MetroPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MBTN_UpdateData
        '
        Me.MBTN_UpdateData.Location = New System.Drawing.Point(34, 158)
        Me.MBTN_UpdateData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_UpdateData.Name = "MBTN_UpdateData"
        Me.MBTN_UpdateData.Size = New System.Drawing.Size(216, 75)
        Me.MBTN_UpdateData.Style = MetroFramework.MetroColorStyle.Green
        Me.MBTN_UpdateData.TabIndex = 0
        Me.MBTN_UpdateData.Text = "Refresh data"
        Me.MBTN_UpdateData.UseSelectable = True
        '
        'RTB_MainLog
        '
        Me.RTB_MainLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RTB_MainLog.Location = New System.Drawing.Point(279, 1303)
        Me.RTB_MainLog.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RTB_MainLog.Name = "RTB_MainLog"
        Me.RTB_MainLog.Size = New System.Drawing.Size(1166, 201)
        Me.RTB_MainLog.TabIndex = 1
        Me.RTB_MainLog.Text = ""
        '
        'DGV_MainTBL
        '
        Me.DGV_MainTBL.AllowUserToAddRows = False
        Me.DGV_MainTBL.AllowUserToDeleteRows = False
        Me.DGV_MainTBL.AllowUserToResizeRows = False
        Me.DGV_MainTBL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_MainTBL.BackgroundColor = System.Drawing.SystemColors.HighlightText
        Me.DGV_MainTBL.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = Nothing
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_MainTBL.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_MainTBL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.MenuHighlight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(254, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_MainTBL.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_MainTBL.GridColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_MainTBL.Location = New System.Drawing.Point(279, 158)
        Me.DGV_MainTBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DGV_MainTBL.MultiSelect = False
        Me.DGV_MainTBL.Name = "DGV_MainTBL"
        Me.DGV_MainTBL.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(254, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_MainTBL.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_MainTBL.RowHeadersVisible = False
        Me.DGV_MainTBL.RowHeadersWidth = 62
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DGV_MainTBL.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_MainTBL.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV_MainTBL.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.LightSkyBlue
        Me.DGV_MainTBL.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_MainTBL.RowTemplate.Height = 25
        Me.DGV_MainTBL.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_MainTBL.Size = New System.Drawing.Size(1168, 1091)
        Me.DGV_MainTBL.TabIndex = 2
        '
        'MBTN_Exit
        '
        Me.MBTN_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MBTN_Exit.FontSize = MetroFramework.MetroButtonSize.Medium
        Me.MBTN_Exit.FontWeight = MetroFramework.MetroButtonWeight.Regular
        Me.MBTN_Exit.Location = New System.Drawing.Point(34, 1431)
        Me.MBTN_Exit.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_Exit.Name = "MBTN_Exit"
        Me.MBTN_Exit.Size = New System.Drawing.Size(216, 75)
        Me.MBTN_Exit.TabIndex = 4
        Me.MBTN_Exit.Text = "Exit"
        Me.MBTN_Exit.UseSelectable = True
        '
        'MBTN_ImportAll
        '
        Me.MBTN_ImportAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MBTN_ImportAll.Enabled = False
        Me.MBTN_ImportAll.FontSize = MetroFramework.MetroButtonSize.Medium
        Me.MBTN_ImportAll.FontWeight = MetroFramework.MetroButtonWeight.Regular
        Me.MBTN_ImportAll.Location = New System.Drawing.Point(16, 52)
        Me.MBTN_ImportAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_ImportAll.Name = "MBTN_ImportAll"
        Me.MBTN_ImportAll.Size = New System.Drawing.Size(224, 58)
        Me.MBTN_ImportAll.TabIndex = 5
        Me.MBTN_ImportAll.Text = "Import"
        Me.MBTN_ImportAll.UseSelectable = True
        '
        'MBTN_UpdateAll
        '
        Me.MBTN_UpdateAll.BackColor = System.Drawing.Color.LightGreen
        Me.MBTN_UpdateAll.Enabled = False
        Me.MBTN_UpdateAll.FontSize = MetroFramework.MetroButtonSize.Medium
        Me.MBTN_UpdateAll.FontWeight = MetroFramework.MetroButtonWeight.Regular
        Me.MBTN_UpdateAll.Location = New System.Drawing.Point(16, 52)
        Me.MBTN_UpdateAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_UpdateAll.Name = "MBTN_UpdateAll"
        Me.MBTN_UpdateAll.Size = New System.Drawing.Size(224, 58)
        Me.MBTN_UpdateAll.TabIndex = 6
        Me.MBTN_UpdateAll.Text = "Update"
        Me.MBTN_UpdateAll.UseSelectable = True
        '
        'MetroPanel1
        '
        Me.MetroPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel1.Controls.Add(Me.MetroPanel4)
        Me.MetroPanel1.Controls.Add(Me.MetroPanel3)
        Me.MetroPanel1.Controls.Add(Me.MetroLabel1)
        Me.MetroPanel1.Controls.Add(Me.MetroPanel2)
        Me.MetroPanel1.HorizontalScrollbarBarColor = True
        Me.MetroPanel1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.HorizontalScrollbarSize = 15
        Me.MetroPanel1.Location = New System.Drawing.Point(1456, 158)
        Me.MetroPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel1.Name = "MetroPanel1"
        Me.MetroPanel1.Size = New System.Drawing.Size(312, 1347)
        Me.MetroPanel1.TabIndex = 7
        Me.MetroPanel1.VerticalScrollbarBarColor = True
        Me.MetroPanel1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.VerticalScrollbarSize = 15
        '
        'MetroPanel4
        '
        Me.MetroPanel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel4.Controls.Add(Me.Label3)
        Me.MetroPanel4.Controls.Add(Me.MetroLabel2)
        Me.MetroPanel4.Controls.Add(Me.MBTN_GetAll)
        Me.MetroPanel4.HorizontalScrollbarBarColor = True
        Me.MetroPanel4.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel4.HorizontalScrollbarSize = 15
        Me.MetroPanel4.Location = New System.Drawing.Point(20, 66)
        Me.MetroPanel4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel4.Name = "MetroPanel4"
        Me.MetroPanel4.Size = New System.Drawing.Size(257, 205)
        Me.MetroPanel4.TabIndex = 15
        Me.MetroPanel4.VerticalScrollbarBarColor = True
        Me.MetroPanel4.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel4.VerticalScrollbarSize = 15
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label3.Location = New System.Drawing.Point(14, 126)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(237, 69)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "This function downloads all " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "records form BriritiaAPI and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "overwri" &
    "te complete local database"
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel2.Location = New System.Drawing.Point(16, 3)
        Me.MetroLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(64, 15)
        Me.MetroLabel2.TabIndex = 8
        Me.MetroLabel2.Text = "Get all data"
        '
        'MBTN_GetAll
        '
        Me.MBTN_GetAll.BackColor = System.Drawing.Color.LightGreen
        Me.MBTN_GetAll.Enabled = False
        Me.MBTN_GetAll.FontSize = MetroFramework.MetroButtonSize.Medium
        Me.MBTN_GetAll.FontWeight = MetroFramework.MetroButtonWeight.Regular
        Me.MBTN_GetAll.Location = New System.Drawing.Point(16, 52)
        Me.MBTN_GetAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_GetAll.Name = "MBTN_GetAll"
        Me.MBTN_GetAll.Size = New System.Drawing.Size(224, 58)
        Me.MBTN_GetAll.TabIndex = 6
        Me.MBTN_GetAll.Text = "Get all"
        Me.MBTN_GetAll.UseSelectable = True
        '
        'MetroPanel3
        '
        Me.MetroPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel3.Controls.Add(Me.Label2)
        Me.MetroPanel3.Controls.Add(Me.MetroLabel4)
        Me.MetroPanel3.Controls.Add(Me.MBTN_UpdateAll)
        Me.MetroPanel3.HorizontalScrollbarBarColor = True
        Me.MetroPanel3.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel3.HorizontalScrollbarSize = 15
        Me.MetroPanel3.Location = New System.Drawing.Point(20, 551)
        Me.MetroPanel3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel3.Name = "MetroPanel3"
        Me.MetroPanel3.Size = New System.Drawing.Size(257, 274)
        Me.MetroPanel3.TabIndex = 10
        Me.MetroPanel3.VerticalScrollbarBarColor = True
        Me.MetroPanel3.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel3.VerticalScrollbarSize = 15
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label2.Location = New System.Drawing.Point(14, 126)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(237, 120)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "This function updates all records " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "form BriritiaAPI for which we" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "have product code a" &
    "nd language" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "combo already in local storage but" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "our up" &
    "date date is older than" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "revision date. "
        '
        'MetroLabel4
        '
        Me.MetroLabel4.AutoSize = True
        Me.MetroLabel4.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel4.Location = New System.Drawing.Point(16, 3)
        Me.MetroLabel4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel4.Name = "MetroLabel4"
        Me.MetroLabel4.Size = New System.Drawing.Size(144, 15)
        Me.MetroLabel4.TabIndex = 8
        Me.MetroLabel4.Text = "Update all exsisting records"
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.Location = New System.Drawing.Point(20, 15)
        Me.MetroLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(38, 19)
        Me.MetroLabel1.TabIndex = 2
        Me.MetroLabel1.Text = "Tools"
        '
        'MetroPanel2
        '
        Me.MetroPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel2.Controls.Add(Me.Label1)
        Me.MetroPanel2.Controls.Add(Me.MBTN_ImportAll)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel3)
        Me.MetroPanel2.HorizontalScrollbarBarColor = True
        Me.MetroPanel2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.HorizontalScrollbarSize = 15
        Me.MetroPanel2.Location = New System.Drawing.Point(20, 295)
        Me.MetroPanel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MetroPanel2.Name = "MetroPanel2"
        Me.MetroPanel2.Size = New System.Drawing.Size(257, 230)
        Me.MetroPanel2.TabIndex = 9
        Me.MetroPanel2.VerticalScrollbarBarColor = True
        Me.MetroPanel2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.VerticalScrollbarSize = 15
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label1.Location = New System.Drawing.Point(14, 125)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(237, 88)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "This function imports all records " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "form BriritiaAPI for which we" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "don't have product " &
    "code and language" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "combo already in local storage."
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel3.Location = New System.Drawing.Point(16, 3)
        Me.MetroLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(120, 15)
        Me.MetroLabel3.TabIndex = 7
        Me.MetroLabel3.Text = "Import all new records"
        '
        'MetroLabel5
        '
        Me.MetroLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroLabel5.AutoSize = True
        Me.MetroLabel5.Location = New System.Drawing.Point(279, 1260)
        Me.MetroLabel5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel5.Name = "MetroLabel5"
        Me.MetroLabel5.Size = New System.Drawing.Size(64, 19)
        Me.MetroLabel5.TabIndex = 9
        Me.MetroLabel5.Text = "Main log:"
        '
        'MBTN_GetDBData
        '
        Me.MBTN_GetDBData.FontSize = MetroFramework.MetroButtonSize.Medium
        Me.MBTN_GetDBData.FontWeight = MetroFramework.MetroButtonWeight.Regular
        Me.MBTN_GetDBData.Location = New System.Drawing.Point(34, 258)
        Me.MBTN_GetDBData.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MBTN_GetDBData.Name = "MBTN_GetDBData"
        Me.MBTN_GetDBData.Size = New System.Drawing.Size(216, 80)
        Me.MBTN_GetDBData.TabIndex = 10
        Me.MBTN_GetDBData.Text = "Local data"
        Me.MBTN_GetDBData.UseSelectable = True
        '
        'MTB_Settings
        '
        Me.MTB_Settings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MTB_Settings.FontSize = MetroFramework.MetroButtonSize.Medium
        Me.MTB_Settings.FontWeight = MetroFramework.MetroButtonWeight.Regular
        Me.MTB_Settings.Location = New System.Drawing.Point(34, 1303)
        Me.MTB_Settings.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MTB_Settings.Name = "MTB_Settings"
        Me.MTB_Settings.Size = New System.Drawing.Size(216, 75)
        Me.MTB_Settings.TabIndex = 11
        Me.MTB_Settings.Text = "Settings"
        Me.MTB_Settings.UseSelectable = True
        '
        'Version
        '
        Me.Version.AutoSize = True
        Me.Version.Location = New System.Drawing.Point(34, 80)
        Me.Version.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(72, 19)
        Me.Version.TabIndex = 12
        Me.Version.Text = "V: {0}.{1:00}"
        '
        'MetroLabel6
        '
        Me.MetroLabel6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroLabel6.AutoSize = True
        Me.MetroLabel6.Location = New System.Drawing.Point(279, 134)
        Me.MetroLabel6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(106, 19)
        Me.MetroLabel6.TabIndex = 13
        Me.MetroLabel6.Text = "Product records:"
        '
        'MCB_Done
        '
        Me.MCB_Done.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MCB_Done.AutoSize = True
        Me.MCB_Done.Checked = True
        Me.MCB_Done.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MCB_Done.Location = New System.Drawing.Point(1191, 134)
        Me.MCB_Done.Name = "MCB_Done"
        Me.MCB_Done.Size = New System.Drawing.Size(78, 15)
        Me.MCB_Done.Style = MetroFramework.MetroColorStyle.Green
        Me.MCB_Done.TabIndex = 14
        Me.MCB_Done.Text = "Up to date"
        Me.MCB_Done.UseSelectable = True
        '
        'MCB_Update
        '
        Me.MCB_Update.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MCB_Update.AutoSize = True
        Me.MCB_Update.Checked = True
        Me.MCB_Update.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MCB_Update.Location = New System.Drawing.Point(1293, 134)
        Me.MCB_Update.Name = "MCB_Update"
        Me.MCB_Update.Size = New System.Drawing.Size(61, 15)
        Me.MCB_Update.Style = MetroFramework.MetroColorStyle.Red
        Me.MCB_Update.TabIndex = 15
        Me.MCB_Update.Text = "Update"
        Me.MCB_Update.UseSelectable = True
        '
        'MCB_Import
        '
        Me.MCB_Import.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MCB_Import.AutoSize = True
        Me.MCB_Import.Checked = True
        Me.MCB_Import.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MCB_Import.Location = New System.Drawing.Point(1380, 134)
        Me.MCB_Import.Name = "MCB_Import"
        Me.MCB_Import.Size = New System.Drawing.Size(59, 15)
        Me.MCB_Import.Style = MetroFramework.MetroColorStyle.Silver
        Me.MCB_Import.TabIndex = 16
        Me.MCB_Import.Text = "Import"
        Me.MCB_Import.UseSelectable = True
        '
        'Main
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1886, 1526)
        Me.Controls.Add(Me.MCB_Import)
        Me.Controls.Add(Me.MCB_Update)
        Me.Controls.Add(Me.MCB_Done)
        Me.Controls.Add(Me.MetroLabel6)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.MetroPanel1)
        Me.Controls.Add(Me.MTB_Settings)
        Me.Controls.Add(Me.MBTN_GetDBData)
        Me.Controls.Add(Me.MetroLabel5)
        Me.Controls.Add(Me.MBTN_Exit)
        Me.Controls.Add(Me.DGV_MainTBL)
        Me.Controls.Add(Me.RTB_MainLog)
        Me.Controls.Add(Me.MBTN_UpdateData)
        Me.Name = "Main"
        Me.Padding = New System.Windows.Forms.Padding(30, 92, 30, 31)
        Me.Text = "Veltanix DBU"
        CType(Me.DGV_MainTBL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MetroPanel1.ResumeLayout(False)
        Me.MetroPanel1.PerformLayout()
        Me.MetroPanel4.ResumeLayout(False)
        Me.MetroPanel4.PerformLayout()
        Me.MetroPanel3.ResumeLayout(False)
        Me.MetroPanel3.PerformLayout()
        Me.MetroPanel2.ResumeLayout(False)
        Me.MetroPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MBTN_UpdateData As MetroFramework.Controls.MetroButton
    Friend WithEvents RTB_MainLog As RichTextBox
    Friend WithEvents DGV_MainTBL As DataGridView
    Friend WithEvents MBTN_Exit As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_ImportAll As MetroFramework.Controls.MetroButton
    Friend WithEvents MBTN_UpdateAll As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroPanel1 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel3 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel4 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel2 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel5 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_GetDBData As MetroFramework.Controls.MetroButton
    Friend WithEvents MTB_Settings As MetroFramework.Controls.MetroButton
    Friend WithEvents Version As MetroFramework.Controls.MetroLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents MetroPanel4 As MetroFramework.Controls.MetroPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_GetAll As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel6 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MCB_Done As MetroFramework.Controls.MetroCheckBox
    Friend WithEvents MCB_Update As MetroFramework.Controls.MetroCheckBox
    Friend WithEvents MCB_Import As MetroFramework.Controls.MetroCheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecInfo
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
        Me.MBTN_Exit = New MetroFramework.Controls.MetroButton()
        Me.MLBL_Title = New MetroFramework.Controls.MetroLabel()
        Me.RTB_Info = New System.Windows.Forms.RichTextBox()
        Me.MLBL_SubTitle = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel1 = New MetroFramework.Controls.MetroPanel()
        Me.MetroPanel3 = New MetroFramework.Controls.MetroPanel()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel7 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_RemRev = New MetroFramework.Controls.MetroLabel()
        Me.MTB_RemVer = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel4 = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_UpdateAll = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel2 = New MetroFramework.Controls.MetroPanel()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.MTB_LocRev = New MetroFramework.Controls.MetroLabel()
        Me.MTB_LocVer = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel1.SuspendLayout()
        Me.MetroPanel3.SuspendLayout()
        Me.MetroPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MBTN_Exit
        '
        Me.MBTN_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MBTN_Exit.Location = New System.Drawing.Point(1023, 651)
        Me.MBTN_Exit.Name = "MBTN_Exit"
        Me.MBTN_Exit.Size = New System.Drawing.Size(172, 49)
        Me.MBTN_Exit.TabIndex = 5
        Me.MBTN_Exit.Text = "Exit"
        Me.MBTN_Exit.UseSelectable = True
        '
        'MLBL_Title
        '
        Me.MLBL_Title.AutoSize = True
        Me.MLBL_Title.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MLBL_Title.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MLBL_Title.Location = New System.Drawing.Point(23, 60)
        Me.MLBL_Title.Name = "MLBL_Title"
        Me.MLBL_Title.Size = New System.Drawing.Size(105, 25)
        Me.MLBL_Title.TabIndex = 6
        Me.MLBL_Title.Text = "View record"
        '
        'RTB_Info
        '
        Me.RTB_Info.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RTB_Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTB_Info.Location = New System.Drawing.Point(23, 114)
        Me.RTB_Info.Name = "RTB_Info"
        Me.RTB_Info.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RTB_Info.Size = New System.Drawing.Size(971, 587)
        Me.RTB_Info.TabIndex = 10
        Me.RTB_Info.Text = ""
        '
        'MLBL_SubTitle
        '
        Me.MLBL_SubTitle.AutoSize = True
        Me.MLBL_SubTitle.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MLBL_SubTitle.Location = New System.Drawing.Point(25, 85)
        Me.MLBL_SubTitle.Name = "MLBL_SubTitle"
        Me.MLBL_SubTitle.Size = New System.Drawing.Size(25, 19)
        Me.MLBL_SubTitle.TabIndex = 11
        Me.MLBL_SubTitle.Text = "XX"
        '
        'MetroPanel1
        '
        Me.MetroPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel1.Controls.Add(Me.MetroPanel3)
        Me.MetroPanel1.Controls.Add(Me.MBTN_UpdateAll)
        Me.MetroPanel1.Controls.Add(Me.MetroLabel1)
        Me.MetroPanel1.Controls.Add(Me.MetroPanel2)
        Me.MetroPanel1.HorizontalScrollbarBarColor = True
        Me.MetroPanel1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.HorizontalScrollbarSize = 10
        Me.MetroPanel1.Location = New System.Drawing.Point(1008, 114)
        Me.MetroPanel1.Name = "MetroPanel1"
        Me.MetroPanel1.Size = New System.Drawing.Size(201, 517)
        Me.MetroPanel1.TabIndex = 12
        Me.MetroPanel1.VerticalScrollbarBarColor = True
        Me.MetroPanel1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.VerticalScrollbarSize = 10
        '
        'MetroPanel3
        '
        Me.MetroPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel3.Controls.Add(Me.MetroLabel6)
        Me.MetroPanel3.Controls.Add(Me.MetroLabel7)
        Me.MetroPanel3.Controls.Add(Me.MTB_RemRev)
        Me.MetroPanel3.Controls.Add(Me.MTB_RemVer)
        Me.MetroPanel3.Controls.Add(Me.MetroLabel4)
        Me.MetroPanel3.HorizontalScrollbarBarColor = True
        Me.MetroPanel3.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel3.HorizontalScrollbarSize = 10
        Me.MetroPanel3.Location = New System.Drawing.Point(14, 154)
        Me.MetroPanel3.Name = "MetroPanel3"
        Me.MetroPanel3.Size = New System.Drawing.Size(172, 92)
        Me.MetroPanel3.TabIndex = 10
        Me.MetroPanel3.VerticalScrollbarBarColor = True
        Me.MetroPanel3.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel3.VerticalScrollbarSize = 10
        '
        'MetroLabel6
        '
        Me.MetroLabel6.AutoSize = True
        Me.MetroLabel6.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel6.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel6.Location = New System.Drawing.Point(7, 49)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(54, 15)
        Me.MetroLabel6.TabIndex = 18
        Me.MetroLabel6.Text = "Revision:"
        '
        'MetroLabel7
        '
        Me.MetroLabel7.AutoSize = True
        Me.MetroLabel7.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel7.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel7.Location = New System.Drawing.Point(7, 26)
        Me.MetroLabel7.Name = "MetroLabel7"
        Me.MetroLabel7.Size = New System.Drawing.Size(43, 15)
        Me.MetroLabel7.TabIndex = 17
        Me.MetroLabel7.Text = "Verion:"
        '
        'MTB_RemRev
        '
        Me.MTB_RemRev.AutoSize = True
        Me.MTB_RemRev.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MTB_RemRev.FontWeight = MetroFramework.MetroLabelWeight.Bold
        Me.MTB_RemRev.Location = New System.Drawing.Point(61, 49)
        Me.MTB_RemRev.Name = "MTB_RemRev"
        Me.MTB_RemRev.Size = New System.Drawing.Size(0, 0)
        Me.MTB_RemRev.TabIndex = 16
        '
        'MTB_RemVer
        '
        Me.MTB_RemVer.AutoSize = True
        Me.MTB_RemVer.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MTB_RemVer.FontWeight = MetroFramework.MetroLabelWeight.Bold
        Me.MTB_RemVer.Location = New System.Drawing.Point(61, 26)
        Me.MTB_RemVer.Name = "MTB_RemVer"
        Me.MTB_RemVer.Size = New System.Drawing.Size(0, 0)
        Me.MTB_RemVer.TabIndex = 15
        '
        'MetroLabel4
        '
        Me.MetroLabel4.AutoSize = True
        Me.MetroLabel4.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel4.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel4.Location = New System.Drawing.Point(7, 2)
        Me.MetroLabel4.Name = "MetroLabel4"
        Me.MetroLabel4.Size = New System.Drawing.Size(89, 15)
        Me.MetroLabel4.TabIndex = 8
        Me.MetroLabel4.Text = "Remote version"
        '
        'MBTN_UpdateAll
        '
        Me.MBTN_UpdateAll.BackColor = System.Drawing.Color.AliceBlue
        Me.MBTN_UpdateAll.Location = New System.Drawing.Point(14, 269)
        Me.MBTN_UpdateAll.Name = "MBTN_UpdateAll"
        Me.MBTN_UpdateAll.Size = New System.Drawing.Size(172, 38)
        Me.MBTN_UpdateAll.TabIndex = 6
        Me.MBTN_UpdateAll.Text = "Import / Update"
        Me.MBTN_UpdateAll.UseSelectable = True
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel1.Location = New System.Drawing.Point(14, 13)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(78, 19)
        Me.MetroLabel1.TabIndex = 2
        Me.MetroLabel1.Text = "Record info"
        '
        'MetroPanel2
        '
        Me.MetroPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MetroPanel2.Controls.Add(Me.MetroLabel2)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel5)
        Me.MetroPanel2.Controls.Add(Me.MTB_LocRev)
        Me.MetroPanel2.Controls.Add(Me.MTB_LocVer)
        Me.MetroPanel2.Controls.Add(Me.MetroLabel3)
        Me.MetroPanel2.HorizontalScrollbarBarColor = True
        Me.MetroPanel2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.HorizontalScrollbarSize = 10
        Me.MetroPanel2.Location = New System.Drawing.Point(14, 46)
        Me.MetroPanel2.Name = "MetroPanel2"
        Me.MetroPanel2.Size = New System.Drawing.Size(172, 92)
        Me.MetroPanel2.TabIndex = 9
        Me.MetroPanel2.VerticalScrollbarBarColor = True
        Me.MetroPanel2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.VerticalScrollbarSize = 10
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel2.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel2.Location = New System.Drawing.Point(7, 49)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(55, 15)
        Me.MetroLabel2.TabIndex = 16
        Me.MetroLabel2.Text = "Updated:"
        '
        'MetroLabel5
        '
        Me.MetroLabel5.AutoSize = True
        Me.MetroLabel5.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel5.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel5.Location = New System.Drawing.Point(7, 26)
        Me.MetroLabel5.Name = "MetroLabel5"
        Me.MetroLabel5.Size = New System.Drawing.Size(43, 15)
        Me.MetroLabel5.TabIndex = 15
        Me.MetroLabel5.Text = "Verion:"
        '
        'MTB_LocRev
        '
        Me.MTB_LocRev.AutoSize = True
        Me.MTB_LocRev.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MTB_LocRev.FontWeight = MetroFramework.MetroLabelWeight.Bold
        Me.MTB_LocRev.Location = New System.Drawing.Point(63, 49)
        Me.MTB_LocRev.Name = "MTB_LocRev"
        Me.MTB_LocRev.Size = New System.Drawing.Size(0, 0)
        Me.MTB_LocRev.TabIndex = 14
        '
        'MTB_LocVer
        '
        Me.MTB_LocVer.AutoSize = True
        Me.MTB_LocVer.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MTB_LocVer.FontWeight = MetroFramework.MetroLabelWeight.Bold
        Me.MTB_LocVer.Location = New System.Drawing.Point(63, 26)
        Me.MTB_LocVer.Name = "MTB_LocVer"
        Me.MTB_LocVer.Size = New System.Drawing.Size(0, 0)
        Me.MTB_LocVer.TabIndex = 13
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MetroLabel3.FontWeight = MetroFramework.MetroLabelWeight.Regular
        Me.MetroLabel3.Location = New System.Drawing.Point(7, 2)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(76, 15)
        Me.MetroLabel3.TabIndex = 7
        Me.MetroLabel3.Text = "Local version"
        '
        'RecInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1231, 723)
        Me.ControlBox = False
        Me.Controls.Add(Me.MetroPanel1)
        Me.Controls.Add(Me.MLBL_SubTitle)
        Me.Controls.Add(Me.RTB_Info)
        Me.Controls.Add(Me.MLBL_Title)
        Me.Controls.Add(Me.MBTN_Exit)
        Me.Name = "RecInfo"
        Me.Text = "Veltanix DBU"
        Me.MetroPanel1.ResumeLayout(False)
        Me.MetroPanel1.PerformLayout()
        Me.MetroPanel3.ResumeLayout(False)
        Me.MetroPanel3.PerformLayout()
        Me.MetroPanel2.ResumeLayout(False)
        Me.MetroPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MBTN_Exit As MetroFramework.Controls.MetroButton
    Friend WithEvents MLBL_Title As MetroFramework.Controls.MetroLabel
    Friend WithEvents RTB_Info As System.Windows.Forms.RichTextBox
    Friend WithEvents MLBL_SubTitle As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel1 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroPanel3 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel4 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_UpdateAll As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroPanel2 As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_RemRev As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_RemVer As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_LocRev As MetroFramework.Controls.MetroLabel
    Friend WithEvents MTB_LocVer As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel5 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel6 As MetroFramework.Controls.MetroLabel
    Friend WithEvents MetroLabel7 As MetroFramework.Controls.MetroLabel
End Class

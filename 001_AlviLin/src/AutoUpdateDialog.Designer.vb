<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoUpdateDialog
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
        Me.PB_Progress = New System.Windows.Forms.ProgressBar()
        Me.MLBL_Progress = New MetroFramework.Controls.MetroLabel()
        Me.MBTN_Cancel = New MetroFramework.Controls.MetroButton()
        Me.SuspendLayout()
        '
        'PB_Progress
        '
        Me.PB_Progress.Location = New System.Drawing.Point(23, 70)
        Me.PB_Progress.Name = "PB_Progress"
        Me.PB_Progress.Size = New System.Drawing.Size(454, 23)
        Me.PB_Progress.TabIndex = 0
        '
        'MLBL_Progress
        '
        Me.MLBL_Progress.AutoSize = True
        Me.MLBL_Progress.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MLBL_Progress.Location = New System.Drawing.Point(23, 100)
        Me.MLBL_Progress.Name = "MLBL_Progress"
        Me.MLBL_Progress.Size = New System.Drawing.Size(100, 15)
        Me.MLBL_Progress.TabIndex = 1
        Me.MLBL_Progress.Text = "Processed 0 of 0"
        '
        'MBTN_Cancel
        '
        Me.MBTN_Cancel.Location = New System.Drawing.Point(357, 130)
        Me.MBTN_Cancel.Name = "MBTN_Cancel"
        Me.MBTN_Cancel.Size = New System.Drawing.Size(120, 29)
        Me.MBTN_Cancel.TabIndex = 2
        Me.MBTN_Cancel.Text = "CANCEL"
        Me.MBTN_Cancel.UseSelectable = True
        '
        'AutoUpdateDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = MetroFramework.Forms.MetroFormBorderStyle.FixedSingle
        Me.ClientSize = New System.Drawing.Size(500, 180)
        Me.ControlBox = False
        Me.Controls.Add(Me.MBTN_Cancel)
        Me.Controls.Add(Me.MLBL_Progress)
        Me.Controls.Add(Me.PB_Progress)
        Me.Name = "AutoUpdateDialog"
        Me.Resizable = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Updating records"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PB_Progress As System.Windows.Forms.ProgressBar
    Friend WithEvents MLBL_Progress As MetroFramework.Controls.MetroLabel
    Friend WithEvents MBTN_Cancel As MetroFramework.Controls.MetroButton
End Class

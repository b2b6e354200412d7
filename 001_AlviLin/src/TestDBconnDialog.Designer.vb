<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestDBconnDialog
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
        Me.RTB = New System.Windows.Forms.RichTextBox()
        Me.MBTN_Exit = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel5 = New MetroFramework.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'RTB
        '
        Me.RTB.Location = New System.Drawing.Point(23, 92)
        Me.RTB.Name = "RTB"
        Me.RTB.Size = New System.Drawing.Size(930, 439)
        Me.RTB.TabIndex = 0
        Me.RTB.Text = ""
        '
        'MBTN_Exit
        '
        Me.MBTN_Exit.Location = New System.Drawing.Point(792, 550)
        Me.MBTN_Exit.Name = "MBTN_Exit"
        Me.MBTN_Exit.Size = New System.Drawing.Size(161, 29)
        Me.MBTN_Exit.TabIndex = 1
        Me.MBTN_Exit.Text = "EXIT"
        Me.MBTN_Exit.UseSelectable = True
        '
        'MetroLabel5
        '
        Me.MetroLabel5.AutoSize = True
        Me.MetroLabel5.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MetroLabel5.Location = New System.Drawing.Point(23, 50)
        Me.MetroLabel5.Name = "MetroLabel5"
        Me.MetroLabel5.Size = New System.Drawing.Size(155, 25)
        Me.MetroLabel5.TabIndex = 10
        Me.MetroLabel5.Text = "Test DB connection"
        '
        'TestDBconnDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(991, 604)
        Me.Controls.Add(Me.MetroLabel5)
        Me.Controls.Add(Me.MBTN_Exit)
        Me.Controls.Add(Me.RTB)
        Me.Name = "TestDBconnDialog"
        Me.Text = "Veltanix DBU"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RTB As RichTextBox
    Friend WithEvents MBTN_Exit As MetroFramework.Controls.MetroButton
    Friend WithEvents MetroLabel5 As MetroFramework.Controls.MetroLabel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Me.MLBL_Title = New MetroFramework.Controls.MetroLabel()
        Me.MLBL_Version = New MetroFramework.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'MLBL_Title
        '
        Me.MLBL_Title.AutoSize = True
        Me.MLBL_Title.FontSize = MetroFramework.MetroLabelSize.Tall
        Me.MLBL_Title.FontWeight = MetroFramework.MetroLabelWeight.Bold
        Me.MLBL_Title.Location = New System.Drawing.Point(23, 60)
        Me.MLBL_Title.Name = "MLBL_Title"
        Me.MLBL_Title.Size = New System.Drawing.Size(120, 25)
        Me.MLBL_Title.TabIndex = 0
        Me.MLBL_Title.Text = "Veltanix DBU"
        '
        'MLBL_Version
        '
        Me.MLBL_Version.AutoSize = True
        Me.MLBL_Version.FontSize = MetroFramework.MetroLabelSize.Small
        Me.MLBL_Version.Location = New System.Drawing.Point(23, 95)
        Me.MLBL_Version.Name = "MLBL_Version"
        Me.MLBL_Version.Size = New System.Drawing.Size(60, 15)
        Me.MLBL_Version.TabIndex = 1
        Me.MLBL_Version.Text = "V: {0}.{1:00}"
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = MetroFramework.Forms.MetroFormBorderStyle.FixedSingle
        Me.ClientSize = New System.Drawing.Size(400, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.MLBL_Version)
        Me.Controls.Add(Me.MLBL_Title)
        Me.Name = "SplashScreen"
        Me.Resizable = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Veltanix DBU"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MLBL_Title As MetroFramework.Controls.MetroLabel
    Friend WithEvents MLBL_Version As MetroFramework.Controls.MetroLabel
End Class

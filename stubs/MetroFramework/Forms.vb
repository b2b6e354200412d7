' Stand-in for the MetroFramework UI library (not served by any package registry): MetroForm as a
' plain Windows Forms form with the two members the project's designer files set.
Namespace Forms

    Public Enum MetroFormBorderStyle
        None
        FixedSingle
    End Enum

    Public Class MetroForm
        Inherits Form

        Private _borderStyle As MetroFormBorderStyle = MetroFormBorderStyle.None
        Private _resizable As Boolean = True

        ''' <summary>FixedSingle gives the form a thin fixed frame; None keeps the default frame.</summary>
        Public Property BorderStyle As MetroFormBorderStyle
            Get
                Return _borderStyle
            End Get
            Set(value As MetroFormBorderStyle)
                _borderStyle = value
                ApplyFrame()
            End Set
        End Property

        ''' <summary>False stops the user from resizing the form.</summary>
        Public Property Resizable As Boolean
            Get
                Return _resizable
            End Get
            Set(value As Boolean)
                _resizable = value
                ApplyFrame()
            End Set
        End Property

        Private Sub ApplyFrame()
            If _resizable Then
                FormBorderStyle = FormBorderStyle.Sizable
            ElseIf _borderStyle = MetroFormBorderStyle.FixedSingle Then
                FormBorderStyle = FormBorderStyle.FixedSingle
            Else
                FormBorderStyle = FormBorderStyle.FixedDialog
            End If
        End Sub
    End Class

End Namespace

' Stand-in for the MetroFramework UI library (not served by any package registry): each Metro
' control derives from the matching Windows Forms control and adds only the members that the
' project's designer files and forms set, call or handle.
Namespace Controls

    Public Class MetroButton
        Inherits Button

        Private _fontSize As MetroButtonSize = MetroButtonSize.Small
        Private _fontWeight As MetroButtonWeight = MetroButtonWeight.Bold

        Public Property UseSelectable As Boolean = True
        ''' <summary>
        ''' Style and Theme are only stored in this stub; in MetroFramework they choose the colors
        ''' the button is painted with.
        ''' </summary>
        Public Property Style As MetroColorStyle
        Public Property Theme As MetroThemeStyle

        Public Property FontSize As MetroButtonSize
            Get
                Return _fontSize
            End Get
            Set(value As MetroButtonSize)
                _fontSize = value
                Font = MetroFonts.Make(value, _fontWeight = MetroButtonWeight.Bold)
            End Set
        End Property

        Public Property FontWeight As MetroButtonWeight
            Get
                Return _fontWeight
            End Get
            Set(value As MetroButtonWeight)
                _fontWeight = value
                Font = MetroFonts.Make(_fontSize, value = MetroButtonWeight.Bold)
            End Set
        End Property
    End Class

    Public Class MetroLabel
        Inherits Label

        Private _fontSize As MetroLabelSize = MetroLabelSize.Medium
        Private _fontWeight As MetroLabelWeight = MetroLabelWeight.Light

        ''' <summary>
        ''' UseCustomForeColor is only stored here, so the label always shows ForeColor;
        ''' MetroFramework uses the theme's color unless it is True.
        ''' </summary>
        Public Property UseCustomForeColor As Boolean

        Public Property FontSize As MetroLabelSize
            Get
                Return _fontSize
            End Get
            Set(value As MetroLabelSize)
                _fontSize = value
                Font = MetroFonts.Make(value, _fontWeight = MetroLabelWeight.Bold)
            End Set
        End Property

        Public Property FontWeight As MetroLabelWeight
            Get
                Return _fontWeight
            End Get
            Set(value As MetroLabelWeight)
                _fontWeight = value
                Font = MetroFonts.Make(_fontSize, value = MetroLabelWeight.Bold)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A text box with a prompt shown while it is empty and an optional side button that raises
    ''' ButtonClick.
    ''' </summary>
    Public Class MetroTextBox
        Inherits TextBox

        Private _fontSize As MetroTextBoxSize = MetroTextBoxSize.Small
        Private ReadOnly _prompt As New Label With {.AutoSize = True, .Location = New Point(2, 2), .Visible = False}

        Public ReadOnly Property CustomButton As New MetroButton With {.Visible = False}
        Public Property UseSelectable As Boolean = True
        Public Event ButtonClick As EventHandler

        Public Sub New()
            Controls.Add(CustomButton)
            Controls.Add(_prompt)
            AddHandler CustomButton.Click, Sub(sender, e) RaiseEvent ButtonClick(Me, e)
            AddHandler _prompt.Click, Sub(sender, e) Focus()
        End Sub

        Public Property ShowButton As Boolean
            Get
                Return CustomButton.Visible
            End Get
            Set(value As Boolean)
                CustomButton.Visible = value
            End Set
        End Property

        Public Property PromptText As String
            Get
                Return _prompt.Text
            End Get
            Set(value As String)
                _prompt.Text = value
                _prompt.Visible = value <> "" AndAlso Text = ""
            End Set
        End Property

        Public Property WaterMark As String
            Get
                Return PromptText
            End Get
            Set(value As String)
                PromptText = value
            End Set
        End Property

        Public Property WaterMarkColor As Color
            Get
                Return _prompt.ForeColor
            End Get
            Set(value As Color)
                _prompt.ForeColor = value
            End Set
        End Property

        Public Property WaterMarkFont As Font
            Get
                Return _prompt.Font
            End Get
            Set(value As Font)
                _prompt.Font = value
            End Set
        End Property

        Public Property FontSize As MetroTextBoxSize
            Get
                Return _fontSize
            End Get
            Set(value As MetroTextBoxSize)
                _fontSize = value
                Font = MetroFonts.Make(value, False)
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            _prompt.Visible = _prompt.Text <> "" AndAlso Text = ""
            MyBase.OnTextChanged(e)
        End Sub
    End Class

    Public Class MetroComboBox
        Inherits ComboBox

        Public Property UseSelectable As Boolean = True

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub
    End Class

    Public Class MetroCheckBox
        Inherits CheckBox

        Private _fontSize As MetroCheckBoxSize = MetroCheckBoxSize.Small

        Public Property UseSelectable As Boolean = True
        Public Property Style As MetroColorStyle

        Public Property FontSize As MetroCheckBoxSize
            Get
                Return _fontSize
            End Get
            Set(value As MetroCheckBoxSize)
                _fontSize = value
                Font = MetroFonts.Make(value, False)
            End Set
        End Property
    End Class

    Public Class MetroRadioButton
        Inherits RadioButton

        Public Property UseSelectable As Boolean = True
    End Class

    Public Class MetroPanel
        Inherits Panel

        ''' <summary>
        ''' These six scrollbar settings are only stored in this stub; in MetroFramework they shape
        ''' the panel's own drawn scrollbars.
        ''' </summary>
        Public Property HorizontalScrollbarBarColor As Boolean = True
        Public Property HorizontalScrollbarHighlightOnWheel As Boolean
        Public Property HorizontalScrollbarSize As Integer = 10
        Public Property VerticalScrollbarBarColor As Boolean = True
        Public Property VerticalScrollbarHighlightOnWheel As Boolean
        Public Property VerticalScrollbarSize As Integer = 10
    End Class

End Namespace

' Stand-in for MetroFramework, not the real library.

Namespace Controls
    ''' <summary>
    ''' A button that draws itself, as MetroFramework's do: a border and its text centred on one line, in
    ''' its colours, at whatever size the form gives it (Mono draws no text in a low plain Button). A text
    ''' wider than the button is drawn in a smaller size of its font, so that it stays whole.
    ''' </summary>
    Public Class MetroButton
        Inherits Button

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, ForeColor, ButtonBorderStyle.Solid)
            Dim scale = Math.Min(1.0F, (Width - 4) / CSng(TextRenderer.MeasureText(Text, Font).Width))
            Using textFont As New Font(Font.FontFamily, Font.Size * scale, Font.Style)
                TextRenderer.DrawText(e.Graphics, Text, textFont, ClientRectangle, If(Enabled, ForeColor, SystemColors.GrayText),
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Text that acts as a link: a hand cursor and a Click event. It is a Label rather than a
    ''' Button because Mono drew no text in frmOptions' 20-pixel-high link when it was a Button.
    ''' </summary>
    Public Class MetroLink
        Inherits MetroLabel

        Public Sub New()
            Cursor = Cursors.Hand
        End Sub
    End Class

    ''' <summary>A check box drawn as a push toggle whose text reads "On" or "Off".</summary>
    Public Class MetroToggle
        Inherits CheckBox

        Private _theme As MetroThemeStyle = MetroThemeStyle.Default

        Public Sub New()
            Appearance = Appearance.Button
            Text = "Off"
        End Sub

        Public Property Theme As MetroThemeStyle
            Get
                Return _theme
            End Get
            Set(value As MetroThemeStyle)
                _theme = value
                ApplyTheme(Me, value)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            If Checked Then
                Text = "On"
            Else
                Text = "Off"
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    Public Class MetroLabel
        Inherits Label

        Private _theme As MetroThemeStyle = MetroThemeStyle.Default

        Public Property Theme As MetroThemeStyle
            Get
                Return _theme
            End Get
            Set(value As MetroThemeStyle)
                _theme = value
                ApplyTheme(Me, value)
            End Set
        End Property
    End Class

    Public Class MetroTextBox
        Inherits TextBox
    End Class

    Public Class MetroProgressBar
        Inherits ProgressBar
    End Class
End Namespace

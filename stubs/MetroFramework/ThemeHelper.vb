' Stand-in for MetroFramework, not the real library.

''' <summary>
''' Colours a control for a theme: Dark gives a dark background and light text, Light the
''' reverse, and Default resets both so the control takes its parent's colours.
''' </summary>
Friend Module ThemeHelper
    Friend Sub ApplyTheme(ByVal c As Control, ByVal theme As MetroThemeStyle)
        Select Case theme
            Case MetroThemeStyle.Dark
                c.BackColor = Color.FromArgb(17, 17, 17)
                c.ForeColor = Color.FromArgb(220, 220, 220)
            Case MetroThemeStyle.Light
                c.BackColor = Color.White
                c.ForeColor = Color.Black
            Case Else
                c.ResetBackColor()
                c.ResetForeColor()
        End Select
    End Sub
End Module

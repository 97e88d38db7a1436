' Stand-in for MetroFramework, not the real library.

Namespace Forms
    ''' <summary>
    ''' A plain Form with the Metro properties the add-in's designers set.
    ''' </summary>
    Public Class MetroForm
        Inherits Form

        Private _theme As MetroThemeStyle = MetroThemeStyle.Default
        Private _resizable As Boolean = True

        Public Property Theme As MetroThemeStyle
            Get
                Return _theme
            End Get
            Set(value As MetroThemeStyle)
                _theme = value
                ApplyTheme(Me, value)
            End Set
        End Property

        ' Kept only; the stand-in draws no accent colour.
        Public Property Style As MetroColorStyle = MetroColorStyle.Default

        ' Kept only; the window keeps its normal frame.
        Public Property BorderStyle As Drawing.MetroBorderStyle = Drawing.MetroBorderStyle.None

        ''' <summary>False gives a fixed frame the user cannot drag to resize.</summary>
        Public Property Resizable As Boolean
            Get
                Return _resizable
            End Get
            Set(value As Boolean)
                _resizable = value
                If value Then
                    FormBorderStyle = FormBorderStyle.Sizable
                Else
                    FormBorderStyle = FormBorderStyle.FixedSingle
                End If
            End Set
        End Property
    End Class
End Namespace

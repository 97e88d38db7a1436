' Stand-in for MetroFramework, not the real library.

Namespace Components
    Public Class MetroToolTip
        Inherits ToolTip
    End Class
End Namespace

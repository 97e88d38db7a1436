''' <summary>
''' Editor for the PhishSaver domain whitelist, PhishSaverwhitelist.txt and
''' Dict_PhishSaverEmailDomains. It works as frmWhitelist does and uses its file routines.
''' </summary>
Public Class frmPhishSaverWhitelist

    Private Sub frmPhishSaverWhitelist_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            txtList.Lines = frmWhitelist.ReadList(ProjectPath & "PhishSaverwhitelist.txt")
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If frmWhitelist.SaveList(txtList.Lines, ProjectPath & "PhishSaverwhitelist.txt", Dict_PhishSaverEmailDomains) Then
            Me.Hide()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    ' The window's X hides the form too, so the kept instance is never disposed.
    Private Sub frmPhishSaverWhitelist_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class

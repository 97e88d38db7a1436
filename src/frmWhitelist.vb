
''' <summary>
''' Editor for the sender whitelist, whitelist.txt and Dict_emails. The add-in keeps one instance
''' in ofrmWhitelist, so the form hides instead of closing and reloads the file each time it is
''' shown.
''' </summary>
Public Class frmWhitelist

    Private Sub frmWhitelist_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            txtList.Lines = ReadList(ProjectPath & "whitelist.txt")
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If SaveList(txtList.Lines, ProjectPath & "whitelist.txt", Dict_emails) Then
            Me.Hide()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    ' The window's X hides the form too, so the kept instance is never disposed.
    Private Sub frmWhitelist_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The file's lines, or none when the file does not exist yet.
    ''' </summary>
    Friend Shared Function ReadList(ByVal path As String) As String()
        Try
            If File.Exists(path) Then
                Return File.ReadAllLines(path)
            End If
        Catch ex As Exception
            MsgBox("Whitelist - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try
        Return New String() {}
    End Function

    ''' <summary>
    ''' Writes the lines to the file and refills the dictionary with them: trimmed, lower-cased,
    ''' with blank and repeated lines dropped. When the file cannot be written, the message is
    ''' shown, the dictionary is left as it was and False is returned.
    ''' </summary>
    Friend Shared Function SaveList(ByVal lines() As String, ByVal path As String, ByVal dict As Dictionary(Of String, Boolean)) As Boolean
        Dim list As New List(Of String)
        For Each line As String In lines
            Dim entry As String = line.Trim().ToLower()
            If entry <> "" AndAlso Not list.Contains(entry) Then
                list.Add(entry)
            End If
        Next

        Try
            File.WriteAllLines(path, list.ToArray())
        Catch ex As Exception
            MsgBox("Whitelist - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            Return False
        End Try

        dict.Clear()
        For Each entry As String In list
            dict.Add(entry, True)
        Next
        Return True
    End Function

End Class

' Sets up the progress form: it places the progress bar, picks the thread culture from the shared
' selectedLang value, then loads localized captions. The cancel button acts on its current
' caption, either setting the shared GStartProgress or GStopProgress flag or hiding the shared
' ofrmProgress instance. Option Compare Text makes every string comparison here case-insensitive.
Option Compare Text

Imports System.Globalization
Imports System.Threading

Public Class frmProgress

    Private Sub frmProgress_Load(sender As Object, e As EventArgs) Handles Me.Load
        MetroProgressBar2.Location = New System.Drawing.Point(25, 100)
        Me.Controls.Add(MetroProgressBar2)
        MetroProgressBar2.Width = 400
        ' If no language name matches, the thread culture stays unchanged and captions use
        ' whatever culture was already set.
        If selectedLang = "English" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
        ElseIf selectedLang = "Chinese" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("zh-Hans")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("zh-Hans")
        ElseIf selectedLang = "French" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("fr")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr")
        ElseIf selectedLang = "German" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
        ElseIf selectedLang = "Italian" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("it")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("it")
        ElseIf selectedLang = "Portuguese" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("pt")
        ElseIf selectedLang = "Spanish" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("es")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("es")
        End If
        ' This must run after the culture is set, because the My.Resources lookups read
        ' CurrentUICulture.
        ChangeLanguage()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Application.DoEvents()
        Try
            ' The form is hidden rather than closed, so the instance and its controls survive, and
            ' any error is ignored.
            ofrmProgress.Hide()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Application.DoEvents()
        ' The caption selects the action. After Load it holds the cancel text, so a click there
        ' only sets GStopProgress.
        If btnCancel.Text = My.Resources.Resources.Lstart Then
            ' Close is hidden while a run is starting, leaving the caption button as the only way
            ' out.
            btnClose.Visible = False
            GStartProgress = True
            btnCancel.Text = My.Resources.Resources.btnCancelProgress
            Application.DoEvents()
        ElseIf btnCancel.Text = My.Resources.Resources.btnCancelProgress Then
            ' The caption is not changed here, so repeated clicks just set the flag again.
            GStopProgress = True
            Application.DoEvents()
        ElseIf btnCancel.Text = My.Resources.Resources.btnCloseProgress Then
            Application.DoEvents()
            Try
                ofrmProgress.Hide()
            Catch ex As Exception
                MsgBox("frmProgBtnCancel - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try
        End If
    End Sub

    Private Sub ChangeLanguage()
        Try
            ofrmProgress.Text = My.Resources.Resources.frmProgressProgress
            MetroLabel1.Text = My.Resources.Resources.MetroLabel1Progress
            MetroLabel3.Text = My.Resources.Resources.MetroLabel3Progress
            btnClose.Text = My.Resources.Resources.btnCloseProgress
            btnOK.Text = My.Resources.Resources.btnOKProgress
            ' This overwrites the caption that btnCancel_Click uses to choose its branch.
            btnCancel.Text = My.Resources.Resources.btnCancelProgress
        Catch ex As Exception
        End Try
    End Sub

End Class

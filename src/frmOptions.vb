' Runs the options dialog of an Outlook add-in: it shows the saved choices, writes them back, and
' can build a test draft with a zip attachment. Each time the form becomes visible it reads the
' options from the VB registry settings stored under the assembly name into its checkboxes. OK
' writes each one back and copies it into the global flags the rest of the add-in reads, while
' Cancel only hides the form. The scan-disabled choice lives only in a global flag and is never
' saved. Load and every visibility change set the thread culture from the chosen language, then
' relabel the controls from resources.
Option Compare Text
Imports System.Threading
Imports System.Globalization
Imports Microsoft.Office.Interop

''' <summary>
''' OK and Cancel hide the form rather than closing it, so the same instance and its controls
''' persist between openings.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' Builds a test message through the add-in's Outlook application and saves it, so the user can
    ''' open it from Drafts and see whether the add-in's scan reacts to the attachment.
    ''' </summary>
    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Try
            Dim olmailitem As Microsoft.Office.Interop.Outlook.MailItem = Nothing
            Dim oattachments As Microsoft.Office.Interop.Outlook.Attachments
            Dim ThisAddin = AddinModule.CurrentInstance

            olmailitem = ThisAddin.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)

            ' Create a dummy email... nothing malicious
            olmailitem.Subject = "This is a harmless/safe email to test if RansomSaver works"
            olmailitem.Body = "This is a harmless/safe email to test if RansomSaver works"
            oattachments = olmailitem.Attachments

            ' Add a zip file.
            oattachments.Add(GlobalVariables.ProjectPath & "HelloWorld.zip")
            ' Saving an unsent mail item is what places it in Drafts, the folder the message box
            ' below sends the user to.
            olmailitem.Save()
            ' Both references go to ReleaseIfComObject only after Save, once neither the item nor
            ' its attachments collection is used again.
            If (olmailitem IsNot Nothing) Then
                ReleaseIfComObject(olmailitem)
            End If
            If (oattachments IsNot Nothing) Then
                ReleaseIfComObject(oattachments)
            End If

            MsgBox("A sample email containing a harmless/safe attachment, that can trigger RansomSaver was created." & Microsoft.VisualBasic.vbCrLf & Microsoft.VisualBasic.vbCrLf & "Check you Outlook Drafts folder. Click on the email with subject 'This is a harmless/safe email...' to watch it move to folder 'RansomSaver' under 'Deleted Items'" & Microsoft.VisualBasic.vbCrLf & Microsoft.VisualBasic.vbCrLf &
            "If the test email was moved then your RansomSaver is working fine and protecting your computer from Ransomware emails.", MsgBoxStyle.Information, "RansomSaver")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each checkbox is saved as the text True or False under section Options and also copied into
    ''' a global flag, so the new value takes effect without a reload.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try

            ' Remove attachment OPTION
            If chkRemoveAttachment.CheckState = CheckState.Checked Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "True")
                GOptionDeleteAttachment = True
            Else
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "False")
                GOptionDeleteAttachment = False
            End If

            ' Remove emails OPTION
            If chkRemoveEmail.CheckState = CheckState.Checked Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "True")
                GOptionDeleteEmail = True
            Else
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "False")
                GOptionDeleteEmail = False
            End If

            ' DO not scan in Deleted Items folder OPTION
            If chkDontScanDeletedItems.CheckState = CheckState.Checked Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "True")
                GOptionsDoNotScanInDeletedItems = True
            Else
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "False")
                GOptionsDoNotScanInDeletedItems = False
            End If


            ' Do not scan if this box is checked. This will be reset after Outlook restart
            If chkDisableScan.CheckState = CheckState.Checked Then
                GlobalVariables.GScanDisabled = True
            Else
                GlobalVariables.GScanDisabled = False
            End If

            ' Treat Nested Zip,Rar as RansomWare
            If chkNestedZipRar.CheckState = CheckState.Checked Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "True")
                GlobalVariables.GNestedZipRarAsRansomWare = True
            Else
                SaveSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "False")
                GlobalVariables.GNestedZipRarAsRansomWare = False
            End If

            ' Enable PhishSaver
            If chkPhishSaver.CheckState = CheckState.Checked Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "True")
                GlobalVariables.PhishSaver = True
            Else
                SaveSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "False")
                GlobalVariables.PhishSaver = False
            End If
        Catch ex As Exception
            ' An exception stops the remaining options from being saved, while those handled
            ' earlier stay written.
            MsgBox("frmOpt_BtnOK_Click - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try
        ' Hide runs even after an error. The next show reloads the boxes from storage, so any
        ' choice that was not saved is dropped.
        ofrmOptions.Hide()

    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel writes nothing. On the next show, VisibleChanged reloads the boxes from the
        ' stored settings and the global scan flag, discarding edits made here.
        ofrmOptions.Hide()
    End Sub

    Private Sub MetroLink1_Click(sender As Object, e As EventArgs) Handles MetroLink1.Click
        DoVisitWebSite()
    End Sub
    Private Sub MetroLink2_Click(sender As Object, e As EventArgs) Handles MetroLink2.Click
        DoVisitFAQonWebSite()
    End Sub


    ''' <summary>
    ''' VisibleChanged fires on both show and hide. Only the show case reloads the boxes, while the
    ''' language block below runs in both cases.
    ''' </summary>
    Private Sub frmOptions_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        ' Do this only when frm is visible
        If ofrmOptions.Visible = True Then
            Try
                ' The stored text is converted to Boolean implicitly. If it can't be converted,
                ' this block's catch reports it and the box keeps its previous state. The later
                ' blocks still run because each has its own Try.
                If GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "") Then
                    chkRemoveEmail.CheckState = CheckState.Checked
                Else
                    chkRemoveEmail.CheckState = CheckState.Unchecked
                End If
            Catch ex As Exception
                MsgBox("frmOpt_VisibleChanged - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try

            Try
                ' Setting this box fires chkRemoveAttachment_CheckedChanged, which sets the email
                ' box to the opposite, so this value overrides the one loaded just above. Example:
                ' with both stored True, the email box is checked first, then the attachment box
                ' is checked and the email box is unchecked.
                If GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "") Then
                    chkRemoveAttachment.CheckState = CheckState.Checked
                Else
                    chkRemoveAttachment.CheckState = CheckState.Unchecked
                End If
            Catch ex As Exception
                MsgBox("frmOpt_VisibleChanged - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try

            Try
                ' Read from the global flag rather than storage, because OK never saves this
                ' option.
                If GlobalVariables.GScanDisabled Then
                    chkDisableScan.CheckState = CheckState.Checked
                Else
                    chkDisableScan.CheckState = CheckState.Unchecked
                End If
            Catch ex As Exception
                MsgBox("frmOpt_VisibleChanged - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try

            Try
                If GetSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "") Then
                    chkDontScanDeletedItems.CheckState = CheckState.Checked
                Else
                    chkDontScanDeletedItems.CheckState = CheckState.Unchecked
                End If
            Catch ex As Exception
                MsgBox("frmOpt_VisibleChanged - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try

            Try
                If GetSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "") Then
                    chkNestedZipRar.CheckState = CheckState.Checked
                Else
                    chkNestedZipRar.CheckState = CheckState.Unchecked
                End If
            Catch ex As Exception
                MsgBox("frmOpt_VisibleChanged - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try

            Try
                If GetSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "") Then
                    chkPhishSaver.CheckState = CheckState.Checked
                Else
                    chkPhishSaver.CheckState = CheckState.Unchecked
                End If
            Catch ex As Exception
                MsgBox("frmOpt_VisibleChanged - " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
            End Try
        End If ' If ofrmOption.Visible =True


        ' Errors from culture creation or relabeling fall into the empty catch, leaving the
        ' current texts on screen.
        Try
            ' Option Compare Text makes these name matches case-insensitive. An unlisted name
            ' leaves the thread culture as it was, and ChangeLanguage then uses that culture.
            If GlobalVariables.selectedLang = "English" Then
                ' The culture must be set before ChangeLanguage, because the My.Resources lookups
                ' follow the current UI culture.
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
            ElseIf GlobalVariables.selectedLang = "Chinese" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("zh-Hans")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("zh-Hans")
            ElseIf GlobalVariables.selectedLang = "French" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("fr")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr")
            ElseIf GlobalVariables.selectedLang = "German" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("de")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
            ElseIf GlobalVariables.selectedLang = "Italian" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("it")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("it")
            ElseIf GlobalVariables.selectedLang = "Portuguese" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("pt")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("pt")
            ElseIf GlobalVariables.selectedLang = "Spanish" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("es")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("es")
            End If
            ' Change lang if needed
            ChangeLanguage()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the two removal boxes opposite. Checking this one unchecks the email box, which fires
    ''' chkRemoveEmail_CheckedChanged. That handler sets this box Checked, which it already is, so
    ''' no further event fires and the chain stops. Unchecking this box checks the email box the
    ''' same way, so after either box changes one is checked and the other is not.
    ''' </summary>
    Private Sub chkRemoveAttachment_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemoveAttachment.CheckedChanged
        If chkRemoveAttachment.CheckState = CheckState.Checked Then
            chkRemoveEmail.CheckState = CheckState.Unchecked
        Else
            chkRemoveEmail.CheckState = CheckState.Checked
        End If
    End Sub
    ''' <summary>
    ''' Mirror of chkRemoveAttachment_CheckedChanged with the roles swapped. Together the two
    ''' handlers settle after a single bounce.
    ''' </summary>
    Private Sub chkRemoveEmail_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemoveEmail.CheckedChanged
        If chkRemoveEmail.CheckState = CheckState.Checked Then
            chkRemoveAttachment.CheckState = CheckState.Unchecked
        Else
            chkRemoveAttachment.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The version text goes on a new line after the fixed text. An error here is ignored
            ' so the language setup below still runs.
            MetroLink1.Text = "(c) Fabrikam Software" & vbCrLf & GVersionAndDate
        Catch ex As Exception
        End Try

        Try
            ' Same language-to-culture mapping as in frmOptions_VisibleChanged, so both copies
            ' must be changed together when a language is added. Any failure, including in
            ' ChangeLanguage, is swallowed by the empty catch.
            If GlobalVariables.selectedLang = "English" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
            ElseIf GlobalVariables.selectedLang = "Chinese" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("zh-Hans")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("zh-Hans")
            ElseIf GlobalVariables.selectedLang = "French" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("fr")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr")
            ElseIf GlobalVariables.selectedLang = "German" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("de")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
            ElseIf GlobalVariables.selectedLang = "Italian" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("it")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("it")
            ElseIf GlobalVariables.selectedLang = "Portuguese" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("pt")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("pt")
            ElseIf GlobalVariables.selectedLang = "Spanish" Then
                Thread.CurrentThread.CurrentCulture = New CultureInfo("es")
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("es")
            End If
            ' Change lang if needed
            ChangeLanguage()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each caption comes from My.Resources, which resolves strings by the current UI culture. A
    ''' culture with no matching resources falls back to the neutral strings. The window title is
    ''' set through ofrmOptions rather than Me.
    ''' </summary>
    Private Sub ChangeLanguage()
        ofrmOptions.Text = My.Resources.Resources.frmOptions
        MetroLabel3.Text = My.Resources.Resources.MetroLabel3Options
        MetroLabel1.Text = My.Resources.Resources.MetroLabel1Options
        MetroLabel2.Text = My.Resources.Resources.MetroLabel2Options
        MetroLabel4.Text = My.Resources.Resources.MetroLabel4Options
        MetroLabel6.Text = My.Resources.Resources.MetroLabel6Options
        btnSend.Text = My.Resources.Resources.btnSendOptions
        MetroLink2.Text = My.Resources.Resources.MetroLink2Options
        btnOK.Text = My.Resources.Resources.btnOKOptions
        btnCancel.Text = My.Resources.Resources.btnCancelOptions
        ' MetroLink1 also gets its text in frmOptions_Load, and whichever assignment runs last
        ' decides what the link shows.
        MetroLink1.Text = My.Resources.Resources.MetroLink1Options
    End Sub
End Class

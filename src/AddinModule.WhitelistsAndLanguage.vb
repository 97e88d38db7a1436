' Adds the senders, or the sender domains, of mails selected in the active Outlook explorer to two
' whitelists. Each whitelist is kept both in an in-memory dictionary and in a text file under
' ProjectPath. The file also opens a saved text file for a selected mail and swaps which of two
' stored versions of a mail body is visible. Ribbon and command-bar handlers call these routines.
' The language combo sets the thread cultures and then ChangeLanguage reloads captions from the
' resources, so the culture must be set first. Option Compare Text makes = and <> ignore case
' here, but it does not apply to Contains, IndexOf or dictionary keys, so keys are lowercased
' before use.
Option Compare Text

Imports System
Imports System.Globalization
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule


#Region "Whitelist"
    ''' <summary>
    ''' Walks the active explorer's selection, skipping non-mail items and mails with an empty
    ''' sender address, and records each new lowercased sender in Dict_emails and whitelist.txt. An
    ''' address already present only triggers a message box. Any exception stops the loop and is
    ''' shown as a critical message.
    ''' </summary>
    Private Sub AddToWhiteList()
        Dim objExp As Outlook.Explorer
        Dim selectedItems As Outlook.Selection
        Dim objMailItem As Outlook.MailItem = Nothing
        Try
            objExp = OutlookApp.ActiveExplorer
            selectedItems = objExp.Selection
            Dim omailItemAddress As String
            For i = 1 To selectedItems.Count Step 1
                If TypeOf selectedItems.Item(i) Is Outlook.MailItem Then
                    objMailItem = selectedItems.Item(i)
                    If objMailItem.SenderEmailAddress <> "" Then
                        omailItemAddress = objMailItem.SenderEmailAddress.ToString
                        ' Keys are always lowercased, so the dictionary and the file hold one form
                        ' of each address whatever the sender's casing.
                        If (Dict_emails.ContainsKey(omailItemAddress.ToLower)) Then
                            MessageBox.Show(omailItemAddress.ToLower & My.Resources.Resources.LAlreadyScanned, "RansomSaver")
                        Else
                            ' The dictionary is updated before the file, so if the file read or
                            ' write then throws, the address stays in memory for this session but
                            ' not on disk.
                            Dict_emails.Add(omailItemAddress.ToLower, True)
                            Dim FileName As String = ProjectPath & "/" & "whitelist.txt"
                            Dim lines As New List(Of String)
                            ' The whole file is read and rewritten with the new line appended;
                            ' ReadAllLines throws if the file does not exist, so it must be
                            ' present before the first add.
                            lines.AddRange(System.IO.File.ReadAllLines(FileName))
                            lines.Add(omailItemAddress.ToLower)
                            System.IO.File.WriteAllLines(FileName, lines.ToArray())
                        End If
                        ReleaseIfComObject(selectedItems.Item(i))
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("AM_AddToWhiteList - " & My.Resources.Resources.LAddToWhiteL & ex.Message, MsgBoxStyle.Critical, "RansomSaver")

        Finally
            ' objMailItem holds only the last mail assigned in the loop; this Finally runs on both
            ' success and failure.
            If objMailItem IsNot Nothing Then
                ReleaseIfComObject(objMailItem)
            End If
            If selectedItems IsNot Nothing Then
                ReleaseIfComObject(selectedItems)
            End If
            If objExp IsNot Nothing Then
                ReleaseIfComObject(objExp)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Works like AddToWhiteList, but whitelists the sender's domain (everything after "@") in
    ''' Dict_PhishSaverEmailDomains and PhishSaverwhitelist.txt. It first refuses a domain whose
    ''' first label is in PhishSaverExcludedDomains.
    ''' </summary>
    Private Sub AddToPhishSaverWhiteList()
        Dim objExp As Outlook.Explorer
        Dim selectedItems As Outlook.Selection
        Dim objMailItem As Outlook.MailItem = Nothing
        Try
            objExp = OutlookApp.ActiveExplorer
            selectedItems = objExp.Selection
            Dim omailItemAddress As String
            For i = 1 To selectedItems.Count Step 1
                If TypeOf selectedItems.Item(i) Is Outlook.MailItem Then
                    objMailItem = selectedItems.Item(i)
                    If objMailItem.SenderEmailAddress <> "" Then
                        omailItemAddress = objMailItem.SenderEmailAddress.ToString
                        ' A sender without "@" cannot yield a domain, so a notice is shown and the
                        ' item is skipped.
                        If omailItemAddress.IndexOf("@") < 0 Then
                            MessageBox.Show(My.Resources.Resources.LNoSenderEmail)
                        Else
                            Dim atIndex As Integer = omailItemAddress.IndexOf("@")
                            Dim dotIndex As Integer = omailItemAddress.IndexOf(".", atIndex)
                            If dotIndex < 0 Then dotIndex = omailItemAddress.Length
                            Dim mydomain As String = omailItemAddress.Substring(atIndex + 1, dotIndex - 1 - atIndex)
                            Dim senderdomain As String = omailItemAddress.Substring(atIndex + 1)

                            '------------------ PhishSaver exclusions List -------------------------
                            If (PhishSaverExcludedDomains.ContainsKey(mydomain.ToLower) OrElse PhishSaverExcludedDomains.ContainsKey(mydomain.ToLower & ".")) Then
                                MessageBox.Show(My.Resources.Resources.LCanNotPhWhitel, "RansomSaver")
                                ' Continue For also skips the per-item release further down.
                                Continue For
                            End If


                            ' The full domain after "@", lowercased, is the key, so each distinct
                            ' domain string is its own entry.
                            If (Dict_PhishSaverEmailDomains.ContainsKey(senderdomain.ToLower)) Then
                                MessageBox.Show(senderdomain.ToLower() & My.Resources.Resources.LAlreadyScanned, "RansomSaver")
                            Else
                                Dict_PhishSaverEmailDomains.Add(senderdomain.ToLower, True)
                                Dim FileName As String = ProjectPath & "/" & "PhishSaverwhitelist.txt"
                                Dim lines As New List(Of String)
                                lines.AddRange(System.IO.File.ReadAllLines(FileName))
                                lines.Add(senderdomain.ToLower)
                                System.IO.File.WriteAllLines(FileName, lines.ToArray())
                            End If
                            ReleaseIfComObject(selectedItems.Item(i))
                        End If

                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("AM_AddToPhishSaverWhiteList - " & My.Resources.Resources.LAddToWhiteL & ex.Message, MsgBoxStyle.Critical, "RansomSaver")

        Finally
            If objMailItem IsNot Nothing Then
                ReleaseIfComObject(objMailItem)
            End If
            If selectedItems IsNot Nothing Then
                ReleaseIfComObject(selectedItems)
            End If
            If objExp IsNot Nothing Then
                ReleaseIfComObject(objExp)
            End If
        End Try

    End Sub

#End Region


#Region "PhishSaver"
    ''' <summary>
    ''' Opens the text file stored for the first selected item. Its name is built from the value
    ''' read through the PropertyAccessor and the mail's received time. When no such file exists, a
    ''' notice is shown instead.
    ''' </summary>
    Private Sub OpenReplacedLinks()
        Try
            Dim objExp As Outlook.Explorer
            Dim selectedItems As Outlook.Selection = Nothing
            objExp = OutlookApp.ActiveExplorer
            Try
                selectedItems = objExp.Selection
            Catch

            End Try
            If selectedItems IsNot Nothing Then
                ' TryCast yields Nothing for a non-mail item; the following property access then
                ' throws into the outer Catch, which shows the message.
                Dim SelectedMail As Outlook.MailItem = TryCast(selectedItems.Item(1), Outlook.MailItem)
                Dim MessageID As String = ""
                Dim ReceivedTime As Date
                Dim MailPropertyAccessor As Outlook.PropertyAccessor = SelectedMail.PropertyAccessor
                MessageID = MailPropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x1035001E").ToString
                ReceivedTime = SelectedMail.ReceivedTime
                ' Both COM objects are released once the two values have been read into locals.
                ReleaseIfComObject(MailPropertyAccessor)
                ReleaseIfComObject(SelectedMail)

                'Find .txt file
                Dim myDocumentsLocation As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                Dim FilePath As String = IO.Path.Combine(myDocumentsLocation, "Contoso Ltd/RansomSaver4/PhishSaver/")
                ' A dot separates hour and minute because a colon is not allowed in Windows file
                ' names. MMM gives the month abbreviation of the thread's current culture, which
                ' AdxCB_Language_OnChange can change, so the name looked up depends on the
                ' selected language.
                Dim ReceivedTimeFormat As String = "yyyy-MMM-d HH.mm"
                Dim CleanStringForFiles As String = RemoveInvalidFileNameChars(MessageID)
                Dim FoundFile As String = FilePath & CleanStringForFiles & " " & ReceivedTime.ToString(ReceivedTimeFormat) & ".txt"
                If System.IO.File.Exists(FoundFile) Then
                    ' Process.Start on a .txt path opens it with whatever program the shell
                    ' associates with that extension.
                    Process.Start(FoundFile)
                Else
                    MessageBox.Show(My.Resources.Resources.LNoReplacedLinks, "RansomSaver")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("AM_OpenReplacedLinks - " & ex.Message)
        End Try
    End Sub


#End Region

#Region "PhishSaver command bar"
    Private Sub AdxCommandBarButton10_Click(sender As Object) Handles AdxCommandBarButton10.Click
        AddToPhishSaverWhiteList()
    End Sub
    Private Sub AdxCommandBarButton11_Click(sender As Object)
    End Sub
#End Region

    ''' <summary>
    ''' Leaves e untouched, so this handler itself never cancels a send.
    ''' </summary>
    Private Sub AdxOutlookAppEvents_ItemSend(sender As Object, e As ADXOlItemSendEventArgs) Handles AdxOutlookAppEvents.ItemSend

    End Sub


    Private Sub AdxOutlookAppEvents_InspectorClose(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles AdxOutlookAppEvents.InspectorClose


    End Sub

    ''' <summary>
    ''' Maps the combo's display text to a culture and sets both the formatting and UI culture of
    ''' the current thread, then relabels the controls. Under Option Compare Text the name checks
    ''' ignore case. Any other text leaves both cultures unchanged, and ChangeLanguage still runs.
    ''' </summary>
    Private Sub AdxCB_Language_OnChange(ByVal sender As System.Object, ByVal Control As AddinExpress.MSO.IRibbonControl, ByVal text As String) Handles AdxCB_Language.OnChange

        selectedLang = AdxCB_Language.Text
        If selectedLang = "English" Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en")
            Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
        ElseIf selectedLang = "Chinese" Then
            ' "zh-Hans" names a script (Simplified Chinese) rather than a bare two-letter language
            ' code like the other branches.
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
        ' Must run after the cultures are set, because the My.Resources lookups inside resolve
        ' strings for the current UI culture.
        ChangeLanguage()

    End Sub

    ''' <summary>
    ''' Assigns each ribbon control and its command-bar counterpart the same resource string, so
    ''' both UIs show matching labels in the chosen language.
    ''' </summary>
    Public Sub ChangeLanguage()

        AdxRibbonButton1.Caption = My.Resources.Resources.LAdxRibbonButton1
        AdxRibbonButton2.Caption = My.Resources.Resources.LAdxRibbonButton2
        AdxRibbonReCheckSingleItem.Caption = My.Resources.Resources.LAdxRibbonReCheckSingleItem
        AdxRibbonForwardEmailForInspection.Caption = My.Resources.Resources.LAdxRibbonForwardEmailForInspection
        AdxRibbonButtonWhiteList.Caption = My.Resources.Resources.LAdxRibbonButtonWhiteList
        AdxRibbonButton5.Caption = My.Resources.Resources.LAdxRibbonButton5
        Rbnt_WhitelistSendFolder.Caption = My.Resources.Resources.LRbnt_WhitelistSendFolder
        AdxRibbonButtonShowHowItWorks.Caption = My.Resources.Resources.LAdxRibbonButtonShowHowItWorks
        AdxRibbonButton4.Caption = My.Resources.Resources.LAdxRibbonButton4
        AdxRibbonButton3.Caption = My.Resources.Resources.LAdxRibbonButton3

        ' The pairing follows the resource, not the number: command-bar button 2 takes the text of
        ' ribbon button 1, and button 1 that of ribbon button 2.
        AdxCommandBarButton2.Caption = My.Resources.Resources.LAdxRibbonButton1
        AdxCommandBarButton1.Caption = My.Resources.Resources.LAdxRibbonButton2
        AdxCommandBarButton4.Caption = My.Resources.Resources.LAdxRibbonForwardEmailForInspection
        AdxCommandBarButton5.Caption = My.Resources.Resources.LAdxRibbonButtonWhiteList
        adxPhishWhitelist.Caption = My.Resources.Resources.LAdxRibbonButton5
        AdxWhitelistSendFolder.Caption = My.Resources.Resources.LRbnt_WhitelistSendFolder
        AdxCommandBarButton8.Caption = My.Resources.Resources.LAdxRibbonReCheckSingleItem
        AdxCommandBarButton6.Caption = My.Resources.Resources.LAdxRibbonButtonShowHowItWorks
        AdxCommandBarButton7.Caption = My.Resources.Resources.LAdxRibbonButton4
        AdxCommandBarButton3.Caption = My.Resources.Resources.LAdxRibbonButton3
    End Sub

    Private Sub AdxShowHideLinks_Click(sender As Object) Handles AdxShowHideLinks.Click
        OpenReplacedLinks()
    End Sub

    ''' <summary>
    ''' The pressed state is ignored; ribbon and command bar both just call OpenReplacedLinks.
    ''' </summary>
    Private Sub AdxRShowHideLinks_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRShowHideLinks.OnClick
        OpenReplacedLinks()
    End Sub

#Region "ShowHideLinks"
    ''' <summary>
    ''' Toggles the selected mail's HTML body between two forms marked by HTML comments. In the
    ''' withLinks form, one version is hidden in a comment at the start; in the withNoLinks form,
    ''' the other version is hidden in a comment at the end. Whichever version is visible is swapped
    ''' with the hidden one and the mail is saved. A body with neither marker is left alone.
    ''' </summary>
    Private Sub ShowHideLinks()
        Try
            Dim objExp As Outlook.Explorer
            Dim selectedItems As Outlook.Selection = Nothing
            objExp = OutlookApp.ActiveExplorer
            Try
                selectedItems = objExp.Selection
            Catch

            End Try
            If selectedItems IsNot Nothing Then
                Dim SelectedMail As Outlook.MailItem = TryCast(selectedItems.Item(1), Outlook.MailItem)
                Try
                    Dim doc As HtmlAgilityPack.HtmlDocument = New HtmlAgilityPack.HtmlDocument()

                    doc.LoadHtml(SelectedMail.HTMLBody)
                    Dim MyBodyFormated As String
                    Dim MyBodyOrig As String
                    MyBodyFormated = doc.DocumentNode.SelectSingleNode("//body").InnerHtml
                    ' MyBodyOrig stays unchanged so the final Replace can locate the old body text
                    ' inside HTMLBody. If there is no body node, SelectSingleNode gives Nothing
                    ' and the access throws into the Catch below.
                    MyBodyOrig = doc.DocumentNode.SelectSingleNode("//body").InnerHtml

                    Dim n As Integer = 0
                    ' withLinks is tested first, so a body holding both markers takes case 0.
                    If MyBodyFormated.Contains("<!--withLinks ") Then
                        n = 0
                    ElseIf MyBodyFormated.Contains("<!-- withNoLinks ") Then
                        n = 1
                    Else : n = 2
                    End If
                    Select Case n

                        Case 0
                            '-------------------------------Convert WithLinks to withNoLinks -------------
                            Dim bindex As Integer = MyBodyFormated.LastIndexOf("<!--withLinks ") + 14
                            Dim eIndex As Integer = MyBodyFormated.IndexOf(" EndOfWithLinks -->")
                            Dim MyInitialMessage As String = MyBodyFormated.Substring(bindex, eIndex - bindex)
                            ' The withLinks block must start at the body's beginning, because the
                            ' slice from index 0 through the closing marker is what gets replaced.
                            Dim MyTextToReplace As String = MyBodyFormated.Substring(0, eIndex + 19)
                            ' Nested comment markers are stored defanged as "<!- -" and "- ->" so
                            ' an inner "-->" cannot end the wrapping comment early. Here they are
                            ' restored, and below the same conversion is applied in reverse to the
                            ' text being hidden.
                            MyInitialMessage = (MyInitialMessage.Replace("<!- -", "<!--"))
                            MyInitialMessage = MyInitialMessage.Replace("- ->", "-->")
                            bindex = MyBodyFormated.LastIndexOf(" EndOfWithLinks -->") + 19
                            Dim NewStrToInsert As String = MyBodyFormated.Substring(bindex)
                            NewStrToInsert = NewStrToInsert.Replace("<!--", "<!- -")
                            NewStrToInsert = NewStrToInsert.Replace("-->", "- ->")
                            Dim ReplacedMessage As String = "<!-- withNoLinks " & NewStrToInsert & " EndOfWithNoLinks -->"

                            ' Everything up to and including the closing marker is replaced by the
                            ' restored original. The text that followed it is then put back wrapped
                            ' as the new withNoLinks block.
                            MyBodyFormated = MyBodyFormated.Replace(MyTextToReplace, MyInitialMessage)
                            ' Keeps exactly the restored message and drops the visible text that
                            ' followed it, which now lives only inside ReplacedMessage.
                            MyBodyFormated = MyBodyFormated.Substring(0, MyInitialMessage.Length) & ReplacedMessage
                            ' Replacing within the full HTMLBody keeps everything outside the body
                            ' element intact, and Save persists the change to the item.
                            SelectedMail.HTMLBody = SelectedMail.HTMLBody.Replace(MyBodyOrig, MyBodyFormated)
                            SelectedMail.Save()
                        Case 1
                            '------------------------Convert withNoLinks to WithLinks  
                            Dim bindex As Integer = MyBodyFormated.LastIndexOf("<!-- withNoLinks ") + 17
                            Dim eIndex As Integer = MyBodyFormated.IndexOf(" EndOfWithNoLinks -->")
                            Dim MyActualMessage As String = MyBodyFormated.Substring(bindex, eIndex - bindex)
                            MyActualMessage = (MyActualMessage.Replace("<!- -", "<!--"))
                            MyActualMessage = MyActualMessage.Replace("- ->", "-->")
                            Dim MyTextToReplace As String = MyBodyFormated.Substring(bindex - 17, (eIndex + 21) - (bindex - 17))


                            ' With a single marker pair this is the same opener found by
                            ' LastIndexOf above; eIndex now becomes the length of the visible text
                            ' before it.
                            eIndex = MyBodyFormated.IndexOf("<!-- withNoLinks ")
                            Dim OldIsolatedMessage As String = MyBodyFormated.Substring(0, eIndex)
                            OldIsolatedMessage = OldIsolatedMessage.Replace("<!--", "<!- -")
                            OldIsolatedMessage = OldIsolatedMessage.Replace("-->", "- ->")
                            Dim ReplacementMessage As String = "<!--withLinks " & OldIsolatedMessage & " EndOfWithLinks -->"


                            ' The text before the marker, at the start of the body, is put back
                            ' wrapped as the new withLinks block.
                            MyBodyFormated = MyBodyFormated.Replace(MyTextToReplace, MyActualMessage)
                            ' The text before eIndex is untouched by the Replace, so
                            ' Substring(eIndex) starts exactly at the restored message. The old
                            ' visible text survives only in its hidden copy inside
                            ' ReplacementMessage.
                            MyBodyFormated = ReplacementMessage & MyBodyFormated.Substring(eIndex)

                            SelectedMail.HTMLBody = SelectedMail.HTMLBody.Replace(MyBodyOrig, MyBodyFormated)
                            SelectedMail.Save()

                        Case Else
                    End Select
                Catch ex As Exception
                    ' The error is reported here, and SelectedMail is still released afterwards.
                    MessageBox.Show("AM_ShowHiddenLinks - " & ex.Message)
                End Try
                ReleaseIfComObject(SelectedMail)
            End If

        Catch ex As Exception
            MessageBox.Show("AM_ShowHiddenLinks - " & ex.Message)
        End Try
    End Sub

    Private Function ExtractDomainfromURL(ByRef URL As String) As String
        Dim DomainName As String = ""
        If URL.Contains("//") Then
            Dim arr As String() = URL.Split("/"c)
            Dim MyLastNum As Integer = arr(2).LastIndexOf("."c)
            For i = MyLastNum - 1 To -1 Step -1
                If i = -1 OrElse arr(2)(i) = "." Then
                    DomainName = arr(2).Substring(i + 1, arr(2).Count - (i + 1))
                    Exit For
                End If
            Next
        Else

        End If

        Return DomainName
    End Function

    ''' <summary>
    ''' Returns True if any character is a letter or a numeric character, and False for an empty
    ''' string. Char.IsNumber also accepts numerals outside 0-9. The result is left in HasLetter
    ''' too, and with no As clause the function returns it as Object.
    ''' </summary>
    Public Function CheckForAlphaCharacters(ByVal StringToCheck As String)
        ' Reset first because the loop only ever sets True; the loop checks every character rather
        ' than stopping at the first hit.
        HasLetter = False
        ' Step through each character.
        For i = 0 To StringToCheck.Length - 1
            ' If the character is a letter or a digit, remember it.
            If Char.IsLetter(StringToCheck.Chars(i)) Or Char.IsNumber(StringToCheck.Chars(i)) Then
                HasLetter = True
            End If
        Next
        Return HasLetter ' Return False if no letters.

    End Function

#End Region


#Region "Add-in Express Automatic Add-in Module Code"
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' Called before InitializeComponent so Windows Forms controls created from then on use
        ' themed rendering.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Dispose runs even if disposing components throws.
        Try
            If disposing AndAlso (Not components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class

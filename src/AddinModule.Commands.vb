' Implements the add-in's Outlook ribbon and command bar commands. Each click handler calls one
' shared routine, so a ribbon button and a command bar button with the same job run the same code.
' The routines work on the single mail selected in the active explorer, either re-checking it or
' attaching it to a new mail for inspection. Others open help pages in the browser, show the two
' whitelist forms, or collect recipient addresses and domains from Sent Items into in-memory
' dictionaries and their text files. Each Outlook COM object taken here is passed to
' ReleaseIfComObject once it is used, and two helpers pull printable characters from archive
' bytes.
Option Compare Text

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Threading.Thread


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Archive file names"
    ''' <summary>
    ''' Keeps bytes of value 32 or more as characters and drops control bytes, reading from index
    ''' bytes.Length - 320 up to bytes.Length. For an even-length array only even indexes are read,
    ''' so 1000 bytes visits 680, 682 and so on up to 1000. For an odd length every index is read.
    ''' The loop reaches bytes.Length itself, and reading that index throws. The Catch ends the loop
    ''' and returns what was gathered. A Nothing array or one under 320 bytes throws at once and
    ''' returns an empty string.
    ''' </summary>
    Private Function Ret7ZFileName(ByVal bytes As Byte()) As String
        ' This function returns the entire file name of an attachment using the 7Z archive data.

        Dim strFileName As String = ""
        Try
            Dim fnLen As Integer = 320
            Dim AcceptedVal As Integer
            ' The parity of the array length picks the mode: 1 reads only even indexes, and 2
            ' reads every index.
            If bytes.Length Mod 2 = 0 Then
                AcceptedVal = 1
            Else
                AcceptedVal = 2
            End If

            For i As Integer = bytes.Length - fnLen To bytes.Length
                If AcceptedVal = 1 Then
                    If i Mod 2 = 0 Then
                        If bytes(i) >= 32 Then strFileName &= Chr(bytes(i))
                    End If
                End If
                If AcceptedVal = 2 Then
                    If bytes(i) >= 32 Then strFileName &= Chr(bytes(i))
                End If
            Next
        Catch ex As Exception

        End Try
        Return strFileName
    End Function
    ''' <summary>
    ''' Starts at index 1, so byte 0 is never read, and collects printable bytes from indexes 1 to
    ''' 320. An array shorter than 321 bytes throws partway through. The Catch swallows the error,
    ''' and the characters gathered up to that point are returned.
    ''' </summary>
    Private Function RetRarFileName(ByVal bytes As Byte()) As String
        ' This function returns the entire file name of an attachment using RAR file header.

        Dim strFileName As String = ""
        Try
            For i As Integer = 1 To 320
                If bytes(i) >= 32 Then strFileName += Chr(bytes(i))
            Next
        Catch ex As Exception

        End Try
        Return strFileName
    End Function
#End Region


    Private Sub AdxRibbonReCheckSingleItem_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonReCheckSingleItem.OnClick
        RecheckEmail()
    End Sub

    ''' <summary>
    ''' Re-scans the one mail selected in the active explorer. CheckAndClean decides the outcome, a
    ''' message box reports it, and MarkEmailAsScanned records the scan in either case.
    ''' GCalledFromActionsStr and GFolderNameForLog are set before the scan so that later logging
    ''' can tell which command and folder ran. With no active explorer, nothing is shown.
    ''' </summary>
    Private Sub RecheckEmail()
        GCalledFromActionsStr = "Re-Check Email"
        Application.DoEvents()
        If GOptionDebugMode = True Then LogDebug("Run Re-Check Email")
        Dim actxplr As Outlook.Explorer = Nothing
        Dim selection As Outlook.Selection = Nothing

        actxplr = CurrentInstance.OutlookApp.ActiveExplorer
        If Not actxplr Is Nothing Then
            Try
                GFolderNameForLog = actxplr.CurrentFolder.Name
                ' If reading Selection throws, the error is swallowed and selection stays Nothing,
                ' which leads to the select-an-email message below.
                Try
                    selection = actxplr.Selection
                Catch
                End Try
                ' And evaluates both operands, so the folder's item count is read even when no
                ' selection was obtained. An empty selection or an empty folder also gets the
                ' select-an-email message.
                If Not selection Is Nothing AndAlso selection.Count <> 0 And actxplr.CurrentFolder.Items.Count <> 0 Then
                    If selection.Count = 1 Then
                        ' Selection is one-based. TryCast gives Nothing for any item that is not a
                        ' MailItem, and that case shows the LNoAttch message instead of scanning.
                        Dim msg As Outlook.MailItem = TryCast(selection(1), Outlook.MailItem)
                        If Not msg Is Nothing Then
                            ' A True result shows the LMarkEmail and LMoved text as a warning. A
                            ' False result shows the LEmailClean message.
                            If CheckAndClean(msg, True) Then
                                MsgBox(My.Resources.LMarkEmail & vbNewLine & vbNewLine & My.Resources.LMoved, MsgBoxStyle.Exclamation, "RansomSaver")
                            Else
                                MsgBox(My.Resources.LEmailClean & vbNewLine & vbNewLine & My.Resources.LForward & vbNewLine & My.Resources.LForward2, MsgBoxStyle.Information, "RansomSaver")
                            End If
                            MarkEmailAsScanned(msg)
                            If Not msg Is Nothing Then ReleaseIfComObject(msg)
                        Else
                            MsgBox(My.Resources.LNoAttch & vbNewLine, MsgBoxStyle.Information, "RansomSaver")
                        End If
                        ' Collects right after the mail is released so that leftover COM wrappers
                        ' from the scan can be reclaimed now instead of later.
                        GC.Collect()
                        Application.DoEvents()
                    Else
                        MsgBox(My.Resources.LOneEmail & vbNewLine, MsgBoxStyle.Information, "RansomSaver")
                    End If
                Else
                    MsgBox(My.Resources.LSelectAnEmail & vbNewLine, MsgBoxStyle.Information, "RansomSaver")
                End If
            Catch ex As Exception
                ' Errors from reading the folder name or from the scan itself are reported here
                ' with the routine's prefix.
                MsgBox("AM_RecheckEmail - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
            End Try
        End If
        ' These releases run whether or not the Try above caught an exception.
        If Not actxplr Is Nothing Then ReleaseIfComObject(actxplr)
        If Not selection Is Nothing Then ReleaseIfComObject(selection)
    End Sub

    Private Sub AdxRibbonForwardEmailForInspection_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonForwardEmailForInspection.OnClick
        ForwardEmailForInspection()
    End Sub
    ''' <summary>
    ''' Builds a new mail addressed to a fixed support mailbox, attaches the selected mail to it as
    ''' an embedded item, and opens it for the user to send. The selection checks are the same as in
    ''' RecheckEmail. The inner Try swallows any error from that branch without a message. So only a
    ''' failure to read the current folder's name reaches the outer Catch. A selected item that is
    ''' not a mail does nothing visible.
    ''' </summary>
    Private Sub ForwardEmailForInspection()
        GCalledFromActionsStr = "Forward for Inspection"
        Application.DoEvents()
        If GOptionDebugMode = True Then LogDebug("Run Forward for Inspection")
        Dim actxplr As Outlook.Explorer = Nothing
        Dim selection As Outlook.Selection = Nothing
        actxplr = CurrentInstance.OutlookApp.ActiveExplorer
        If Not actxplr Is Nothing Then
            Try
                Application.DoEvents()
                GFolderNameForLog = actxplr.CurrentFolder.Name
                Try
                    selection = actxplr.Selection
                Catch
                End Try
                Try
                    If Not selection Is Nothing AndAlso selection.Count <> 0 And actxplr.CurrentFolder.Items.Count <> 0 Then
                        If selection.Count = 1 Then
                            Dim msg As Outlook.MailItem = TryCast(selection(1), Outlook.MailItem)
                            If Not msg Is Nothing Then
                                Dim MyNewMail As Outlook._MailItem = OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
                                MyNewMail.Subject = "Please inspect the attached e-mail."
                                MyNewMail.To = "Support@vendor.example"
                                Dim Attachs As Outlook.Attachments = Nothing
                                Dim objAttachment As Outlook.Attachment = Nothing
                                Try
                                    Attachs = MyNewMail.Attachments
                                    ' olEmbeddeditem attaches the mail item itself, at position 1,
                                    ' under the display name given. If this fails, the error is
                                    ' shown and the new mail still opens, without the attachment.
                                    objAttachment = Attachs.Add(msg, Outlook.OlAttachmentType.olEmbeddeditem, 1, "Suspicious e-mail")
                                Catch ex As Exception
                                    MessageBox.Show("ForwardEmailForInspection - " & ex.Message, "RansomSaver ")
                                Finally
                                    If Not IsNothing(objAttachment) Then ReleaseIfComObject(objAttachment)
                                    If Not IsNothing(Attachs) Then ReleaseIfComObject(Attachs)
                                End Try
                                ' Display(True) is modal, so execution waits here until the
                                ' compose window closes. Only then are the new mail and the source
                                ' mail released.
                                MyNewMail.Display(True)
                                If Not MyNewMail Is Nothing Then ReleaseIfComObject(MyNewMail)
                                If Not msg Is Nothing Then ReleaseIfComObject(msg)
                            End If

                            GC.Collect()
                            Application.DoEvents()
                        Else
                            MsgBox(My.Resources.LOneEmail & vbNewLine, MsgBoxStyle.Information, "RansomSaver")
                        End If
                    Else
                        MsgBox(My.Resources.LSelectAnEmail & vbNewLine, MsgBoxStyle.Information, "RansomSaver")
                    End If
                Catch ex As Exception

                End Try
            Catch ex As Exception
                MsgBox("AM_ForwardEmailForInspection - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
            End Try
        End If
        If Not actxplr Is Nothing Then ReleaseIfComObject(actxplr)
        If Not selection Is Nothing Then ReleaseIfComObject(selection)
    End Sub

    Private Sub AdxRibbonButton4_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButton4.OnClick
        RequestSupport()
    End Sub
    ''' <summary>
    ''' Opens the support page in the default browser through the shell. Any failure is ignored
    ''' without a message.
    ''' </summary>
    Private Sub RequestSupport()
        Application.DoEvents()
        Application.DoEvents()

        Dim strPath As String = ""
        Try
            strPath = "https://www.vendor.example/product/support/"
            Process.Start(strPath)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AdxRibbonButtonShowHowItWorks_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonShowHowItWorks.OnClick
        ShowHowItWorks()
    End Sub
    ''' <summary>
    ''' Works like RequestSupport, except that a failure is reported in a message box.
    ''' </summary>
    Private Sub ShowHowItWorks()
        Application.DoEvents()
        Application.DoEvents()

        Dim strPath As String = ""
        Try
            strPath = "https://www.vendor.example/product/quick-start/"
            Process.Start(strPath)
        Catch ex As Exception
            MsgBox("AM_ShowHowItWorks - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
        End Try
    End Sub
    Private Sub AdxCommandBarButton6_Click(sender As Object) Handles AdxCommandBarButton6.Click
        ShowHowItWorks()
    End Sub

    Private Sub AdxCommandBarButton7_Click(sender As Object) Handles AdxCommandBarButton7.Click
        RequestSupport()
    End Sub

    Private Sub AdxCommandBarButton4_Click(sender As Object)
        ForwardEmailForInspection()
    End Sub

    Private Sub AdxCommandBarButton8_Click(sender As Object) Handles AdxCommandBarButton8.Click
        RecheckEmail()
    End Sub

    Private Sub AdxCommandBarButton4_Click_1(sender As Object) Handles AdxCommandBarButton4.Click
        ForwardEmailForInspection()
    End Sub

    Private Sub AdxRibbonButtonWhiteList_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonWhiteList.OnClick
        Whitelist()
    End Sub

    Private Sub adx_rbtn_AddToWhiteList_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles adx_rbtn_AddToWhiteList.OnClick
        AddToWhiteList()
    End Sub

    Private Sub Rbnt_WhitelistSendFolder_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles Rbnt_WhitelistSendFolder.OnClick
        WhitelistSendFolder()
    End Sub

    Function IsValidEmailFormat(s As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(s, "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$")
    End Function
    ''' <summary>
    ''' After a Yes answer, walks every item in the default Sent Items folder. For each recipient
    ''' with a valid address, it adds the lowercased address to Dict_emails and whitelist.txt, and
    ''' the address's domain to Dict_PhishSaverEmailDomains and PhishSaverwhitelist.txt. Only
    ''' entries not already in the dictionaries are written, and the two counters count just those.
    ''' Declared without a return type, it returns Object, and it is left as Nothing on every path.
    ''' </summary>
    Function WhitelistSendFolder()
        Dim result As DialogResult = MessageBox.Show(My.Resources.LSentWhL, "RansomSaver", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            Dim outlookNs As Outlook.NameSpace = Nothing
            Dim fldr As Outlook.Folder = Nothing
            Dim items As Outlook.Items = Nothing
            Dim MI As Outlook.MailItem = Nothing
            Dim recip As Outlook.Recipient = Nothing
            Dim EmailAddress As String
            Dim SendWhiteListCount As Integer = 0
            Dim DomWhiteListCount As Integer = 0
            Try
                ' The wait cursor is reset in the Catch, in the Finally and after the Try, so no
                ' exit from the Yes branch leaves it showing.
                Cursor.Current = Cursors.WaitCursor
                outlookNs = OutlookApp.GetNamespace("MAPI")
                fldr = outlookNs.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail)
                If Not fldr Is Nothing Then
                    items = fldr.Items
                    ' Count is read once and items are fetched by one-based index, so the loop
                    ' covers the folder as it stood when the scan began.
                    Dim count As Integer = items.Count
                    For i As Integer = 1 To count
                        ' Entries that are not a MailItem give Nothing here and are skipped.
                        MI = TryCast(items(i), Outlook.MailItem)
                        If Not MI Is Nothing Then
                            Dim recipients As Outlook.Recipients = MI.Recipients
                            If recipients.Count <> 0 Then
                                For Each recip In recipients
                                    EmailAddress = recip.Address
                                    ' An address that fails the format check, such as one with no
                                    ' at sign, is skipped entirely, along with its domain.
                                    If IsValidEmailFormat(EmailAddress) Then

                                        ' Add this email to the whitelist file and variables
                                        If Dict_emails.ContainsKey(EmailAddress.ToLower) Then
                                        Else
                                            ' Keys are lowercased for both the lookup above and
                                            ' this Add, so the same address in any casing is added
                                            ' once.
                                            Dict_emails.Add(EmailAddress.ToLower, True)
                                            Dim listPath As String = GlobalVariables.ProjectPath & "/whitelist.txt"
                                            Dim list As New List(Of String)
                                            ' Each new address rewrites the whole file: all lines
                                            ' are read, the address is appended, and everything is
                                            ' written back. The file must already exist, or
                                            ' ReadAllLines throws and the Catch ends the scan with
                                            ' a message.
                                            list.AddRange(System.IO.File.ReadAllLines(listPath))
                                            list.Add(EmailAddress.ToLower)
                                            System.IO.File.WriteAllLines(listPath, list.ToArray())
                                            SendWhiteListCount += 1
                                        End If

                                        ' Add this email domain to the whitelist file and variables
                                        Dim index As Integer = EmailAddress.IndexOf("@")
                                        Dim dotindex As Integer = EmailAddress.IndexOf(".", index)
                                        Dim strDomain As String = EmailAddress.Substring(index + 1, dotindex - 1 - index)
                                        Dim strEmailDomain As String = EmailAddress.Substring(index + 1)
                                        ' Don't save on excluded domain list.
                                        If PhishSaverExcludedDomains.ContainsKey(strDomain.ToLower) OrElse PhishSaverExcludedDomains.ContainsKey(strDomain.ToLower & ".") Then
                                        Else
                                            ' The exclusion test uses only the first label, with
                                            ' and without a trailing dot. The full domain after
                                            ' the at sign is what gets stored and counted.
                                            If Dict_PhishSaverEmailDomains.ContainsKey(strEmailDomain.ToLower) Then
                                            Else
                                                Dict_PhishSaverEmailDomains.Add(strEmailDomain.ToLower, True)
                                                Dim domainListPath As String
                                                domainListPath = GlobalVariables.ProjectPath & "/PhishSaverwhitelist.txt"
                                                Dim domainList As New List(Of String)
                                                domainList.AddRange(System.IO.File.ReadAllLines(domainListPath))
                                                domainList.Add(strEmailDomain.ToLower)
                                                System.IO.File.WriteAllLines(domainListPath, domainList.ToArray())
                                                DomWhiteListCount += 1
                                            End If
                                        End If


                                    End If
                                    ' recip is set to Nothing after its release so that the
                                    ' Finally does not release it a second time. MI is handled the
                                    ' same way below.
                                    ReleaseIfComObject(recip)
                                    recip = Nothing
                                Next
                            End If
                            ReleaseIfComObject(recipients)
                            ReleaseIfComObject(MI)
                            MI = Nothing
                        End If
                    Next
                    ' The summary appears only when the Sent Items folder was found. The counts
                    ' include only entries added during this run.
                    MessageBox.Show(My.Resources.LNewWhL & SendWhiteListCount.ToString & Environment.NewLine & My.Resources.LNewDomWhL & DomWhiteListCount.ToString, "RansomSaver")
                End If
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                MessageBox.Show("WhitelistSent - " & ex.Message, "RansomSaver")
            Finally
                ' Only objects left over from an exception in the middle of the loop are still set
                ' here, because the loop clears recip and MI after each release.
                If Not recip Is Nothing Then ReleaseIfComObject(recip)
                If Not MI Is Nothing Then ReleaseIfComObject(MI)
                If Not items Is Nothing Then ReleaseIfComObject(items)
                If Not fldr Is Nothing Then ReleaseIfComObject(fldr)
                If Not outlookNs Is Nothing Then ReleaseIfComObject(outlookNs)
                Cursor.Current = Cursors.Default
            End Try
            Cursor.Current = Cursors.Default
        Else
            Exit Function
        End If
    End Function
    Private Sub AdxWhitelistSendFolder_Click(sender As Object) Handles AdxWhitelistSendFolder.Click
        WhitelistSendFolder()
    End Sub

    Private Sub AdxOutlookAppEvents_ItemLoad(sender As Object, item As Object) Handles AdxOutlookAppEvents.ItemLoad
    End Sub
    ''' <summary>
    ''' Removes every character that Path.GetInvalidFileNameChars reports, with one Replace pass per
    ''' character. For example, a:b?.txt becomes ab.txt.
    ''' </summary>
    Private Function RemoveInvalidFileNameChars(UserInput As String) As String
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            UserInput = UserInput.Replace(c, "")
        Next
        Return UserInput
    End Function
    Private Sub AdxRibbonButton5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButton5.OnClick
        PhishSaverWhitelist()
    End Sub
    ''' <summary>
    ''' Adds a text user property holding Scanned and saves the mail so that the mark persists.
    ''' CheckIfEmailIsAlreadyScannedPhishSaver reads the same name and value. The False argument
    ''' keeps the property out of the folder's fields. Any failure, including one in Save, is
    ''' swallowed, so the mail can stay unmarked without notice.
    ''' </summary>
    Public Sub MarkEmailAsScanned_PhishSaver(ByVal email As Outlook.MailItem)
        Dim userProperties As Outlook.UserProperties = Nothing
        Dim userProperty As Outlook.UserProperty = Nothing
        Try
            userProperties = email.UserProperties
            userProperty = userProperties.Add("PhishSaver", Outlook.OlUserPropertyType.olText, False, 1)
            userProperty.Value = "Scanned"
            email.Save()
        Catch ex As Exception

        Finally
            If Not IsNothing(userProperty) Then ReleaseIfComObject(userProperty)
            If Not IsNothing(userProperties) Then ReleaseIfComObject(userProperties)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the user property written by MarkEmailAsScanned_PhishSaver exists and
    ''' holds Scanned. A missing property, any other value or any exception gives False. The Finally
    ''' releases both COM objects even after the Return statements.
    ''' </summary>
    Public Function CheckIfEmailIsAlreadyScannedPhishSaver(ByVal email As Outlook.MailItem) As Boolean
        Dim UPs As Outlook.UserProperties = Nothing
        Dim aUserProp As Outlook.UserProperty = Nothing
        Try
            UPs = email.UserProperties
            aUserProp = UPs.Find("PhishSaver")
            If Not IsNothing(aUserProp) Then
                ' Under Option Compare Text this comparison ignores case, so a value of scanned
                ' also returns True.
                If aUserProp.Value = "Scanned" Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(aUserProp) Then ReleaseIfComObject(aUserProp)
            If Not IsNothing(UPs) Then ReleaseIfComObject(UPs)
        End Try
    End Function

    Private Sub AdxRibbonButton6_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)

    End Sub
    ''' <summary>
    ''' A Sent Items scan that collects only domains. For each valid recipient address, the full
    ''' lowercased text after the at sign is added to Dict_PhishSaverEmailDomains and appended to
    ''' PhishSaverwhitelist.txt if it is new. Unlike WhitelistSendFolder, it has no excluded-domain
    ''' check and writes no addresses. It returns Object and leaves it as Nothing.
    ''' </summary>
    Function PhishSaverWhitelistSendFolder()
        Dim result As DialogResult = MessageBox.Show(My.Resources.LSentWhL, "RansomSaver", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            Dim outlookNs As Outlook.NameSpace = Nothing
            Dim fldr As Outlook.Folder = Nothing
            Dim items As Outlook.Items = Nothing
            Dim DomWhiteListCount As Integer = 0
            ' There is no Catch. An exception leaves this function once the Finally has reset the
            ' cursor and released the folder objects.
            Try
                Cursor.Current = Cursors.WaitCursor
                outlookNs = OutlookApp.GetNamespace("MAPI")
                fldr = outlookNs.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail)
                If Not fldr Is Nothing Then
                    items = fldr.Items
                    Dim count As Integer = items.Count
                    For i As Integer = 1 To count
                        Dim MI As Outlook.MailItem = TryCast(items(i), Outlook.MailItem)
                        If Not MI Is Nothing Then
                            Dim recip As Outlook.Recipient = Nothing
                            For Each recip In MI.Recipients
                                Dim EmailAddress As String = recip.Address
                                Dim index As Integer = EmailAddress.IndexOf("@")
                                Dim strDomain As String = EmailAddress.Substring(index + 1)
                                ' Like the Sent Items whitelist, only valid addresses give a domain.
                                If Not IsValidEmailFormat(EmailAddress) OrElse Dict_PhishSaverEmailDomains.ContainsKey(strDomain.ToLower) Then
                                Else
                                    Dict_PhishSaverEmailDomains.Add(strDomain.ToLower, True)
                                    Dim domainListPath As String
                                    domainListPath = GlobalVariables.ProjectPath & "/PhishSaverwhitelist.txt"
                                    Dim domainList As New List(Of String)
                                    ' Uses the same read, append and write-back steps as
                                    ' WhitelistSendFolder, once per new domain. A missing file
                                    ' throws out of this function.
                                    domainList.AddRange(System.IO.File.ReadAllLines(domainListPath))
                                    domainList.Add(strDomain.ToLower)
                                    System.IO.File.WriteAllLines(domainListPath, domainList.ToArray())
                                    DomWhiteListCount += 1
                                End If
                                ReleaseIfComObject(recip)
                            Next
                        End If
                        If Not MI Is Nothing Then ReleaseIfComObject(MI)
                    Next
                    MessageBox.Show(My.Resources.LNewDomWhL & DomWhiteListCount.ToString, "RansomSaver")
                End If
            Finally
                If Not items Is Nothing Then ReleaseIfComObject(items)
                If Not fldr Is Nothing Then ReleaseIfComObject(fldr)
                If Not outlookNs Is Nothing Then ReleaseIfComObject(outlookNs)
                Cursor.Current = Cursors.Default
            End Try
            Cursor.Current = Cursors.Default
        Else
            Exit Function
        End If
    End Function
    Private Sub adx_rbtn_AddToPhishSaverWhiteList_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles adx_rbtn_AddToPhishSaverWhiteList.OnClick
        AddToPhishSaverWhiteList()
    End Sub

    ''' <summary>
    ''' Keeps a single form instance in ofrmPhishSaverWhitelist. The first call creates and shows
    ''' it, and later calls show that same instance again.
    ''' </summary>
    Private Sub PhishSaverWhitelist()
        If ofrmPhishSaverWhitelist Is Nothing Then
            ofrmPhishSaverWhitelist = New frmPhishSaverWhitelist
            ofrmPhishSaverWhitelist.Show()
        Else
            ofrmPhishSaverWhitelist.Show()
        End If
    End Sub
    Private Sub adxPhishWhitelist_Click(sender As Object) Handles adxPhishWhitelist.Click
        PhishSaverWhitelist()
    End Sub

    ''' <summary>
    ''' Works the same way as PhishSaverWhitelist, using ofrmWhitelist for the address whitelist
    ''' form.
    ''' </summary>
    Private Sub Whitelist()
        Application.DoEvents()
        If ofrmWhitelist Is Nothing Then
            ofrmWhitelist = New frmWhitelist()
            ofrmWhitelist.Show()
        Else
            ofrmWhitelist.Show()
        End If
    End Sub

    Private Sub AdxCommandBarButton5_Click(sender As Object) Handles AdxCommandBarButton5.Click
        Whitelist()
    End Sub

    Private Sub AdxCommandBarButton9_Click(sender As Object) Handles AdxCommandBarButton9.Click
        AddToWhiteList()
    End Sub
End Class

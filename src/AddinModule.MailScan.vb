Option Compare Text

Imports System.Collections.Generic
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports HtmlAgilityPack
Imports System.IO
Imports MetroFramework.Forms

Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Code to implement attachment scan when email selected for viewing"


    ''' <summary>
    ''' Returns True only when the item has a "RansomSaver" property whose value equals "Scanned",
    ''' compared case-insensitively under Option Compare Text. A missing property or any exception
    ''' gives False. It reads the tag that MarkEmailAsScanned writes, and the selection handler uses
    ''' it to skip items it has already checked.
    ''' </summary>
    Public Function CheckIfEmailIsAlreadyScanned(ByVal email As Outlook.MailItem) As Boolean
        Dim ups As Outlook.UserProperties = Nothing
        Dim up As Outlook.UserProperty = Nothing
        Try
            ups = email.UserProperties
            ' Find gives Nothing when the property is absent, which leads to the False branch.
            up = ups.Find("RansomSaver")
            If Not IsNothing(up) Then
                If up.Value = "Scanned" Then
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
            ' This Finally runs after each Return, so both COM objects are released on every path.
            If Not IsNothing(up) Then
                ReleaseIfComObject(up)
            End If
            If Not IsNothing(ups) Then
                ReleaseIfComObject(ups)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Adds or updates a "RansomSaver" text property set to "Scanned" and saves the item.
    ''' CheckAndClean calls it on flagged items before moving or deleting them, and the selection
    ''' handler calls it after each scan. Failures are swallowed, so the item may stay untagged and
    ''' be scanned again on a later selection.
    ''' </summary>
    Public Sub MarkEmailAsScanned(ByVal email As Outlook.MailItem)
        Dim ups As Outlook.UserProperties = Nothing
        Dim up As Outlook.UserProperty = Nothing
        Try
            ups = email.UserProperties
            up = ups.Add("RansomSaver", Outlook.OlUserPropertyType.olText, False, 1)
            up.Value = "Scanned"
            ' Save writes the new property to the item. Without it, CheckIfEmailIsAlreadyScanned
            ' would find no tag on later selections.
            email.Save()
        Catch ex As Exception

        Finally
            If Not IsNothing(up) Then
                ReleaseIfComObject(up)
            End If
            If Not IsNothing(ups) Then
                ReleaseIfComObject(ups)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every selection change unless GScanDisabled is set. Only the first selected item is
    ''' used. If it is a mail item with a ReceivedByName, the optional PhishSaver pass strips links
    ''' from untagged mail outside the root Sent Items folder. Then the attachment scan runs, unless
    ''' the sender is whitelisted or the item already carries the RansomSaver tag.
    ''' </summary>
    Private Sub AdxOutlookAppEvents_ExplorerSelectionChange(sender As Object, explorer As Object) Handles AdxOutlookAppEvents.ExplorerSelectionChange
        If GScanDisabled Then Exit Sub
        GCalledFromActionsStr = "Single Email Scan,"
        GC.Collect()
        Dim oExplorer As Outlook.Explorer
        ' The event passes the explorer as Object, so it is assigned to a typed variable before
        ' its folder and selection are read.
        oExplorer = explorer

        'Do not scan the RansomSaver folder
        If oExplorer.CurrentFolder.Name = "RansomSaver" Then
            Exit Sub
        End If
        If GOptionsDoNotScanInDeletedItems = True And oExplorer.CurrentFolder.Name = GDefaultDeletedItemsName Then
            Exit Sub
        End If

        ' CheckAndClean uses this global in its incident log lines.
        GFolderNameForLog = oExplorer.CurrentFolder.Name
        Dim oItemsInSelectedFolder As Microsoft.Office.Interop.Outlook.Selection = Nothing
        Try
            ' If reading the selection fails, it stays Nothing and the handler exits on the next
            ' line.
            oItemsInSelectedFolder = oExplorer.Selection
        Catch
        End Try
        If oItemsInSelectedFolder Is Nothing Then Exit Sub
        Dim count As Integer = oItemsInSelectedFolder.Count
        If count = 0 Then Exit Sub
        Dim oitem As Outlook.MailItem
        Dim oitem2 As Outlook.MailItem

        ' Only the first item is examined, whatever the selection count. Non-mail items cast to
        ' Nothing.
        oitem = TryCast(oItemsInSelectedFolder.Item(1), Outlook.MailItem)

        ' Jumping to GetOut skips both scans but still runs the cleanup.
        If oitem Is Nothing Then GoTo GetOut

        Try
            ' A second reference to the same selected item. This one is released inside the Try,
            ' while oitem is released at GetOut.
            oitem2 = TryCast(oItemsInSelectedFolder.Item(1), Outlook.MailItem)
            If oitem2 Is Nothing Then GoTo GetOut
            ' Items with no ReceivedByName skip both the PhishSaver pass and the attachment scan.
            If oitem2.ReceivedByName Is Nothing = False Then
                Dim SenderEmailAddresstoprocess As String


                Try

                    If PhishSaver = True Then

                        Dim olNs As Outlook.NameSpace
                        Dim olSentFolder As Outlook.MAPIFolder
                        'Retrieving the Sent Items folder
                        olNs = Me.OutlookApp.Session
                        ' The default Sent Items folder is matched by EntryID, so only its root is
                        ' skipped. Its subfolders are still processed.
                        olSentFolder = olNs.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)

                        'Do not scan email in the root Sent Items folder
                        If oExplorer.CurrentFolder.EntryID = olSentFolder.EntryID Then GoTo AfterPhishSaver

                        Dim doc As New HtmlDocument()
                        ' Collects each removed URL once, as a key. A duplicate Add throws and is
                        ' swallowed below, so repeated links are logged only once.
                        Dim dict_Phish As New Dictionary(Of String, Integer)
                        Dim PhishSaverEmailMessageID As String = ""
                        Dim PhishSaverEmailReceivedDate As DateTime = Nothing

                        'Check to see if email was already scanned, any one action will mark email as scanned
                        If CheckIfEmailIsAlreadyScannedPhishSaver(oitem) Then GoTo AfterPhishSaver
                        ' if not yet scanned then mark email now
                        MarkEmailAsScanned_PhishSaver(oitem)
                        ' The parsed document is a snapshot of the body. All edits below go to
                        ' oitem.HTMLBody by string replacement, never back into doc.
                        doc.LoadHtml(oitem.HTMLBody)
                        oitem.Save()
                        Dim PhishSaverSenderDomain As String = ""
                        Try
                            ' HtmlAgilityPack's SelectNodes returns Nothing when no anchor has an
                            ' href. For Each over Nothing then throws, and the empty Catch moves
                            ' straight on to the plain-text pass.
                            For Each node As HtmlNode In doc.DocumentNode.SelectNodes("//a[@href]")
                                ' mailto anchors are left as they are.
                                If node.OuterHtml.Contains("mailto:") = False Then
                                    Dim HREF As String = node.Attributes("href").Value
                                    'Replace Text in message with "Link replaced by RansomSaver"
                                    PhishSaverSenderDomain = ExtractDomainfromURL(HREF)
                                    ' Links whose extracted domain is a key in the PhishSaver
                                    ' domain whitelist are kept unchanged.
                                    If Not GlobalVariables.Dict_PhishSaverEmailDomains.ContainsKey(PhishSaverSenderDomain) Then


                                        ' When the link text holds letters, for example "Click
                                        ' here", it becomes "Link replaced by RansomSaver". The
                                        ' original markup is captured first so the old text can be
                                        ' found in the body.
                                        If (node.InnerText.Length > 0 And node.InnerText IsNot Nothing) And CheckForAlphaCharacters(node.InnerText) = True Then
                                            Dim strOrig As String = node.OuterHtml
                                            node.InnerHtml = node.InnerHtml.Replace(node.InnerText, "Link replaced by RansomSaver")
                                            ' String Replace changes every occurrence of this
                                            ' exact markup in the body, not only the one this node
                                            ' came from.
                                            oitem.HTMLBody = oitem.HTMLBody.Replace(strOrig, node.OuterHtml)
                                        End If
                                        ' String.Contains compares ordinally, so only a lowercase
                                        ' "http" in the anchor markup leads to the href being
                                        ' removed.
                                        If node.OuterHtml.Contains("http") Then
                                            'delete the link from the email
                                            Try
                                                dict_Phish.Add(HREF, 1)
                                            Catch
                                            End Try
                                            ' Every occurrence of the URL text is blanked, which
                                            ' leaves href="" in the markup.
                                            oitem.HTMLBody = oitem.HTMLBody.Replace(HREF, "")
                                        End If
                                    End If
                                End If
                            Next
                        Catch
                        End Try
                        ' Grab in clear text links at end and process them
                        Dim SearchString As String = "href=""http"
                        ' The second pass catches links still present in the raw body, for example
                        ' ones the parser did not return. InStr positions are 1-based.
                        Dim SearchStringPosition As Integer = -1
                        Dim SearchStartPosition As Integer = 1
                        Dim strHREF As String
                        Dim tPhishSaverSenderDomain As String
                        Do
                            ' InStr with CompareMethod.Text matches href="http in any casing and
                            ' returns 0 when none remains.
                            SearchStringPosition = InStr(SearchStartPosition, oitem.HTMLBody, SearchString, CompareMethod.Text)
                            ' A nonzero position converts to True.
                            If SearchStringPosition Then
                                Dim endPos = oitem.HTMLBody.IndexOf(""""c, SearchStringPosition + 6)
                                strHREF = oitem.HTMLBody.Substring(SearchStringPosition + 5, (endPos) - (SearchStringPosition + 5))
                                tPhishSaverSenderDomain = ExtractDomainfromURL(strHREF)
                                If Not GlobalVariables.Dict_PhishSaverEmailDomains.ContainsKey(tPhishSaverSenderDomain) Then


                                    Try
                                        dict_Phish.Add(strHREF, 1)
                                    Catch
                                    End Try
                                    ' After blanking, href="" no longer matches, so the next InStr
                                    ' starts from the same position. Only whitelisted links move
                                    ' the start one past the match, which keeps the loop from
                                    ' stopping on them.
                                    oitem.HTMLBody = oitem.HTMLBody.Replace(strHREF, "")

                                Else
                                    SearchStartPosition = SearchStringPosition + 1
                                End If
                            End If
                        Loop Until SearchStringPosition = False
                        ' Persists both passes' body edits to the item.
                        oitem.Save()

                        ' The value read through the PropertyAccessor becomes the message ID used
                        ' in the log file name.
                        Dim myProp As Outlook.PropertyAccessor = oitem.PropertyAccessor
                        PhishSaverEmailMessageID = myProp.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x1035001E").ToString
                        PhishSaverEmailReceivedDate = oitem.ReceivedTime
                        If myProp IsNot Nothing Then ReleaseIfComObject(myProp)
                        ' Save the Dictionary to a text file
                        Dim LocalAppFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
                        ' The log folder sits under the user's local application data directory.
                        Dim PhishSaverAppDataFolder As String = System.IO.Path.Combine(LocalAppFolder, "Contoso Ltd/RansomSaver4/PhishSaver/")
                        ' Dots separate hours and minutes because a colon is not allowed in a
                        ' Windows file name.
                        Dim PhishSaverDateFormat As String = "yyyy-MMM-d HH.mm"
                        Dim PhishSaverCleanMessageID As String = RemoveInvalidFileNameChars(PhishSaverEmailMessageID)
                        ' The file name is the cleaned message ID, a space, the formatted received
                        ' time and ".txt". Two items with the same ID and minute share one file.
                        Dim PhishSaverFileName As String = PhishSaverAppDataFolder & PhishSaverCleanMessageID & " " & PhishSaverEmailReceivedDate.ToString(PhishSaverDateFormat) & ".txt"
                        If Directory.Exists(PhishSaverAppDataFolder) = True Then
                        Else
                            ' CreateDirectory also creates any missing parent folders.
                            Directory.CreateDirectory(PhishSaverAppDataFolder)
                        End If

                        ' True opens the file in append mode, so a later run for the same name
                        ' adds another block instead of overwriting.
                        Dim save As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(PhishSaverFileName, True)

                        save.WriteLine("Message links removed by RansomSaver")
                        save.WriteLine("--------------------------------------------")
                        save.WriteLine("  ")
                        save.WriteLine("  ")
                        ' Each URL removed by either pass is written once, followed by two spacer
                        ' lines.
                        For Each sOut As KeyValuePair(Of String, Integer) In dict_Phish
                            save.WriteLine(sOut.Key)
                            save.WriteLine("  ")
                            save.WriteLine("  ")
                        Next
                        save.Close()
                        dict_Phish.Clear()
' Reached after a normal pass, or by the jump for already-tagged items and the Sent Items root, so
' the namespace and folder are released on each of those paths.
AfterPhishSaver:
                        If olSentFolder IsNot Nothing Then ReleaseIfComObject(olSentFolder)
                        If olNs IsNot Nothing Then ReleaseIfComObject(olNs)
                    End If


                Catch ex As Exception
                    ' Errors from the PhishSaver pass are shown, but the attachment scan below
                    ' still runs.
                    MessageBox.Show("AM_ExplorerSelectionChange - " & ex.Message, "RansomSaver")
                End Try


                If GOptionDebugMode Then LogDebug("Run AdxOutlookAppEvents_ExplorerSelectionChange")
                ' The whitelist is keyed in lowercase, so the sender's address is lowercased
                ' before the lookup.
                SenderEmailAddresstoprocess = oitem2.SenderEmailAddress.ToString

                If Dict_emails.ContainsKey(SenderEmailAddresstoprocess.ToLower) = False Then
                    ' The tag is written after CheckAndClean returns, whether or not anything was
                    ' flagged.
                    If CheckIfEmailIsAlreadyScanned(oitem2) = False Then
                        CheckAndClean(oitem2, True)
                        MarkEmailAsScanned(oitem2)
                    End If
                End If
                If oitem2 IsNot Nothing Then
                    ReleaseIfComObject(oitem2)
                End If
            End If
        Catch ex As Exception
        End Try
' Every exit after the selection has been read arrives here, so the selection and the first item
' reference are released.
GetOut:
        GC.Collect()
        If oItemsInSelectedFolder IsNot Nothing Then
            ReleaseIfComObject(oItemsInSelectedFolder)
        End If
        If oitem IsNot Nothing Then
            ReleaseIfComObject(oitem)
        End If

    End Sub

    ''' <summary>
    ''' Writes the string into a memory stream in the given encoding, flushes it, and returns the
    ''' stream rewound to 0. Encodings with a preamble, such as Encoding.UTF8, put it at the
    ''' stream's start. The writer is not disposed, because disposing it would also close the stream
    ''' being returned.
    ''' </summary>
    Public Shared Function StringToStream(ByVal input As String, ByVal enc As System.Text.Encoding) As Stream
        Dim s As New System.IO.MemoryStream()
        Dim sw As New StreamWriter(s, enc)
        sw.Write(input)
        sw.Flush()
        ' Rewinding lets the caller read from the first byte. Without it, a read would start at
        ' the end and get nothing.
        s.Position = 0
        Return s
    End Function


#End Region
#Region "Check Attachments"
    '== This method checks all of the attachments in the item =====================
    '== It uses the .AsText property of the attachment - which is rather unique
    Private Function CheckAndClean(ByVal OutlookItem As Outlook.MailItem, ByVal ShowNotify As Boolean) As Boolean

        ' Returns True when an attachment or the first plain-text link is judged suspect.
        ' Attachments are walked through a Redemption RDO wrapper, and the loop stops at the first
        ' hit. GlobalVariables.attach keeps pointing at that attachment so the logging and removal
        ' steps can use it. The move, delete and strip actions depend on the option flags, but the
        ' return value does not.
        Dim Stuff As Object
        Dim lOffset As Integer
        Dim temp As String
        Dim bSuspectAttachment As Boolean = False
        Dim ThreatFound As String = ""
        Try
            ' rItem is a shared field. It is released near the end of the outer Try only if no
            ' exception occurs before that line.
            rItem = DirectCast(GlobalVariables.Session.GetRDOObjectFromOutlookObject(OutlookItem), Redemption.IRDOMail)

            For Each GlobalVariables.attach In rItem.Attachments
                bSuspectAttachment = False
                Try
                ' Content checks run only for names that MyInStr matches against ExtensionsToScan.
                ' Other attachments go straight to the blocked-extension test below.
                If MyInStr(GlobalVariables.attach.FileName.ToLower(), ExtensionsToScan) = True Then
                    ' Only by-value attachments, meaning embedded file data, are read.
                    If GlobalVariables.attach.Type = Redemption.rdoAttachmentType.olByValue Then
                        ' InStrRev is nonzero when ".zip" appears anywhere in the name, so
                        ' "a.zip.txt" also takes this branch.
                        If InStrRev(GlobalVariables.attach.FileName.ToLower(), ".zip") <> 0 Then
                            Stuff = GlobalVariables.attach.AsText
                            ' When ReturnSearchableZipPart yields an empty string, the whole
                            ' attachment text is searched instead.
                            Stuff = ReturnSearchableZipPart(Stuff)
                            If Len(Stuff) = 0 Then Stuff = GlobalVariables.attach.AsText
                            If MyInStr(CStr(Stuff), GlobalVariables.BlockedExtensionsInArchives) = True Then
                                ' When the blocked extension that MyInStr reported is itself an
                                ' archive type and nested archives are not treated as ransomware,
                                ' the file is not flagged, though ThreatFound is still set and
                                ' logged.
                                If GNestedZipRarAsRansomWare = False And (GExtensionFoundInMyInStr = ".rar" Or GExtensionFoundInMyInStr = ".zip" Or GExtensionFoundInMyInStr = ".7z") Then
                                    bSuspectAttachment = False
                                Else
                                    bSuspectAttachment = True
                                End If
                                ThreatFound = "Malware found, Zip file contains a dangerous/blocked extension : " & GExtensionFoundInMyInStr
                                If GOptionDebugMode Then LogDebug(ThreatFound)
                            End If
                        ElseIf InStrRev(GlobalVariables.attach.FileName.ToLower(), ".rar") <> 0 Or InStrRev(GlobalVariables.attach.FileName.ToLower(), ".7z") <> 0 Then
                            '== Got a Rar file in GlobalVariables.attach

                            Stuff = ""
                            ' ".7z" is tested first, so a name containing both ".7z" and ".rar"
                            ' uses the 7Z reader.
                            If InStrRev(GlobalVariables.attach.FileName.ToLower(), ".7z") <> 0 Then
                                Stuff = Ret7ZFileName(DirectCast(GlobalVariables.attach.AsArray, Byte()))
                            ElseIf InStrRev(GlobalVariables.attach.FileName.ToLower(), ".rar") <> 0 Then
                                Stuff = RetRarFileName(DirectCast(GlobalVariables.attach.AsArray, Byte()))
                            End If
                            If MyInStrRAR(CStr(Stuff), GlobalVariables.BlockedExtensionsInArchives) = True Then
                                If GNestedZipRarAsRansomWare = False And (GExtensionFoundInMyInStr = ".rar" Or GExtensionFoundInMyInStr = ".zip" Or GExtensionFoundInMyInStr = ".7z") Then
                                    bSuspectAttachment = False
                                Else
                                    bSuspectAttachment = True
                                End If
                                ThreatFound = "Malware Found, rar/7z file contains a dangerous/blocked extension : " & GExtensionFoundInMyInStr
                                If GOptionDebugMode Then LogDebug(ThreatFound)
                            End If

                        ElseIf InStrRev(GlobalVariables.attach.FileName.ToLower(), ".doc") <> 0 Or InStrRev(GlobalVariables.attach.FileName.ToLower(), ".rtf") <> 0 Or InStrRev(GlobalVariables.attach.FileName.ToLower(), ".xls") <> 0 Or InStrRev(GlobalVariables.attach.FileName.ToLower(), ".ppt") <> 0 Then
                            Stuff = GlobalVariables.attach.AsText
                            ' Any one of these macro markers, in any casing, flags the document.
                            If InStr(Stuff, "Document_Open", CompareMethod.Text) <> 0 Or InStr(Stuff, "End Function", CompareMethod.Text) <> 0 Or InStr(Stuff, "vbaProject.bin", CompareMethod.Text) <> 0 Or InStr(Stuff, "autoopen", CompareMethod.Text) <> 0 Or InStr(Stuff, "End Sub", CompareMethod.Text) <> 0 Then
                                bSuspectAttachment = True
                                ThreatFound = "Possible Malware Found, MsOffice document had macro code in it."
                                If GOptionDebugMode Then LogDebug(ThreatFound)
                            Else
                                ' \objclass is the RTF control word that names an embedded
                                ' object's class.
                                If InStr(Stuff, "\objclass", CompareMethod.Text) <> 0 Then
                                    bSuspectAttachment = True
                                    ThreatFound = "Possible Malware Found, MsOffice document contains embedded links to other document(s)."
                                    If GOptionDebugMode Then LogDebug(ThreatFound)
                                ElseIf Len(Stuff) >= 2 AndAlso Stuff.substring(0, 1) & Stuff.substring(1, 1) = "PK" Then 'office 2007 filefound
                                    Try
                                    Catch ex As Exception
                                        MessageBox.Show("CheckAndClean - " & ex.Message, "RansomSaver ")
                                    End Try
                                End If
                            End If
                        ElseIf InStrRev(GlobalVariables.attach.FileName.ToLower(), ".pdf") <> 0 Then
                            Stuff = GlobalVariables.attach.AsText
                            If InStr(Stuff, ".doc", CompareMethod.Text) <> 0 Or InStr(Stuff, ".xls", CompareMethod.Text) <> 0 Or InStr(Stuff, ".ppt", CompareMethod.Text) <> 0 Then
                                ' A PDF is flagged only when it names an Office extension and also
                                ' contains EmbeddedFiles.
                                If InStr(Stuff, "EmbeddedFiles", CompareMethod.Text) <> 0 Then
                                    bSuspectAttachment = True
                                    ThreatFound = "Possible Malware Found, PDF contains an MsOffice document inside itself."
                                    If GOptionDebugMode Then LogDebug(ThreatFound)
                                End If
                            End If
                        End If
                    End If
                End If
                Catch ex As Exception
                    ' Any error during the content checks flags the attachment, so a file that
                    ' cannot be read counts as a threat.
                    bSuspectAttachment = True
                    ThreatFound = "Possible Malware Found, attachment could not be scanned, Filename : " & GlobalVariables.attach.FileName.ToLower()
                    If GOptionDebugMode Then LogDebug(ThreatFound)
                End Try
                ' Fallback test on the last extension. For "invoice.pdf.exe", InStrRev finds the
                ' last dot and Mid returns ".exe". A name with no dot makes Mid's start 0, which
                ' throws and leaves temp empty.
                If bSuspectAttachment = False And GlobalVariables.attach.Type = Redemption.rdoAttachmentType.olByValue Then
                    Try
                        temp = GlobalVariables.attach.FileName.ToLower()
                        lOffset = InStrRev(temp, ".")
                        temp = Mid(temp, lOffset)
                    Catch ex As Exception
                        temp = ""
                    End Try
                    If MyInStr(temp, GlobalVariables.BlockedExtensions) = True Then
                        bSuspectAttachment = True
                        ThreatFound = "Possible Malware Found, attachment filename extension found in the Blocked Extensions list, Filename : " & GlobalVariables.attach.FileName.ToLower()
                        If GOptionDebugMode Then LogDebug(ThreatFound)
                    End If
                End If
                ' Stopping here keeps GlobalVariables.attach on the flagged attachment for the
                ' steps below.
                If bSuspectAttachment Then Exit For
            Next

            '== Now check the stuff in the message body - if allowed
            If bSuspectAttachment = False Then
                ' No attachment hit: a hit from here on is in the body and names no attachment.
                GlobalVariables.attach = Nothing
                If GScanHTMLLinks Then
                    Try
                        Dim body As String = OutlookItem.Body.ToLower
                        Dim ibeginpos As Integer = 0
                        Dim sfps As Integer = 0
                        If InStr(body, "http", CompareMethod.Text) <> 0 Then
                            ibeginpos = InStr(body, "://", CompareMethod.Text)
                            body = Mid(body, ibeginpos + Len("://")).Split()(0)
                            sfps = body.LastIndexOf("/"c)
                            body = Mid(body, sfps + 1)
                            sfps = body.LastIndexOf("."c)
                            body = Mid(body, sfps + 1, 10)
                            ' Endings containing ".com" or "srvapps" are never flagged by this
                            ' check.
                            If InStr(body, ".com", CompareMethod.Text) <> 0 Or InStr(body, "srvapps", CompareMethod.Text) <> 0 Then
                                bSuspectAttachment = False
                            Else
                                If MyInStr(body, BlockedExtensionsInArchives) = True Then
                                    bSuspectAttachment = True
                                    ThreatFound = "Malware found, email contains a dangerous/blocked link that points to extension : " & GExtensionFoundInMyInStr
                                    If GOptionDebugMode Then LogDebug(ThreatFound)
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If
            End If
            ' Flagged items are tagged first. With email deletion on, the item is moved to
            ' GMoveToFolderTarget when one is set, otherwise deleted. With only attachment
            ' deletion on, the flagged attachment is removed, while a body-link hit is only
            ' logged.
            If bSuspectAttachment Then
                MarkEmailAsScanned(OutlookItem)
                If GOptionDeleteEmail Then
                    Try
                        If ShowNotify Then
                            notifyIcon1.BalloonTipTitle = "RansomSaver"
                            notifyIcon1.BalloonTipText = My.Resources.LMoveToRansFolder & vbCrLf & vbCrLf & ThreatFound
                            notifyIcon1.BalloonTipIcon = ToolTipIcon.Error
                            notifyIcon1.ShowBalloonTip(1200)
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        ' Nothing here means the hit came from the body link, so the log line
                        ' names no attachment.
                        If GlobalVariables.attach Is Nothing Then
                            LogIncident("Folder : " & GFolderNameForLog & " , subject : '" & OutlookItem.Subject & "' , " & ThreatFound)
                        Else
                            LogIncident("Folder : " & GFolderNameForLog & " , subject : '" & OutlookItem.Subject & "' contained an attachment : '" & GlobalVariables.attach.FileName & "  , " & ThreatFound)
                            If GOptionDebugMode Then LogDebug("Folder : " & GFolderNameForLog & " , subject : '" & OutlookItem.Subject & "' contained an attachment : '" & GlobalVariables.attach.FileName & "' that contained a suspicious file")
                        End If
                    Catch ex As Exception
                    End Try

                    If GMoveToFolderTarget IsNot Nothing Then
                        rItem.Move(GMoveToFolderTarget)
                    Else
                        rItem.Delete(1)
                    End If
                    ' The counter rises only after Move or Delete returns without throwing.
                    GMalwareCounter = GMalwareCounter + 1
                ElseIf GOptionDeleteAttachment And GlobalVariables.attach Is Nothing Then
                    LogIncident("Email in folder : " & GFolderNameForLog & " , with subject : '" & OutlookItem.Subject & "' , " & ThreatFound)
                ElseIf GOptionDeleteAttachment Then
                    Try
                        If ShowNotify Then
                            notifyIcon1.BalloonTipTitle = "RansomSaver"
                            notifyIcon1.BalloonTipText = My.Resources.LAttch & GlobalVariables.attach.FileName & " " & My.Resources.LContains
                            notifyIcon1.BalloonTipIcon = ToolTipIcon.Error
                            notifyIcon1.ShowBalloonTip(500)
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        LogIncident("Email in folder : " & GFolderNameForLog & " , with subject : '" & OutlookItem.Subject & "' contained an attachment : '" & GlobalVariables.attach.FileName & "  , " & ThreatFound)
                        If GOptionDebugMode Then LogDebug("Email in folder : " & GFolderNameForLog & " , with subject : '" & OutlookItem.Subject & "' contained an attachment : '" & GlobalVariables.attach.FileName & "' that contained a suspicious file")
                    Catch ex As Exception

                    End Try

                    Try
                        ' The attachment is deleted through the RDO item, and rItem.Save persists
                        ' the removal. The counter is incremented before Save, so a failing Save
                        ' still counts the attachment.
                        GlobalVariables.attach.Delete()
                        GMalwareCounter = GMalwareCounter + 1
                        rItem.Save()
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Skipped when an earlier statement in this Try throws.
            If rItem IsNot Nothing Then ReleaseIfComObject(rItem)
            If GlobalVariables.attach IsNot Nothing Then ReleaseIfComObject(GlobalVariables.attach)
        Catch ex As Exception
        End Try
        ' The item passed in is released on every path, including after a swallowed exception.
        If OutlookItem IsNot Nothing Then ReleaseIfComObject(OutlookItem)
        ' The result reflects the scan alone. It is True even when neither the deletion option nor
        ' the attachment option is on, and False for nested archives that were excused.
        Return bSuspectAttachment
    End Function

#End Region


End Class

Option Compare Text
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports Redemption
Imports AddinExpress.MSO
Imports Microsoft.Win32

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Add-in Express automatic code"

#End Region

    ''' <summary>
    ''' Runs once Outlook has finished loading the add-in. It fills the global option flags from the
    ''' per-user settings store, writing defaults on first run. It then opens a Redemption session
    ''' to find or create the move-target folder under Deleted Items. Last, it sets the project path
    ''' and may run the update check. Each block has its own Try, so a failure in one is reported or
    ''' ignored and the blocks after it still run.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
        Try
            ' An empty string means the key was never saved, so the default "false" is written and
            ' used. Otherwise the stored text is lowercased and assigned, so "TRUE" and "true"
            ' read the same.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "false")
                GlobalVariables.GOptionDeleteAttachment = False
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "")) > 0 Then
                GlobalVariables.GOptionDeleteAttachment = GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteAttachment", "").ToLower
            End If
        Catch ex As Exception
            ' Reports only this option's failure; the next option block still runs.
            MsgBox("AM_AddinStartupComplete - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try

        Try
            ' Same first-run pattern as above, but this option defaults to true.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "true")
                GlobalVariables.GOptionsDoNotScanInDeletedItems = True
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "")) > 0 Then
                GlobalVariables.GOptionsDoNotScanInDeletedItems = GetSetting(My.Application.Info.AssemblyName, "Options", "DoNotScanInDeletedItems", "").ToLower
            End If
        Catch ex As Exception
            MsgBox("AM_AddinStartupComplete - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try
        Try
            ' Defaults to true on first run.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "true")
                GlobalVariables.GOptionDeleteEmail = True
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "")) > 0 Then
                GlobalVariables.GOptionDeleteEmail = GetSetting(My.Application.Info.AssemblyName, "Options", "DeleteEmail", "").ToLower
            End If
        Catch ex As Exception
            MsgBox("AM_AddinStartupComplete - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try

        Try
            ' The capital in "False" does not matter when read back, because the stored text is
            ' lowercased before use.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "ScanHTMLLinks", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "ScanHTMLLinks", "False")
                GlobalVariables.GScanHTMLLinks = False
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "ScanHTMLLinks", "")) > 0 Then
                GlobalVariables.GScanHTMLLinks = GetSetting(My.Application.Info.AssemblyName, "Options", "ScanHTMLLinks", "").ToLower
            End If
        Catch ex As Exception
            MsgBox("AM_AddinStartupComplete - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try

        Try
            ' Defaults to true on first run.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "True")
                GlobalVariables.GNestedZipRarAsRansomWare = True
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "")) > 0 Then
                GlobalVariables.GNestedZipRarAsRansomWare = GetSetting(My.Application.Info.AssemblyName, "Options", "NestedZipRarAsRansomWare", "").ToLower
            End If
        Catch ex As Exception
            MsgBox("AM_AddinStartupComplete - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try


        Try
            ' Defaults to false on first run.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "false")
                GlobalVariables.PhishSaver = False
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "")) > 0 Then
                GlobalVariables.PhishSaver = GetSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "").ToLower
            End If
        Catch ex As Exception
            MsgBox("AM_AddinStartupComplete - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try


        ' The two deletion modes are treated as exclusive, and deleting the whole email wins.
        ' Example: both stored as "true" gives attachment False and email True. Only the in-memory
        ' flags change; the stored settings keep both values.
        If GlobalVariables.GOptionDeleteAttachment And GlobalVariables.GOptionDeleteEmail Then
            GlobalVariables.GOptionDeleteAttachment = False
            GlobalVariables.GOptionDeleteEmail = True
        End If
        '--------------------------------------------------------------------------------------------
        Try
            ' The session is created late-bound by ProgID and logged on. Its MAPIOBJECT is then
            ' replaced with Outlook's own session object, so folder lookups run against the
            ' profile Outlook already has open.
            GlobalVariables.Session = CreateObject("Redemption.RDOSession")
            GlobalVariables.Session.Logon()
            GlobalVariables.Session.MAPIOBJECT = OutlookApp.Session.MAPIOBJECT
            ' The Deleted Items folder's display name is kept in a global for use outside this
            ' method.
            Dim olDefaultDeletedItems As Redemption.RDOFolder = GlobalVariables.Session.GetDefaultFolder(rdoDefaultFolders.olFolderDeletedItems)
            GlobalVariables.GDefaultDeletedItemsName = olDefaultDeletedItems.Name
            Dim folderEntryId As Object = Nothing

            ' Add throws when the subfolder already exists, which is the normal case after the
            ' first run. The error is swallowed so the lookup below still runs.
            Try
                olDefaultDeletedItems.Folders.Add("RansomSaver") 'ErrorLine
            Catch ex As Exception
            End Try

            Try
                ' The subfolder is found by name, then reopened through the session by its EntryID
                ' and stored as the move target. If either step fails, the global target keeps
                ' whatever value it had before.
                folderEntryId = olDefaultDeletedItems.Folders.Item("RansomSaver").EntryID
                GlobalVariables.GMoveToFolderTarget = GlobalVariables.Session.GetFolderFromID(folderEntryId, , )
            Catch ex As Exception
            End Try

            If olDefaultDeletedItems IsNot Nothing Then
                ' Drops the COM reference to Deleted Items now that only the target folder is
                ' needed.
                ReleaseIfComObject(olDefaultDeletedItems)
            End If

            ' The session is logged off here but stays in the global. The Quit handler logs it off
            ' again and releases it.
            GlobalVariables.Session.Logoff()
        Catch ex As Exception
            ' The message text's hash code is shown ahead of the text itself.
            MsgBox("AM_AddinStartupComplete - " & ex.Message.GetHashCode & "  " & ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try
        If GlobalVariables.GOptionDebugMode Then LogDebug("Run AddinModule_AddinBeginShutdown")
        ' Must run before the update check, which builds its download and launch paths from
        ' ProjectPath.
        UpdateProjectPath()
        Try
            Try
                ' With no SkipUpdates value stored, the update check always runs.
                If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "SkipUpdates", "")) = 0 Then
                    CheckIfNewVersionAvailable()
                Else
                    ' A stored value that compares equal to True skips the check; any other stored
                    ' value runs it.
                    If GetSetting(My.Application.Info.AssemblyName, "Options", "SkipUpdates", "") = True Then
                        'Do nothing
                    Else
                        CheckIfNewVersionAvailable()
                    End If
                End If

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks the update endpoint for the latest version and compares it with this build's version
    ''' string. If the user agrees, it downloads the installer pair into ProjectPath, starts setup
    ''' and closes Outlook. The outer Catch is silent, so any failure before the download block ends
    ''' the method without a message.
    ''' </summary>
    Private Sub CheckIfNewVersionAvailable()
        Try
            Dim CurrentVersion As String = ""
            Dim WebVersion As String = ""
            Dim versionClient As New System.Net.WebClient
            ' The base URL comes from the UpdateCheckUrl setting and falls back to the literal
            ' default. This build's version string travels in the query.
            WebVersion = versionClient.DownloadString(GetSetting(My.Application.Info.AssemblyName, "Options", "UpdateCheckUrl", "https://updates.vendor.example/CheckUpdates1.asp") & "?Value1=&Value2=1&Value3=" & GlobalVariables.GVersionDateString & "&Value4=4")
            ' Keeps everything after the marker, since InStr gives the marker's start and 8 is its
            ' length. Example: "OK Version:abc" has the marker at 4, so Mid starts at 12 and
            ' returns "abc". With no marker, InStr gives 0 and Mid returns the reply from its 8th
            ' character.
            CurrentVersion = Mid(WebVersion, InStr(WebVersion, "Version:", CompareMethod.Text) + 8)

            ' Under Option Compare Text this is a case-insensitive text comparison. Its order
            ' matches version order only when both strings share the same fixed-width layout.
            If (GlobalVariables.GVersionDateString) < CurrentVersion Then
                ' Both strings go through CDate for display. If either does not parse as a date,
                ' the exception falls to the silent outer Catch and no prompt appears.
                If MsgBox(My.Resources.LCurVersion & Format(CDate(GlobalVariables.GVersionDateString), "yyyy-MMM-dd") & vbCrLf & My.Resources.LLatVer & Format(CDate(CurrentVersion), "yyyy-MMM-dd") & vbCrLf & My.Resources.LUpdate & vbCrLf & vbCrLf & My.Resources.LFreeUpdate, vbYesNo + vbInformation, My.Resources.LUpConf) = vbYes Then

                    MsgBox(My.Resources.LPressOK & vbCrLf & vbCrLf & My.Resources.LAferSetUp & vbCrLf & vbCrLf & My.Resources.LNotOpenOutlook, vbInformation, My.Resources.LUpConf)
                    Dim FileDomain As String
                    Dim FileName As String
                    Dim ReleaseName As String

                    ' The download base URL can be overridden by setting. It must end with a
                    ' separator, because the file names are appended to it directly.
                    FileDomain = GetSetting(My.Application.Info.AssemblyName, "Options", "UpdateDownloadUrl", "https://vendor.example/RansomSaverUpdate/")
                    FileName = "setup.exe"
                    ReleaseName = "RansomSaver4Setup(1.7.0).msi"

                    ' Removes files left by an earlier update. Kill throws when a file is absent,
                    ' so the error is ignored.
                    Try
                        Kill(GlobalVariables.ProjectPath + FileName)
                    Catch ex As Exception
                    End Try
                    Try
                        Kill(GlobalVariables.ProjectPath + ReleaseName)
                    Catch ex As Exception
                    End Try


                    Try
                        Dim DownloadUrl As String = Nothing
                        Dim Client As New System.Net.WebClient()

                        DownloadUrl = FileDomain & FileName
                        ' Downloads go through Path.Combine, but Kill and Shell concatenate
                        ' ProjectPath directly. All of them point at the same file only when
                        ' ProjectPath ends with a separator.
                        Client.DownloadFile(DownloadUrl, Path.Combine(GlobalVariables.ProjectPath, FileName))

                        DownloadUrl = FileDomain & ReleaseName
                        Client.DownloadFile(DownloadUrl, Path.Combine(GlobalVariables.ProjectPath, ReleaseName))

                        Try
                            ' Shell starts setup without waiting for it, then Outlook is asked to
                            ' quit at once.
                            Shell(GlobalVariables.ProjectPath + FileName, AppWinStyle.NormalFocus, False)
                            OutlookApp.Quit()
                        Catch ex As Exception
                            MsgBox("AM_CheckIfNewVersionAvailable - " + My.Resources.LProbDownload, MsgBoxStyle.Critical, "RansomSaver")
                        End Try

                    Catch ex As Exception
                        MsgBox("AM_CheckIfNewVersionAvailable - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
                    End Try

                Else
                End If
            Else
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub AddinModule_AddinBeginShutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinBeginShutdown
        'https://docs.microsoft.com/en-us/previous-versions/office/developer/office-2003/aa155897(v=office.11)#odc_redem_ws_redemptionimproversion
    End Sub

    Private Sub LoadExtensionsFromFileToMemory()
        ' Fills three global arrays, one per text file, with one lowercased, trimmed extension per
        ' line. Each file is read in its own Try, so a missing file reports an error and the rest
        ' still load. Example: lines " .EXE", "# note", "" and ".js" give {".exe", ".js"}.
        If GlobalVariables.GOptionDebugMode Then LogDebug("Run LoadExtensionsFromFileToMemory")
        'ExtensionsToRemove.txt
        Dim ostream As FileStream
        Dim oreader As StreamReader
        Dim strExtension As String
        Try

            ostream = New FileStream(GlobalVariables.ProjectPath + "ExtensionsToRemove.txt", System.IO.FileMode.Open)
            oreader = New StreamReader(ostream)
            Dim I = 0
            While (oreader.Peek() > -1)
                strExtension = Trim(oreader.ReadLine().ToLower)

                ' A line is dropped if it contains "#" anywhere, not only at its start, or if it
                ' is empty after trimming.
                If InStr(strExtension, "#", CompareMethod.Text) = 0 And Len(strExtension) > 0 And Not IsNothing(strExtension) Then
                    ' The array is resized only when a line is kept. A file with no kept lines
                    ' leaves the old contents in place, while a shorter list overwrites the front
                    ' and shrinks the array to the new count.
                    ReDim Preserve GlobalVariables.BlockedExtensions(I)
                    GlobalVariables.BlockedExtensions(I) = strExtension
                    I = I + 1
                End If
            End While
            I = I - 1
            ostream.Close()
            oreader.Close()

        Catch ex As Exception
            MsgBox("AM_LoadExtensionsFromFileToMemory - " + My.Resources.LNotLoad, MsgBoxStyle.Critical, "ERROR")
        End Try

        'ExtensionsToRemoveInArchives.txt
        Try

            ostream = New FileStream(GlobalVariables.ProjectPath + "ExtensionsToRemoveInArchives.txt", System.IO.FileMode.Open)
            oreader = New StreamReader(ostream)
            Dim I = 0
            While (oreader.Peek() > -1)
                strExtension = Trim(oreader.ReadLine().ToLower)

                If InStr(strExtension, "#", CompareMethod.Text) = 0 And Len(strExtension) > 0 And Not IsNothing(strExtension) Then
                    ' Same parsing rules as the first file, filling the list applied to entries
                    ' inside archives.
                    ReDim Preserve GlobalVariables.BlockedExtensionsInArchives(I)
                    GlobalVariables.BlockedExtensionsInArchives(I) = strExtension
                    I = I + 1
                End If
            End While
            I = I - 1
            ostream.Close()
            oreader.Close()

        Catch ex As Exception
            MsgBox("AM_LoadExtensionsFromFileToMemory - " + My.Resources.LNotLoad2, MsgBoxStyle.Critical, "ERROR")
        End Try

        'ExtensionsToScan.txt
        Try

            ostream = New FileStream(GlobalVariables.ProjectPath + "/ExtensionsToScan.txt", System.IO.FileMode.Open)
            oreader = New StreamReader(ostream)
            Dim I = 0
            While (oreader.Peek() > -1)
                strExtension = Trim(oreader.ReadLine().ToLower)

                If InStr(strExtension, "#", CompareMethod.Text) = 0 And Len(strExtension) > 0 And Not IsNothing(strExtension) Then
                    ' Same parsing rules, filling the list of extensions to scan.
                    ReDim Preserve GlobalVariables.ExtensionsToScan(I)
                    GlobalVariables.ExtensionsToScan(I) = strExtension
                    I = I + 1
                End If
            End While
            I = I - 1
            ostream.Close()
            oreader.Close()

        Catch ex As Exception
            MsgBox("AM_LoadExtensionsFromFileToMemory - " + My.Resources.LNotLoad3, MsgBoxStyle.Critical, "ERROR")
        End Try

    End Sub

    Private Sub AdxOutlookAppEvents_InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles AdxOutlookAppEvents.InspectorActivate
    End Sub

    Private Sub AdxOutlookAppEvents_Quit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdxOutlookAppEvents.Quit
        ' On Outlook quit, this ends the Redemption session, closes the add-in's open forms and
        ' saves the malware counter and language choice.
        If GlobalVariables.GOptionDebugMode Then LogDebug("Run AdxOutlookAppEvents_Quit")
        Try
            ' Logoff can fail if the session is already logged off or was never created; the error
            ' is ignored so cleanup continues.
            GlobalVariables.Session.Logoff()
        Catch ex As Exception
        End Try
        Try
            If GlobalVariables.Session IsNot Nothing Then
                ReleaseIfComObject(GlobalVariables.Session)
            End If
        Catch ex As Exception
            MsgBox("AM_AdxOutlookAppEvents_Quit - " + ex.Message, MsgBoxStyle.OkOnly, "RansomSaver ")
        End Try

        ' Each form is closed if open, and its global is cleared either way so nothing keeps a
        ' reference to it.
        If GlobalVariables.ofrmOptions IsNot Nothing Then
            GlobalVariables.ofrmOptions.Close()
        End If
        GlobalVariables.ofrmOptions = Nothing
        If GlobalVariables.ofrmProgress IsNot Nothing Then
            GlobalVariables.ofrmProgress.Close()
        End If
        GlobalVariables.ofrmProgress = Nothing
        ' The counter is saved only when positive, so a zero count leaves the stored value
        ' unchanged.
        If GlobalVariables.GMalwareCounter > 0 Then
            Try
                SaveSetting(My.Application.Info.AssemblyName, "Options", "MalwareCounter", GlobalVariables.GMalwareCounter.ToString)
            Catch ex As Exception
            End Try
        End If

        Try
            ' The language choice is written straight to a fixed HKCU key through
            ' Registry.SetValue, not through SaveSetting like the other options. Any failure is
            ' ignored.
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\SYNERGY USA LLC\RansomSaver", "Language", AdxCB_Language.Text)
        Catch ex As Exception
        End Try

    End Sub
End Class

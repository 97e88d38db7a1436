' Starts up the Outlook add-in and runs manual scans of the folder shown in the active Explorer.
' On Startup it loads settings, sends and then resets a stored counter through a web request,
' builds the tray icon and its menu, fills the whitelist and excluded-domain dictionaries in
' GlobalVariables, and applies the saved language. Ribbon and command bar buttons lead to
' ScanCurrentFolder, ShowLogs and OpenOptions, and the progress and options forms are kept as
' single shared instances in GlobalVariables. ScanCurrentFolder waits for GStartProgress, then
' passes mail items to CheckAndClean and MarkEmailAsScanned, and GStopProgress can end the loop
' early. ReturnSearchableZipPart cuts a ZIP held in a string down to its central directory.
Option Compare Text
Option Explicit On
Imports Microsoft.Office.Interop
Imports HtmlAgilityPack
Imports System.IO
Imports System.Security.Cryptography

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule




    ''' <summary>
    ''' Runs once when Outlook starts. The Logs folder is created first so the daily log files that
    ''' ShowLogs opens have a folder. Most later blocks have their own Try, so one failing step does
    ''' not stop the rest.
    ''' </summary>
    Private Sub AdxOutlookAppEvents_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdxOutlookAppEvents.Startup


        If Not System.IO.Directory.Exists(GlobalVariables.ProjectPath & "Logs") Then
            System.IO.Directory.CreateDirectory(GlobalVariables.ProjectPath & "Logs")
        End If

        Try
            ' GetSetting and SaveSetting use the per-user registry area that VB keeps under the
            ' assembly name. An empty value means first run, and "false" is written. Otherwise the
            ' text goes through CBool, so "true" and "false" parse, while any other text throws
            ' into the Catch and leaves GOptionDebugMode unchanged.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DebugMode", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "DebugMode", "false")
                GlobalVariables.GOptionDebugMode = False
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "DebugMode", "")) > 0 Then
                GlobalVariables.GOptionDebugMode = CBool(GetSetting(My.Application.Info.AssemblyName, "Options", "DebugMode", "").ToLower)
            End If
        Catch ex As Exception
            MsgBox("AM_AdxOutlookAppEvents_Startup - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
        End Try
        ' In debug mode a message box appears at every startup, and a separator line marks the
        ' start of the session in the debug log.
        If GlobalVariables.GOptionDebugMode = True Then
            MsgBox("Running in Debug Mode. Check debug.txt file for problems.", MsgBoxStyle.Information, "RansomSaver")
            LogDebug("-------------------------------------------------------")
        End If


        Try
            ' MalwareCounter follows the same first-run pattern and starts at "0". A stored
            ' nonzero count, such as 3, is sent together with the major.minor version as query
            ' values and then reset to "0", so each count is sent once. CLng throws on non-numeric
            ' text, and the outer Catch reports it.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "MalwareCounter", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "MalwareCounter", "0")
                GlobalVariables.GMalwareCounter = 0
            ElseIf Len(GetSetting(My.Application.Info.AssemblyName, "Options", "MalwareCounter", "")) > 0 Then
                Dim MalCounter As Long = CLng(GetSetting(My.Application.Info.AssemblyName, "Options", "MalwareCounter", "").ToLower)
                If MalCounter > 0 Then
                    ' A WebBrowser that is never shown issues the request, and the returned page
                    ' is never read.
                    Dim myWeb As New WebBrowser()
                    Try
                        myWeb.Navigate("https://updates.example/RansomSaverCheckUpdates.asp?Value1=" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "&Value2=" & MalCounter)
                        ' The reset happens as soon as Navigate returns, without waiting for the
                        ' page to load.
                        SaveSetting(My.Application.Info.AssemblyName, "Options", "MalwareCounter", "0")
                    Catch ex As Exception
                        MsgBox("AM_Startup - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
                    End Try
                    ' wait(1) and the DoEvents calls give the browser's message-driven navigation
                    ' a chance to run on this thread before Dispose tears it down.
                    wait(1)
                    Application.DoEvents()
                    Application.DoEvents()
                    Application.DoEvents()
                    myWeb.Dispose()
                End If

            End If
        Catch ex As Exception
            MsgBox("AM_AdxOutlookAppEvents_Startup - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
        End Try
        If GlobalVariables.GOptionDebugMode = True Then LogDebug("Run AdxOutlookAppEvents_Startup")


        ' This call sits outside any Try, so an exception from it leaves Startup and skips every
        ' step after it.
        LoadExtensionsFromFileToMemory()

        Try


            ' The tray menu has three items in a fixed order: index 0 toggles scanning in
            ' menuItem1_Click, index 1 calls DoVisitFAQonWebSite and index 2 calls DoVisitWebSite.
            ' Their texts come from My.Resources under the culture in effect at this point, which
            ' is before the saved language is applied further down.
            contextMenu1 = New ContextMenu()
            menuItem1 = New MenuItem()
            menuItem2 = New MenuItem()
            menuItem3 = New MenuItem()

            contextMenu1.MenuItems.AddRange(New MenuItem() {menuItem1, menuItem2, menuItem3})
            ' Initialize menuItem1 
            menuItem1.Index = 0

            menuItem1.Text = My.Resources.LDisScan

            ' Initialize menuItem2 
            menuItem2.Index = 1
            menuItem2.Text = My.Resources.MetroLink2Options

            ' Initialize menuItem3 
            menuItem3.Index = 2
            menuItem3.Text = My.Resources.LVisit

            ' The icon file is read from ProjectPath. If the file is missing, the constructor
            ' throws, the empty Catch swallows the exception, and no tray icon appears.
            notifyIcon1 = New NotifyIcon(components)
            notifyIcon1.Icon = New Icon(GlobalVariables.ProjectPath & "SYNERGY3.ico")
            notifyIcon1.ContextMenu = contextMenu1

            notifyIcon1.Text = "RansomSaver" & ControlChars.CrLf & GlobalVariables.GVersionAndDate
            notifyIcon1.Visible = True
        Catch
        End Try


        Try
            ' Each line becomes a lowercased key. Add throws on a repeated key, so duplicates,
            ' including lines that differ only in case, are skipped by the inner Catch. A missing
            ' file is created empty, and nothing is loaded.
            If File.Exists(GlobalVariables.ProjectPath & "/whitelist.txt") Then
                Dim mystring As String
                Using sr As StreamReader = New StreamReader(GlobalVariables.ProjectPath & "/whitelist.txt")
                    Do While sr.Peek() >= 0
                        mystring = sr.ReadLine()
                        Try
                            GlobalVariables.Dict_emails.Add(mystring.ToLower, True)
                        Catch
                        End Try
                    Loop
                End Using
            Else
                File.Create(GlobalVariables.ProjectPath & "/whitelist.txt").Close()
            End If
        Catch
        End Try


        Try
            ' Same loading rules as whitelist.txt, but the keys go into
            ' Dict_PhishSaverEmailDomains.
            If File.Exists(GlobalVariables.ProjectPath & "/PhishSaverwhitelist.txt") Then
                Dim mystring As String
                Using sr As StreamReader = New StreamReader(GlobalVariables.ProjectPath & "/PhishSaverwhitelist.txt")
                    Do While sr.Peek() >= 0
                        mystring = sr.ReadLine()
                        Try
                            GlobalVariables.Dict_PhishSaverEmailDomains.Add(mystring.ToLower, True)
                        Catch
                        End Try
                    Loop
                End Using
            Else
                File.Create(GlobalVariables.ProjectPath & "/PhishSaverwhitelist.txt").Close()
            End If
        Catch
        End Try

        ' Forty-six fixed entries are added and stored exactly as written: some end with a dot and
        ' some do not. These Add calls are outside any Try, so PhishSaverExcludedDomains must not
        ' already hold any of these keys when Startup runs. Otherwise Add throws and the rest of
        ' Startup is skipped.
        GlobalVariables.PhishSaverExcludedDomains.Add("gmail", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("yahoo", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("hotmail", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("outlook", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("aol.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("msn.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("wanadoo.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("orange.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("comcast.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("live", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("rediffmail.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("free.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("gmx.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("web.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("yandex.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("ymail.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("libero.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("uol.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("bol.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("mail.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("cox.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("sfr.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("verizon.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("terra.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("neuf.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("rocketmail.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("att.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("laposte.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("charter.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("rambler.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("tiscali.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("shaw.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("earthlink.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("optonline.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("freenet.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("virgilio.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("telenet.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("voila.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("frontiernet.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("zonnet.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("juno.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("bluewin.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("skynet.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("sympatico.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("windstream.", True)
        GlobalVariables.PhishSaverExcludedDomains.Add("centurytel.", True)

        Try
            ' Only an empty setting is acted on here: it is written as "True" and PhishSaver is
            ' set to True.
            If Len(GetSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "")) = 0 Then
                SaveSetting(My.Application.Info.AssemblyName, "Options", "PhishSaver", "True")
                GlobalVariables.PhishSaver = True
            End If
        Catch
        End Try


        Try
            ' Registry.GetValue returns Nothing when the key is absent, and ToString then throws,
            ' so the empty Catch leaves selectedLang as it was. A key that exists but has no
            ' Language value gives "" instead.
            GlobalVariables.selectedLang = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\SYNERGY USA LLC\RansomSaver", "Language", "").ToString
        Catch ex As Exception

        End Try
        ' An empty string passes this test, so the combo box then shows empty text and none of the
        ' culture branches below matches.
        If GlobalVariables.selectedLang IsNot Nothing Then
            AdxCB_Language.Text = GlobalVariables.selectedLang
        Else
            AdxCB_Language.Text = "English"
        End If

        Try
            ' Under Option Compare Text these comparisons ignore case, so a stored "german" also
            ' selects de. Setting CurrentUICulture before ChangeLanguage makes My.Resources
            ' lookups made later on this thread use the chosen language. A name not listed here
            ' leaves the culture untouched.
            If GlobalVariables.selectedLang = "English" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
            ElseIf GlobalVariables.selectedLang = "Chinese" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("zh-Hans")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("zh-Hans")
            ElseIf GlobalVariables.selectedLang = "French" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fr")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr")
            ElseIf GlobalVariables.selectedLang = "German" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de")
            ElseIf GlobalVariables.selectedLang = "Italian" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("it")
            ElseIf GlobalVariables.selectedLang = "Portuguese" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("pt")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("pt")
            ElseIf GlobalVariables.selectedLang = "Spanish" Then
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es")
                System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("es")
            End If
            ChangeLanguage()
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Scans backward for the ZIP end-of-central-directory signature, "PK" followed by characters 5
    ''' and 6, and returns the text from the start of the central directory to the end. It returns
    ''' "" when no record is found or any step throws. Each character is taken as one byte of the
    ''' archive.
    ''' </summary>
    Function ReturnSearchableZipPart(ByVal mystring As String) As String
        Dim myNEWstring As String
        Dim mystringstart As Long = mystring.Length
        Dim HexCentralDirectoryOffset As String
        Dim CentralDirectoryOffset As Long
        Dim x As Long

        x = mystringstart

        Try
            ' Positions are checked from the last character down to index 1, so the record nearest
            ' the end is the one used. Any indexing exception goes to the outer Catch and yields
            ' "".
            Do Until x <= 1
                If mystring.Chars(x - 1) = "P"c Then
                    If mystring.Chars(x - 1) = "P"c And mystring.Chars(x) = "K"c And mystring.Chars(x + 1) = ChrW(5) And mystring.Chars(x + 2) = ChrW(6) Then
                        ' The signature starts at x-1, and the central directory offset sits 16
                        ' bytes into the record. After adding 15, the four offset bytes are
                        ' Chars(x) through Chars(x+3).
                        x += 15
                        ' The offset is stored little-endian, so the bytes are read from highest
                        ' to lowest to build a big-endian hex string. For example, bytes 10 02 00
                        ' 00 give "00000210", which is 528, and Mid then starts at position 529.
                        ' Values of 80000000 hex or more come out of ToInt32 as negative numbers.
                        HexCentralDirectoryOffset = Hex(AscW(mystring.Chars(x + 3))).PadLeft(2, "0"c)
                        HexCentralDirectoryOffset += Hex(AscW(mystring.Chars(x + 2))).PadLeft(2, "0"c)
                        HexCentralDirectoryOffset += Hex(AscW(mystring.Chars(x + 1))).PadLeft(2, "0"c)
                        HexCentralDirectoryOffset += Hex(AscW(mystring.Chars(x))).PadLeft(2, "0"c)
                        CentralDirectoryOffset = Convert.ToInt32(HexCentralDirectoryOffset, 16)
                        Try
                            ' The offset counts from 0 and Mid from 1. A start of zero or below
                            ' throws and gives an empty result, and a start past the end returns
                            ' an empty string.
                            myNEWstring = Mid(mystring, CInt(CentralDirectoryOffset) + 1)
                        Catch exx As Exception
                            myNEWstring = ""
                        End Try
                        ' The GoTo skips the reset to "" below, which every other exit path falls
                        ' through to.
                        GoTo theend
                    End If
                End If
                x = x - 1
            Loop
        Catch exx As Exception
        End Try
        myNEWstring = ""
theend:
        Return myNEWstring
    End Function

    Private Sub AdxCommandBarButton2_Click(ByVal sender As System.Object) Handles AdxCommandBarButton2.Click
        If GlobalVariables.GOptionDebugMode = True Then LogDebug("Run AdxCommandBarButton2_Click")
        ScanCurrentFolder()
    End Sub
    ''' <summary>
    ''' Both the ribbon and the command bar scan buttons use this. It pumps messages with DoEvents
    ''' while it waits and while it scans, so events that set GStartProgress or GStopProgress can
    ''' run during the call.
    ''' </summary>
    Private Sub ScanCurrentFolder()
        GlobalVariables.GStartProgress = False
        GlobalVariables.GCalledFromActionsStr = "Folder Scan,"
        Application.DoEvents()
        If GlobalVariables.ofrmProgress Is Nothing Then
            GlobalVariables.ofrmProgress = New frmProgress
            GlobalVariables.ofrmProgress.Show()
        Else
            GlobalVariables.ofrmProgress.Show()
        End If
        ' Puts the form back in its pre-start state: rescan unchecked and the button showing the
        ' start text.
        GlobalVariables.ofrmProgress.chkScanAgain.Checked = False
        GlobalVariables.ofrmProgress.btnCancel.Text = My.Resources.Lstart
        GlobalVariables.ofrmProgress.MetroProgressBar2.Visible = True
        GlobalVariables.ofrmProgress.MetroProgressBar2.Minimum = 0
        GlobalVariables.ofrmProgress.MetroProgressBar2.Value = 0
        GlobalVariables.ofrmProgress.MetroProgressBar2.Step = 1
        ' Busy-waits until GStartProgress becomes True. Nothing in this method sets it, so the
        ' scan starts only once another handler does.
        Do
            Application.DoEvents()
        Loop While GlobalVariables.GStartProgress = False
        GlobalVariables.ofrmProgress.btnCancel.Text = My.Resources.btnCancelProgress
        GlobalVariables.ofrmProgress.MetroLabel1.Text = My.Resources.MetroLabel1Progress
        GlobalVariables.ofrmProgress.MetroProgressBar2.Visible = True
        ' Minimum and Value start at 1, and Maximum becomes the item count below. PerformStep runs
        ' once per item.
        GlobalVariables.ofrmProgress.MetroProgressBar2.Minimum = 1
        GlobalVariables.ofrmProgress.MetroProgressBar2.Value = 1
        GlobalVariables.ofrmProgress.MetroProgressBar2.Step = 1


        If GlobalVariables.GOptionDebugMode = True Then LogDebug("Run ScanCurrentFolder")
        Dim count As Long = 0
        Dim myolExp As Microsoft.Office.Interop.Outlook.Explorer = Nothing
        With CurrentInstance
            myolExp = .OutlookApp.ActiveExplorer()
            If Not myolExp Is Nothing Then
                Try

                    ' This guard also ensures collectInterval gets a nonzero value before Mod uses it.
                    If myolExp.CurrentFolder.Items.Count > 0 Then

                        GlobalVariables.GFolderNameForLog = myolExp.CurrentFolder.Name

                        GlobalVariables.ofrmProgress.MetroProgressBar2.Maximum = myolExp.CurrentFolder.Items.Count

                        Dim NumEmailsInFolder As Long = myolExp.CurrentFolder.Items.Count
                        Dim myx As Long = NumEmailsInFolder
                        Dim collectInterval As Integer
                        Dim myMail As Microsoft.Office.Interop.Outlook.MailItem
                        ' The GC interval grows with folder size: 1 to 5000 items collect every
                        ' 3rd index, 5001 to 20000 every 5th, and more than that every 8th. For
                        ' example, 12000 items give 5, so collection runs at indexes 12000, 11995
                        ' and so on.
                        If NumEmailsInFolder >= 1 And NumEmailsInFolder <= 5000 Then
                            collectInterval = 3
                        ElseIf NumEmailsInFolder >= 5001 And NumEmailsInFolder <= 20000 Then
                            collectInterval = 5
                        ElseIf NumEmailsInFolder >= 20001 Then
                            collectInterval = 8
                        End If

                        ' Outlook Items is 1-based, so myx counts down from Count to 1. The label
                        ' shows NumEmailsInFolder - myx, so with 10 items the first pass reads 0
                        ' of 10 and the last reads 9 of 10.
                        Do Until myx < 1
                            GlobalVariables.ofrmProgress.MetroLabel2.Text = My.Resources.LscanningItem & CStr(NumEmailsInFolder - myx) & My.Resources.Lof & myolExp.CurrentFolder.Items.Count & My.Resources.LEmails
                            GlobalVariables.ofrmProgress.MetroProgressBar2.PerformStep()

                            ' Items that are not MailItems make TryCast return Nothing and are
                            ' skipped, but they still move the progress bar forward.
                            myMail = TryCast(myolExp.CurrentFolder.Items.Item(myx), Microsoft.Office.Interop.Outlook.MailItem)
                            If myMail IsNot Nothing Then
                                ' With rescan checked, every mail that has attachments is checked
                                ' again. Otherwise CheckIfEmailIsAlreadyScanned filters out mails
                                ' marked before. Mails without attachments are never passed to
                                ' CheckAndClean or marked, and each True from CheckAndClean adds
                                ' one to the count.
                                If GlobalVariables.ofrmProgress.chkScanAgain.Checked = True Then
                                    If myMail.Attachments.Count > 0 Then
                                        If CheckAndClean(myMail, False) = True Then
                                            count += 1
                                            GlobalVariables.ofrmProgress.MetroLabel1.Text = CStr(count) & My.Resources.LFound
                                        End If
                                        MarkEmailAsScanned(myMail)
                                    End If
                                Else
                                    If CheckIfEmailIsAlreadyScanned(myMail) = False Then
                                        If myMail.Attachments.Count > 0 Then
                                            If CheckAndClean(myMail, False) = True Then
                                                count += 1
                                                GlobalVariables.ofrmProgress.MetroLabel1.Text = CStr(count) & My.Resources.LFound
                                            End If
                                            MarkEmailAsScanned(myMail)
                                        End If
                                    End If
                                End If
                                If Not myMail Is Nothing Then
                                    ' Each MailItem is released right away so COM references to
                                    ' folder items do not build up over a long scan.
                                    ReleaseIfComObject(myMail)
                                End If
                            End If

                            ' The periodic GC.Collect frees the runtime wrappers of released
                            ' items, and DoEvents keeps the form repainting and lets GStopProgress
                            ' be set.
                            If myx Mod collectInterval = 0 Then
                                GC.Collect()

                                Application.DoEvents()
                            End If

                            ' Setting myx to 0 lets the decrement below end the loop. The flag is
                            ' cleared so the next scan does not stop at once.
                            If GlobalVariables.GStopProgress = True Then
                                myx = 0
                                GlobalVariables.GStopProgress = False
                            End If

                            myx = myx - 1
                        Loop
                        GlobalVariables.ofrmProgress.MetroLabel2.Text = ""
                    End If
                Catch ex As Exception
                    MsgBox("AM_ScanCurrentFolder - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
                End Try
            End If
        End With

        ' This sits outside the Try, so the Explorer is released even when the scan threw.
        If Not myolExp Is Nothing Then
            ReleaseIfComObject(myolExp)
        End If
        ' The final label and the closing button text are set whether the scan finished, was
        ' stopped or threw.
        If count = 0 Then
            GlobalVariables.ofrmProgress.MetroLabel1.Text = My.Resources.LNoFound
        Else
            GlobalVariables.ofrmProgress.MetroLabel1.Text = CStr(count) & My.Resources.LFound
        End If
        GlobalVariables.ofrmProgress.btnCancel.Text = My.Resources.btnCloseProgress
    End Sub

    Private Sub AdxCommandBarButton1_Click(ByVal sender As System.Object) Handles AdxCommandBarButton1.Click
        ShowLogs()
    End Sub

    Private Sub AdxRibbonButton2_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles _
     AdxRibbonButton2.OnClick
        ShowLogs()
    End Sub
    ''' <summary>
    ''' Both the command bar and the ribbon log buttons use this, and its debug line names the
    ''' ribbon handler in both cases.
    ''' </summary>
    Private Sub ShowLogs()
        If GlobalVariables.GOptionDebugMode = True Then LogDebug("Run AdxRibbonButton2_OnClick")
        Try
            ' Only the current day's file, Logs/yyyy-MM-dd.txt, is opened; older logs are not
            ' offered.
            If System.IO.File.Exists(GlobalVariables.ProjectPath & "Logs/" & Format(Now(), "yyyy-MM-dd") & ".txt") Then
                Process.Start("notepad.exe", GlobalVariables.ProjectPath & "Logs/" & Format(Now(), "yyyy-MM-dd") & ".txt")
            Else
                MsgBox("ShowLogs - " & My.Resources.LLogEmpty, MsgBoxStyle.Information, "RansomWare")
            End If
        Catch ex As Exception
            MsgBox("AM_ShowLogs - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
        End Try

    End Sub

    Private Sub AdxRibbonButton1_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles _
     AdxRibbonButton1.OnClick
        If GlobalVariables.GOptionDebugMode = True Then LogDebug("Run AdxRibbonButton1_OnClick")
        ScanCurrentFolder()
    End Sub

    Private Sub AdxRibbonButton3_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ShowOptionsForm()
    End Sub
    Private Sub AdxCommandBarButton3_Click(ByVal sender As System.Object) Handles AdxCommandBarButton3.Click
        ShowOptionsForm()
    End Sub

    Private Sub ShowOptionsForm()
        OpenOptions()
    End Sub


    ''' <summary>
    ''' Keeps one options form in GlobalVariables.ofrmOptions: it is created on the first call and
    ''' shown again on later calls.
    ''' </summary>
    Private Sub OpenOptions()
        Try
            If GlobalVariables.ofrmOptions Is Nothing Then
                GlobalVariables.ofrmOptions = New frmOptions
                GlobalVariables.ofrmOptions.Show()
            Else
                GlobalVariables.ofrmOptions.Show()
            End If
        Catch ex As Exception
            MsgBox("AM_OpenOptions - " & ex.Message, MsgBoxStyle.Critical, "RansomSaver")
        End Try
    End Sub

    Private Sub AdxRibbonButton3_OnClick_1(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButton3.OnClick

        ShowOptionsForm()
    End Sub


    ''' <summary>
    ''' Returns True whatever the state.
    ''' </summary>
    Function GiaDesTiKanoume() As Boolean
        Return True
    End Function

    Private Sub menuItem2_Click(sender As Object, e As EventArgs) Handles menuItem2.Click
        DoVisitFAQonWebSite()
    End Sub
    Private Sub menuItem3_Click(sender As Object, e As EventArgs) Handles menuItem3.Click
        DoVisitWebSite()
    End Sub
    ''' <summary>
    ''' Flips GScanDisabled from the tray menu. The item text becomes LEnScan while scanning is
    ''' disabled and LDisScan while it is enabled, which matches the LDisScan text set at startup.
    ''' </summary>
    Private Sub menuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItem1.Click
        Try
            If GlobalVariables.GScanDisabled = True Then
                GlobalVariables.GScanDisabled = False
                menuItem1.Text = My.Resources.LDisScan
            Else
                GlobalVariables.GScanDisabled = True
                menuItem1.Text = My.Resources.LEnScan
            End If

        Catch
        End Try
    End Sub

End Class

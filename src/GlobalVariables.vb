' Shared state for the add-in: version text, option flags, extension lists, the Redemption
' session, the current mail and attachment, open forms, and fields that module routines read or
' fill. LogIncident builds its file path from ProjectPath and prefixes every message with
' GCalledFromActionsStr. MyInStr and MyInStrRAR write the matched entry into
' GExtensionFoundInMyInStr. Initialized values are set once, the first time the class is touched.
Imports Redemption

Public Class GlobalVariables
    Public Shared GVersionDateString As String = "2017/10/18"
    ''' <summary>
    ''' Built once when the type initializes. Major 1 and minor 2 give "Ver. 1.2 - " followed by the
    ''' date string, which CDate parses and Format renders as year/abbreviated month/day in the
    ''' current culture.
    ''' </summary>
    Public Shared GVersionAndDate As String = "Ver. " & My.Application.Info.Version.Major & "." & _
                  My.Application.Info.Version.Minor & " - " & _
                  Format(CDate(GVersionDateString), "yyyy/MMM/dd")

    Public Shared GDefaultDeletedItemsName As String
    Public Shared GScanDisabled As Boolean = False
    Public Shared GScanHTMLLinks As Boolean = False

    Public Shared GNestedZipRarAsRansomWare As Boolean = True 'change to false if this turns out to be wrong
    Public Shared GMalwareCounter As Long = 0

    Public Shared Minima As String = "RansomSaver has expired. Please visit www.vendor-site.example to get an updated copy."
    Public Shared GStopProgress As Boolean = False
    Public Shared GStartProgress As Boolean = False
    Public Shared HasLetter As Boolean = False

    ''' <summary>
    ''' Keyed by string, so each key can appear only once; Dictionary.Add throws on a duplicate key.
    ''' </summary>
    Public Shared Dict_emails As New System.Collections.Generic.Dictionary(Of String, Boolean)
    Public Shared Dict_PhishSaverEmailDomains As New System.Collections.Generic.Dictionary(Of String, Boolean)
    Public Shared PhishSaverExcludedDomains As New System.Collections.Generic.Dictionary(Of String, Boolean)
    Public Shared selectedLang As String
    ''' <summary>
    ''' Set by UpdateProjectPath to the dll's folder, always ending with a path separator. Call
    ''' UpdateProjectPath before any logging, since the log paths are built from this value.
    ''' </summary>
    Public Shared ProjectPath As String
    Public Shared notifyIcon1 As System.Windows.Forms.NotifyIcon
    Public Shared GOptionDeleteAttachment As Boolean
    Public Shared PhishSaver As Boolean
    Public Shared GOptionsDoNotScanInDeletedItems As Boolean
    Public Shared GOptionDeleteEmail As Boolean
    Public Shared GOptionDebugMode As Boolean


    ''' <summary>
    ''' These stay Nothing until assigned, and a For Each over Nothing, as MyInStr does with its
    ''' array argument, throws.
    ''' </summary>
    Public Shared BlockedExtensions() As String
    Public Shared BlockedExtensionsInArchives() As String
    Public Shared ExtensionsToScan() As String
    Public Shared Session As IRDOSession
    ''' <summary>
    ''' Prefixed, followed by a space, to every message that LogIncident writes.
    ''' </summary>
    Public Shared GCalledFromActionsStr As String
    Public Shared GFolderNameForLog As String
    Public Shared ofrmOptions As frmOptions
    Public Shared ofrmProgress As frmProgress
    Public Shared ofrmWhitelist As frmWhitelist
    Public Shared ofrmPhishSaverWhitelist As frmPhishSaverWhitelist
    Public Shared rItem As IRDOMail
    Public Shared attach As IRDOAttachment
    ''' <summary>
    ''' Reset to "" at the start of each MyInStr or MyInStrRAR call and set only on a match, so
    ''' after a False result it is empty.
    ''' </summary>
    Public Shared GExtensionFoundInMyInStr As String
    Public Shared GMoveToFolderTarget
    Private wrkStr As String

End Class

' Helper routines for the add-in. They write dated log and text files under ProjectPath, open the
' home page or FAQ in the browser, match strings against extension lists, strip control
' characters, release COM objects, and decompress GZip data. UpdateProjectPath must run before any
' file is written, because every path here is built by concatenating onto ProjectPath.
Imports Redemption
Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Module Module1

    Friend Sub ProcessEmailVer2(ByRef mailAsText As String)


    End Sub

    ''' <summary>
    ''' Appends to one file per day, Logs/yyyy-MM-dd.txt under ProjectPath. File.AppendText throws
    ''' if the Logs folder does not exist, and the exception is not caught here.
    ''' </summary>
    Friend Sub LogIncident(ByVal pMessage As String)
        ' The name is ProjectPath + Logs/ + date + .txt, so all calls on the same day add to one
        ' file, and each entry takes two lines.
        Using w As StreamWriter = File.AppendText(GlobalVariables.ProjectPath + "Logs/" + Format(Now(), "yyyy-MM-dd") + ".txt")
            LogInner(GlobalVariables.GCalledFromActionsStr + " " + pMessage, w)
        End Using

    End Sub

    Private Sub LogInner(ByVal logMessage As String, ByVal w As TextWriter)
        ' Write the string to the file.
        w.Write("Log Entry : ")
        ' Long time then long date, both in the current culture's format.
        w.WriteLine("{0} {1}", DateTime.Now.ToLongTimeString(), _
            DateTime.Now.ToLongDateString())
        w.WriteLine("  : {0}", logMessage)
    End Sub

    Friend Sub LogDebug(ByVal pMessage As String)
        ' One file that grows with every call and is never split by date, one line per message.
        Using w As StreamWriter = File.AppendText(GlobalVariables.ProjectPath + "Debug.txt")
            ' Write the string to the file.
            w.Write(DateTime.Now.ToLongTimeString() + " " + DateTime.Now.ToLongDateString() + " ")
            w.WriteLine(pMessage)
        End Using

    End Sub


    Friend Sub wait(ByVal seconds As Object)

        ' CInt rounds, so 1.5 seconds gives 150, and the loop runs 151 times at 10 ms each.
        ' DoEvents keeps the UI responsive, but other UI events can run in the middle of the wait.
        Dim total_seconds = CInt(seconds * 100)
        For x = 0 To total_seconds
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Next
    End Sub


    Friend Sub DoVisitWebSite()
        Try
            Dim homepageUrl As String
            homepageUrl = "https://www.vendor-site.example"

            ' Process.Start on a URL opens the default browser through the shell, and any failure
            ' is silently swallowed.
            Process.Start(homepageUrl)
        Catch ex As Exception

        End Try

    End Sub

    Friend Sub DoVisitFAQonWebSite()
        Try
            Dim homepageUrl As String
            homepageUrl = "https://www.vendor-site.example/ransomsaver-faq.html"

            Process.Start(homepageUrl)
        Catch ex As Exception

        End Try


    End Sub

    Friend Sub WriteTextToString(ByVal s As String, ByVal Description As String)
        ' Len of Nothing is 0, so a null text or description also skips the write.
        If Len(s) = 0 Or Len(Description) = 0 Then
            Return
        End If
        Try
            ' The third argument False overwrites any earlier file with the same date and
            ' description instead of appending to it.
            My.Computer.FileSystem.WriteAllText(GlobalVariables.ProjectPath + Format(Now(), "yyyy-MM-dd") + "-" + Description + ".txt", s, False)
        Catch ex As Exception

        End Try

    End Sub

    Friend Function MyInStr(ByVal myString As String, array As String()) As Boolean
        GlobalVariables.GExtensionFoundInMyInStr = ""
        For Each extension In array

            ' String.Contains is an ordinal, case-sensitive test, and the match can be anywhere in
            ' the string, so ".exe" also matches "a.exe.txt". The first entry in array order wins.
            If myString.Contains(extension) Then
                GlobalVariables.GExtensionFoundInMyInStr = extension
                Return True
            Else

            End If
        Next

        Return False
    End Function

    Friend Function MyInStrRAR(ByVal myString As String, array As String()) As Boolean
        Dim found_it As Long
        ' Removes control characters other than code 24 before searching, then compares ignoring
        ' case, so "FILE.EXE" matches ".exe".
        myString = CleanseData(myString)

        GlobalVariables.GExtensionFoundInMyInStr = ""
        For Each extension In array
            found_it = myString.IndexOf(extension, StringComparison.OrdinalIgnoreCase) 'Perform a CaseInsensitive Search
            If found_it >= 0 Then
                GlobalVariables.GExtensionFoundInMyInStr = extension
                Return True
            Else

            End If
        Next

        Return False
    End Function
    Friend Function RetCleanmyStringforRAR(ByVal mystring As String) As String
        Dim newString As String = ""

        For x As Long = 0 To Len(mystring) - 1

            ' Keeps code 24 and everything from 32 up, and drops codes 0–31 otherwise. For
            ' example, "a" & ChrW(0) & "b" becomes "ab".
            If (AscW(mystring.Chars(x)) >= 32) Or AscW(mystring.Chars(x)) = 24 Then
                newString += mystring.Chars(x)
            End If
        Next


        Return newString
    End Function

    Private Function CleanseData(ByVal textToCleanse As String, Optional ByRef changeCount As Integer = 0) As String
        Dim controlChars As String = String.Empty

        ' Builds a regex character class of codes 1–31 minus 24. Code 0 is not in the list, so NUL
        ' characters pass through, unlike in RetCleanmyStringforRAR.
        For i As Integer = 1 To &H1F
            If i = 24 Then
                ' Do not include CHR24 as this is not unwanted specifically for email subjects
            Else
                controlChars &= ChrW(i)
            End If
        Next

        Dim pattern As String = "[" & controlChars & "]"

        Return Regex.Replace(textToCleanse, pattern, "")

    End Function

    ''' <summary>
    ''' Releases an object that Outlook or Redemption handed over. Only a COM object can be released;
    ''' any other object is left to the garbage collector.
    ''' </summary>
    Friend Sub ReleaseIfComObject(ByVal o As Object)
        If Runtime.InteropServices.Marshal.IsComObject(o) Then Runtime.InteropServices.Marshal.ReleaseComObject(o)
    End Sub

    Friend Sub UpdateProjectPath()

        Dim x As Long = InStrRev(System.Reflection.Assembly.GetExecutingAssembly.CodeBase, "/", -1, CompareMethod.Text)
        GlobalVariables.ProjectPath = Mid(Reflection.Assembly.GetExecutingAssembly.CodeBase, 1, x)
        GlobalVariables.ProjectPath = New Uri(GlobalVariables.ProjectPath).LocalPath

    End Sub
    Friend Function UnZip(ByVal compressedText As String) As String
        Dim gZipBuffer As Byte() = Convert.FromBase64String(compressedText)
        Using memoryStream As New MemoryStream()
            ' The input is base64 of a 4-byte length, in the machine's byte order, followed by the
            ' gzip data. The length counts uncompressed bytes and sizes the output buffer.
            Dim dataLength As Integer = BitConverter.ToInt32(gZipBuffer, 0)
            memoryStream.Write(gZipBuffer, 4, gZipBuffer.Length - 4)

            Dim buffer As Byte() = New Byte(dataLength - 1) {}

            ' Write leaves the position at the end, so the stream must be rewound or the
            ' decompressor would read nothing.
            memoryStream.Position = 0

            Using gZipStream As New IO.Compression.GZipStream(memoryStream, IO.Compression.CompressionMode.Decompress)
                ' Read returns what it has so far, so it is called until the buffer is full.
                Dim bytesRead As Integer = 0
                Do While bytesRead < buffer.Length
                    Dim count As Integer = gZipStream.Read(buffer, bytesRead, buffer.Length - bytesRead)
                    If count = 0 Then Exit Do
                    bytesRead += count
                Loop
            End Using

            ' Decoded as UTF-16LE, so 10 bytes become 5 characters. If the data ends early, the
            ' unfilled bytes stay zero and appear as NUL characters.
            Return Text.Encoding.Unicode.GetString(buffer, 0, buffer.Length)
        End Using
    End Function
    ''' <summary>
    ''' Has no length prefix, so it reads 4 KB chunks until Read returns 0 and collects them,
    ''' returning the whole decompressed content.
    ''' </summary>
    Friend Function DecompressGZip(bytesToDecompress As Byte()) As Byte()
        Using gzip As IO.Compression.GZipStream = _
            New IO.Compression.GZipStream(New IO.MemoryStream(bytesToDecompress), _
            IO.Compression.CompressionMode.Decompress)

            Dim bytesReadFromStream As Integer
            Dim buffer(4095) As Byte

            Using decompressedOutputStream = New IO.MemoryStream

                Do
                    bytesReadFromStream = gzip.Read(buffer, 0, 4096)
                    If bytesReadFromStream > 0 Then
                        decompressedOutputStream.Write(buffer, 0, bytesReadFromStream)
                    End If
                Loop While bytesReadFromStream > 0

                Return decompressedOutputStream.ToArray()

            End Using

        End Using
    End Function


End Module

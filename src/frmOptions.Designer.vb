<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits MetroFramework.Forms.MetroForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Public components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub InitializeComponent()
        Me.btnCancel = New MetroFramework.Controls.MetroButton()
        Me.btnOK = New MetroFramework.Controls.MetroButton()
        Me.btnSend = New MetroFramework.Controls.MetroButton()
        Me.MetroLink1 = New MetroFramework.Controls.MetroLink()
        Me.MetroLink2 = New MetroFramework.Controls.MetroLink()
        Me.chkRemoveAttachment = New MetroFramework.Controls.MetroToggle()
        Me.chkRemoveEmail = New MetroFramework.Controls.MetroToggle()
        Me.chkDisableScan = New MetroFramework.Controls.MetroToggle()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel4 = New MetroFramework.Controls.MetroLabel()
        Me.chkDontScanDeletedItems = New MetroFramework.Controls.MetroToggle()
        Me.MetroTextBox1 = New MetroFramework.Controls.MetroTextBox()
        Me.MetroToolTip1 = New MetroFramework.Components.MetroToolTip()
        Me.chkNestedZipRar = New MetroFramework.Controls.MetroToggle()
        Me.MetroLabel6 = New MetroFramework.Controls.MetroLabel()
        Me.chkPhishSaver = New MetroFramework.Controls.MetroToggle()
        Me.MetroLabel7 = New MetroFramework.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(384, 560)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 33)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(252, 560)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(91, 33)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(180, 460)
        Me.btnSend.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(200, 20)
        Me.btnSend.TabIndex = 6
        Me.btnSend.Text = "Click to test RansomSaver"
        Me.MetroToolTip1.SetToolTip(Me.btnSend, " Create a test harmless/safe email" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to test your RansomSaver. ")
        '
        'MetroLink1
        '
        Me.MetroLink1.Location = New System.Drawing.Point(23, 560)
        Me.MetroLink1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MetroLink1.Name = "MetroLink1"
        Me.MetroLink1.Size = New System.Drawing.Size(185, 43)
        Me.MetroLink1.TabIndex = 2
        Me.MetroLink1.Text = "(c) Fabrikam Software " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ver. 1.7 - 2019/Oct/01"
        Me.MetroLink1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MetroLink1.Theme = MetroFramework.MetroThemeStyle.Dark
        '
        'MetroLink2
        '
        Me.MetroLink2.Location = New System.Drawing.Point(23, 510)
        Me.MetroLink2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MetroLink2.Name = "MetroLink2"
        Me.MetroLink2.Size = New System.Drawing.Size(464, 23)
        Me.MetroLink2.TabIndex = 3
        Me.MetroLink2.Text = "F.A.Q. and more about RansomSaver"
        Me.MetroLink2.Theme = MetroFramework.MetroThemeStyle.Dark
        '
        'chkRemoveAttachment
        '
        Me.chkRemoveAttachment.AutoSize = True
        Me.chkRemoveAttachment.Location = New System.Drawing.Point(384, 142)
        Me.chkRemoveAttachment.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkRemoveAttachment.Name = "chkRemoveAttachment"
        Me.chkRemoveAttachment.Size = New System.Drawing.Size(80, 21)
        Me.chkRemoveAttachment.TabIndex = 2
        Me.chkRemoveAttachment.Text = "Off"
        Me.chkRemoveAttachment.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.chkRemoveAttachment, "Remove attachment from email when a malware is found." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Attachment cannot be re" &
        "trieved after deletion.")
        Me.chkRemoveAttachment.UseVisualStyleBackColor = True
        '
        'chkRemoveEmail
        '
        Me.chkRemoveEmail.AutoSize = True
        Me.chkRemoveEmail.Location = New System.Drawing.Point(384, 190)
        Me.chkRemoveEmail.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkRemoveEmail.Name = "chkRemoveEmail"
        Me.chkRemoveEmail.Size = New System.Drawing.Size(80, 21)
        Me.chkRemoveEmail.TabIndex = 3
        Me.chkRemoveEmail.Text = "Off"
        Me.chkRemoveEmail.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.chkRemoveEmail, "Remove email when a malware is found. Email is placed in the RansomSaver folder u" &
        "nder 'Deleted Items'." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " You can retrieve it from there in case of a" &
        " mistaken scanning.")
        Me.chkRemoveEmail.UseVisualStyleBackColor = True
        '
        'chkDisableScan
        '
        Me.chkDisableScan.AutoSize = True
        Me.chkDisableScan.Location = New System.Drawing.Point(384, 85)
        Me.chkDisableScan.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkDisableScan.Name = "chkDisableScan"
        Me.chkDisableScan.Size = New System.Drawing.Size(80, 21)
        Me.chkDisableScan.TabIndex = 1
        Me.chkDisableScan.Text = "Off"
        Me.chkDisableScan.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.chkDisableScan, "Temporarily dissable scanning until the next time you restart Outlook")
        Me.chkDisableScan.UseVisualStyleBackColor = True
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.Location = New System.Drawing.Point(47, 142)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(135, 20)
        Me.MetroLabel1.TabIndex = 7
        Me.MetroLabel1.Text = "Remove Attachment"
        Me.MetroLabel1.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.MetroLabel1, "Remove attachment from email when a malware is found." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Attachment cannot be re" &
        "trieved after deletion.")
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.Location = New System.Drawing.Point(47, 190)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(97, 20)
        Me.MetroLabel2.TabIndex = 8
        Me.MetroLabel2.Text = "Remove Email"
        Me.MetroLabel2.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.MetroLabel2, "Remove email when a malware is found. Email is placed in the RansomSaver folder u" &
        "nder 'Deleted Items'." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " You can retrieve it from there in case of a" &
        " mistaken scanning.")
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.Location = New System.Drawing.Point(47, 85)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(212, 20)
        Me.MetroLabel3.TabIndex = 9
        Me.MetroLabel3.Text = "Disable scan until Outlook restart"
        Me.MetroLabel3.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.MetroLabel3, "Temporarily dissable scanning until the next time you restart Outlook")
        '
        'MetroLabel4
        '
        Me.MetroLabel4.Location = New System.Drawing.Point(47, 238)
        Me.MetroLabel4.Name = "MetroLabel4"
        Me.MetroLabel4.Size = New System.Drawing.Size(275, 20)
        Me.MetroLabel4.TabIndex = 12
        Me.MetroLabel4.Text = "Don't Scan 'Deleted Items' Folder"
        Me.MetroLabel4.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.MetroLabel4, "Do not scan inside the 'Deleted Items' Folder")
        '
        'chkDontScanDeletedItems
        '
        Me.chkDontScanDeletedItems.AutoSize = True
        Me.chkDontScanDeletedItems.Location = New System.Drawing.Point(384, 238)
        Me.chkDontScanDeletedItems.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkDontScanDeletedItems.Name = "chkDontScanDeletedItems"
        Me.chkDontScanDeletedItems.Size = New System.Drawing.Size(80, 21)
        Me.chkDontScanDeletedItems.TabIndex = 4
        Me.chkDontScanDeletedItems.Text = "Off"
        Me.chkDontScanDeletedItems.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.chkDontScanDeletedItems, "Do not scan inside the 'Deleted Items' Folder")
        Me.chkDontScanDeletedItems.UseVisualStyleBackColor = True
        '
        'MetroTextBox1
        '
        Me.MetroTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.MetroTextBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MetroTextBox1.Name = "MetroTextBox1"
        Me.MetroTextBox1.Size = New System.Drawing.Size(0, 22)
        Me.MetroTextBox1.TabIndex = 13
        '
        'chkNestedZipRar
        '
        Me.chkNestedZipRar.AutoSize = True
        Me.chkNestedZipRar.Location = New System.Drawing.Point(384, 284)
        Me.chkNestedZipRar.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkNestedZipRar.Name = "chkNestedZipRar"
        Me.chkNestedZipRar.Size = New System.Drawing.Size(80, 21)
        Me.chkNestedZipRar.TabIndex = 16
        Me.chkNestedZipRar.Text = "Off"
        Me.chkNestedZipRar.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.chkNestedZipRar, "Treat Nested Archives as RansomWare")
        Me.chkNestedZipRar.UseVisualStyleBackColor = True
        '
        'MetroLabel6
        '
        Me.MetroLabel6.Location = New System.Drawing.Point(47, 284)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(275, 20)
        Me.MetroLabel6.TabIndex = 17
        Me.MetroLabel6.Text = "Treat Nested Zip,Rar,7z as RansomWare"
        Me.MetroLabel6.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.MetroLabel6, "Treat Nested Archives as RansomWare")
        '
        'chkPhishSaver
        '
        Me.chkPhishSaver.AutoSize = True
        Me.chkPhishSaver.Location = New System.Drawing.Point(384, 330)
        Me.chkPhishSaver.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkPhishSaver.Name = "chkPhishSaver"
        Me.chkPhishSaver.Size = New System.Drawing.Size(80, 21)
        Me.chkPhishSaver.TabIndex = 18
        Me.chkPhishSaver.Text = "Off"
        Me.chkPhishSaver.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.chkPhishSaver, "PhishSaver enable")
        Me.chkPhishSaver.UseVisualStyleBackColor = True
        '
        'MetroLabel7
        '
        Me.MetroLabel7.Location = New System.Drawing.Point(47, 331)
        Me.MetroLabel7.Name = "MetroLabel7"
        Me.MetroLabel7.Size = New System.Drawing.Size(275, 20)
        Me.MetroLabel7.TabIndex = 19
        Me.MetroLabel7.Text = "PhishSaver"
        Me.MetroLabel7.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.MetroToolTip1.SetToolTip(Me.MetroLabel7, "PhishSaver enable")
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BorderStyle = MetroFramework.Drawing.MetroBorderStyle.FixedSingle
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 615)
        Me.ControlBox = False
        Me.Controls.Add(Me.MetroLabel7)
        Me.Controls.Add(Me.chkPhishSaver)
        Me.Controls.Add(Me.chkNestedZipRar)
        Me.Controls.Add(Me.MetroLabel6)
        Me.Controls.Add(Me.chkDontScanDeletedItems)
        Me.Controls.Add(Me.MetroLabel4)
        Me.Controls.Add(Me.MetroLabel3)
        Me.Controls.Add(Me.MetroLabel2)
        Me.Controls.Add(Me.MetroLabel1)
        Me.Controls.Add(Me.chkDisableScan)
        Me.Controls.Add(Me.chkRemoveEmail)
        Me.Controls.Add(Me.chkRemoveAttachment)
        Me.Controls.Add(Me.MetroLink2)
        Me.Controls.Add(Me.MetroLink1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.MetroTextBox1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.Padding = New System.Windows.Forms.Padding(20, 74, 20, 20)
        Me.Resizable = False
        Me.Style = MetroFramework.MetroColorStyle.Silver
        Me.Text = "RansomSaver Options..."
        Me.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkRemoveAttachment As MetroFramework.Controls.MetroToggle
    Public WithEvents chkRemoveEmail As MetroFramework.Controls.MetroToggle
    Public WithEvents chkDisableScan As MetroFramework.Controls.MetroToggle
    Public WithEvents chkDontScanDeletedItems As MetroFramework.Controls.MetroToggle
    Private WithEvents btnCancel As MetroFramework.Controls.MetroButton
    Private WithEvents btnOK As MetroFramework.Controls.MetroButton
    Private WithEvents btnSend As MetroFramework.Controls.MetroButton
    Private WithEvents MetroLink1 As MetroFramework.Controls.MetroLink
    Private WithEvents MetroLink2 As MetroFramework.Controls.MetroLink
    Private WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Private WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Private WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
    Private WithEvents MetroLabel4 As MetroFramework.Controls.MetroLabel
    Private WithEvents MetroTextBox1 As MetroFramework.Controls.MetroTextBox
    Friend WithEvents MetroToolTip1 As MetroFramework.Components.MetroToolTip
    Public WithEvents chkNestedZipRar As MetroFramework.Controls.MetroToggle
    Private WithEvents MetroLabel6 As MetroFramework.Controls.MetroLabel
    Public WithEvents chkPhishSaver As MetroFramework.Controls.MetroToggle
    Private WithEvents MetroLabel7 As MetroFramework.Controls.MetroLabel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWhitelist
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New MetroFramework.Controls.MetroLabel()
        Me.txtList = New MetroFramework.Controls.MetroTextBox()
        Me.btnOK = New MetroFramework.Controls.MetroButton()
        Me.btnCancel = New MetroFramework.Controls.MetroButton()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(23, 70)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(454, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Sender addresses that are not scanned, one per line:"
        Me.lblTitle.Theme = MetroFramework.MetroThemeStyle.Dark
        '
        'txtList
        '
        Me.txtList.AcceptsReturn = True
        Me.txtList.Location = New System.Drawing.Point(23, 95)
        Me.txtList.Multiline = True
        Me.txtList.Name = "txtList"
        Me.txtList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtList.Size = New System.Drawing.Size(454, 330)
        Me.txtList.TabIndex = 1
        Me.txtList.WordWrap = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(252, 445)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(91, 33)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(384, 445)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 33)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'frmWhitelist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = MetroFramework.Drawing.MetroBorderStyle.FixedSingle
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(500, 500)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtList)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWhitelist"
        Me.Padding = New System.Windows.Forms.Padding(20, 74, 20, 20)
        Me.Resizable = False
        Me.Style = MetroFramework.MetroColorStyle.Silver
        Me.Text = "RansomSaver Whitelist"
        Me.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblTitle As MetroFramework.Controls.MetroLabel
    Private WithEvents txtList As MetroFramework.Controls.MetroTextBox
    Private WithEvents btnOK As MetroFramework.Controls.MetroButton
    Private WithEvents btnCancel As MetroFramework.Controls.MetroButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
    Inherits MetroFramework.Forms.MetroForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnClose = New MetroFramework.Controls.MetroButton()
        Me.btnCancel = New MetroFramework.Controls.MetroButton()
        Me.btnOK = New MetroFramework.Controls.MetroButton()
        Me.MetroLabel1 = New MetroFramework.Controls.MetroLabel()
        Me.MetroLabel2 = New MetroFramework.Controls.MetroLabel()
        Me.MetroProgressBar2 = New MetroFramework.Controls.MetroProgressBar()
        Me.chkScanAgain = New MetroFramework.Controls.MetroToggle()
        Me.MetroLabel3 = New MetroFramework.Controls.MetroLabel()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(133, 265)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 27)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(288, 265)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Stop"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(188, 265)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 27)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.Visible = False
        '
        'MetroLabel1
        '
        Me.MetroLabel1.AutoSize = True
        Me.MetroLabel1.Location = New System.Drawing.Point(35, 150)
        Me.MetroLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MetroLabel1.Name = "MetroLabel1"
        Me.MetroLabel1.Size = New System.Drawing.Size(52, 19)
        Me.MetroLabel1.TabIndex = 7
        Me.MetroLabel1.Text = "Status..."
        Me.MetroLabel1.Theme = MetroFramework.MetroThemeStyle.Dark
        '
        'MetroLabel2
        '
        Me.MetroLabel2.AutoSize = True
        Me.MetroLabel2.Location = New System.Drawing.Point(35, 130)
        Me.MetroLabel2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MetroLabel2.Name = "MetroLabel2"
        Me.MetroLabel2.Size = New System.Drawing.Size(0, 0)
        Me.MetroLabel2.TabIndex = 8
        Me.MetroLabel2.Theme = MetroFramework.MetroThemeStyle.Dark
        '
        'MetroProgressBar2
        '
        Me.MetroProgressBar2.Location = New System.Drawing.Point(0, 0)
        Me.MetroProgressBar2.Name = "MetroProgressBar2"
        Me.MetroProgressBar2.Size = New System.Drawing.Size(100, 23)
        Me.MetroProgressBar2.TabIndex = 0
        '
        'chkScanAgain
        '
        Me.chkScanAgain.AutoSize = True
        Me.chkScanAgain.Location = New System.Drawing.Point(278, 190)
        Me.chkScanAgain.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkScanAgain.Name = "chkScanAgain"
        Me.chkScanAgain.Size = New System.Drawing.Size(80, 17)
        Me.chkScanAgain.TabIndex = 9
        Me.chkScanAgain.Text = "Off"
        Me.chkScanAgain.UseVisualStyleBackColor = True
        '
        'MetroLabel3
        '
        Me.MetroLabel3.AutoSize = True
        Me.MetroLabel3.Location = New System.Drawing.Point(35, 190)
        Me.MetroLabel3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MetroLabel3.Name = "MetroLabel3"
        Me.MetroLabel3.Size = New System.Drawing.Size(195, 19)
        Me.MetroLabel3.TabIndex = 0
        Me.MetroLabel3.Text = "Recheck already scanned emails"
        Me.MetroLabel3.Theme = MetroFramework.MetroThemeStyle.Dark
        '
        'frmProgress
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BorderStyle = MetroFramework.Drawing.MetroBorderStyle.FixedSingle
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 292)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkScanAgain)
        Me.Controls.Add(Me.MetroLabel1)
        Me.Controls.Add(Me.MetroLabel2)
        Me.Controls.Add(Me.MetroLabel3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnClose)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.Padding = New System.Windows.Forms.Padding(15, 49, 15, 16)
        Me.Style = MetroFramework.MetroColorStyle.Silver
        Me.Text = "Progress..."
        Me.Theme = MetroFramework.MetroThemeStyle.Dark
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkScanAgain As MetroFramework.Controls.MetroToggle
    Public WithEvents btnCancel As MetroFramework.Controls.MetroButton
    Public WithEvents btnOK As MetroFramework.Controls.MetroButton
    Public WithEvents btnClose As MetroFramework.Controls.MetroButton
    Public WithEvents MetroLabel1 As MetroFramework.Controls.MetroLabel
    Public WithEvents MetroLabel2 As MetroFramework.Controls.MetroLabel
    Public WithEvents MetroProgressBar2 As MetroFramework.Controls.MetroProgressBar
    Public WithEvents MetroLabel3 As MetroFramework.Controls.MetroLabel
End Class

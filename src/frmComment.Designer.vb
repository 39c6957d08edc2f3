Partial Public Class frmComment
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmComment))
        Me.lblComment = New System.Windows.Forms.Label
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        '
        'lblComment
        '
        Me.lblComment.Size = New System.Drawing.Size(72, 20)
        Me.lblComment.Text = "Comment:"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(72, 0)
        Me.txtComment.MaxLength = 255
        Me.txtComment.Multiline = True
        Me.txtComment.Size = New System.Drawing.Size(160, 100)
        Me.txtComment.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(80, 112)
        Me.btnOk.Size = New System.Drawing.Size(72, 40)
        Me.btnOk.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(160, 112)
        Me.btnCancel.Size = New System.Drawing.Size(72, 40)
        Me.btnCancel.Text = "Cancel"
        '
        'frmComment
        '
        Me.ClientSize = New System.Drawing.Size(240, 175)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblComment)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "SAM"

    End Sub

End Class

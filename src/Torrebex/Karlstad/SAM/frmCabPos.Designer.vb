Namespace Torrebex.Karlstad.SAM
Partial Public Class frmCabPos
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
	Friend WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	'Required by the Windows Form Designer
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents radValue As System.Windows.Forms.RadioButton
	Friend WithEvents radBlank As System.Windows.Forms.RadioButton
	Friend WithEvents radCurrentInDb As System.Windows.Forms.RadioButton

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCabPos))
        Me.lblName = New System.Windows.Forms.Label
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.radValue = New System.Windows.Forms.RadioButton
        Me.radBlank = New System.Windows.Forms.RadioButton
        Me.radCurrentInDb = New System.Windows.Forms.RadioButton
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 8)
        Me.lblName.Size = New System.Drawing.Size(160, 20)
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(24, 40)
        Me.txtInput.MaxLength = 55
        Me.txtInput.Size = New System.Drawing.Size(160, 20)
        Me.txtInput.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(32, 128)
        Me.btnOk.Size = New System.Drawing.Size(72, 32)
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(120, 128)
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.Text = "Cancel"
        '
        'radValue
        '
        Me.radValue.Checked = True
        Me.radValue.Location = New System.Drawing.Point(8, 40)
        Me.radValue.Size = New System.Drawing.Size(16, 20)
        '
        'radBlank
        '
        Me.radBlank.Location = New System.Drawing.Point(8, 64)
        Me.radBlank.Size = New System.Drawing.Size(176, 20)
        Me.radBlank.Text = "Set to blank"
        '
        'radCurrentInDb
        '
        Me.radCurrentInDb.Location = New System.Drawing.Point(8, 88)
        Me.radCurrentInDb.Size = New System.Drawing.Size(176, 20)
        Me.radCurrentInDb.Text = "Use current Cab Pos in DB"
        '
        'frmCabPos
        '
        Me.ClientSize = New System.Drawing.Size(202, 167)
        Me.Controls.Add(Me.radCurrentInDb)
        Me.Controls.Add(Me.radBlank)
        Me.Controls.Add(Me.radValue)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "SAM"

    End Sub

End Class
End Namespace

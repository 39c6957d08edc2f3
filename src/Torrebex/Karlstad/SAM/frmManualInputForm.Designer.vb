Namespace Torrebex.Karlstad.SAM
Partial Class frmManualInputForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents ButtonOK As System.Windows.Forms.Button
	Friend WithEvents ButtonCancel As System.Windows.Forms.Button
	Friend WithEvents LabelManualInput As System.Windows.Forms.Label
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents txtManualInput As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmManualInputForm))
		Me.txtManualInput = New System.Windows.Forms.TextBox()
		Me.ButtonOK = New System.Windows.Forms.Button()
		Me.ButtonCancel = New System.Windows.Forms.Button()
		Me.LabelManualInput = New System.Windows.Forms.Label()
		Me.MainMenu1 = New System.Windows.Forms.MainMenu()
		' 
		' txtManualInput
		' 
		Me.txtManualInput.Location = New System.Drawing.Point(16, 40)
		Me.txtManualInput.MaxLength = 55
		Me.txtManualInput.Size = New System.Drawing.Size(168, 20)
		Me.txtManualInput.Text = ""
		' 
		' ButtonOK
		' 
		Me.ButtonOK.Location = New System.Drawing.Point(16, 72)
		Me.ButtonOK.Size = New System.Drawing.Size(72, 32)
		Me.ButtonOK.Text = "OK"
		' 
		' ButtonCancel
		' 
		Me.ButtonCancel.Location = New System.Drawing.Point(112, 72)
		Me.ButtonCancel.Size = New System.Drawing.Size(72, 32)
		Me.ButtonCancel.Text = "Cancel"
		' 
		' LabelManualInput
		' 
		Me.LabelManualInput.Location = New System.Drawing.Point(16, 16)
		Me.LabelManualInput.Size = New System.Drawing.Size(48, 16)
		Me.LabelManualInput.Text = "Input ID:"
		' 
		' frmManualInputForm
		' 
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.ClientSize = New System.Drawing.Size(202, 119)
		Me.Controls.Add(Me.LabelManualInput)
		Me.Controls.Add(Me.ButtonCancel)
		Me.Controls.Add(Me.ButtonOK)
		Me.Controls.Add(Me.txtManualInput)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Menu = Me.MainMenu1
		Me.MinimizeBox = False
		Me.Text = "SAM"
	End Sub

End Class
End Namespace

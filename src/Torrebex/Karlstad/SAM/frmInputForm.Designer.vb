Option Strict On
Option Explicit On

Namespace Torrebex.Karlstad.SAM
Partial Class frmInputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Friend WithEvents radValue As System.Windows.Forms.RadioButton
    Friend WithEvents radCurrentInDb As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInputForm))
        Me.lblName = New System.Windows.Forms.Label
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.radValue = New System.Windows.Forms.RadioButton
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
        Me.txtInput.Size = New System.Drawing.Size(144, 20)
        Me.txtInput.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(16, 104)
        Me.btnOk.Size = New System.Drawing.Size(72, 32)
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(96, 104)
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.Text = "Cancel"
        '
        'radValue
        '
        Me.radValue.Checked = True
        Me.radValue.Location = New System.Drawing.Point(8, 40)
        Me.radValue.Size = New System.Drawing.Size(16, 20)
        '
        'radCurrentInDb
        '
        Me.radCurrentInDb.Location = New System.Drawing.Point(8, 64)
        Me.radCurrentInDb.Size = New System.Drawing.Size(160, 20)
        Me.radCurrentInDb.Text = "Use current Site ID in DB"
        '
        'frmInputForm
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ClientSize = New System.Drawing.Size(178, 143)
        Me.Controls.Add(Me.radCurrentInDb)
        Me.Controls.Add(Me.radValue)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "SAM"

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox

#End Region

End Class
End Namespace

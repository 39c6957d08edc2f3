Option Strict On
Option Explicit On

Partial Class frmUpdate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblProdNo As System.Windows.Forms.Label
    Friend WithEvents lblRstate As System.Windows.Forms.Label
    Friend WithEvents txtProdNo As System.Windows.Forms.TextBox
    Friend WithEvents txtRstate As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents lblOldProdNo As System.Windows.Forms.Label
    Friend WithEvents lblOldRstate As System.Windows.Forms.Label
    Friend WithEvents lblTxtOldRstate As System.Windows.Forms.Label
    Friend WithEvents lblTxtOldProdNo As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmUpdate))
        Me.lblProdNo = New System.Windows.Forms.Label
        Me.lblRstate = New System.Windows.Forms.Label
        Me.txtProdNo = New System.Windows.Forms.TextBox
        Me.txtRstate = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.btnComment = New System.Windows.Forms.Button
        Me.lblOldProdNo = New System.Windows.Forms.Label
        Me.lblOldRstate = New System.Windows.Forms.Label
        Me.lblTxtOldProdNo = New System.Windows.Forms.Label
        Me.lblTxtOldRstate = New System.Windows.Forms.Label
        '
        'lblProdNo
        '
        Me.lblProdNo.Size = New System.Drawing.Size(120, 20)
        Me.lblProdNo.Text = "New ProdNo:"
        '
        'lblRstate
        '
        Me.lblRstate.Location = New System.Drawing.Point(0, 24)
        Me.lblRstate.Text = "New R-state:"
        '
        'txtProdNo
        '
        Me.txtProdNo.Location = New System.Drawing.Point(120, 0)
        Me.txtProdNo.MaxLength = 32
        Me.txtProdNo.Size = New System.Drawing.Size(120, 20)
        Me.txtProdNo.Text = ""
        '
        'txtRstate
        '
        Me.txtRstate.Location = New System.Drawing.Point(120, 24)
        Me.txtRstate.MaxLength = 7
        Me.txtRstate.Size = New System.Drawing.Size(120, 20)
        Me.txtRstate.Text = ""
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
        'btnComment
        '
        Me.btnComment.Location = New System.Drawing.Point(160, 160)
        Me.btnComment.Size = New System.Drawing.Size(72, 40)
        Me.btnComment.Text = "Comment"
        '
        'lblOldProdNo
        '
        Me.lblOldProdNo.Location = New System.Drawing.Point(0, 48)
        Me.lblOldProdNo.Size = New System.Drawing.Size(120, 20)
        Me.lblOldProdNo.Text = "Old ProdNo:"
        '
        'lblOldRstate
        '
        Me.lblOldRstate.Location = New System.Drawing.Point(0, 72)
        Me.lblOldRstate.Size = New System.Drawing.Size(112, 20)
        Me.lblOldRstate.Text = "Old R-state:"
        '
        'lblTxtOldProdNo
        '
        Me.lblTxtOldProdNo.Location = New System.Drawing.Point(120, 48)
        Me.lblTxtOldProdNo.Size = New System.Drawing.Size(120, 20)
        '
        'lblTxtOldRstate
        '
        Me.lblTxtOldRstate.Location = New System.Drawing.Point(120, 72)
        Me.lblTxtOldRstate.Size = New System.Drawing.Size(120, 20)
        '
        'frmUpdate
        '
        Me.ClientSize = New System.Drawing.Size(242, 207)
        Me.Controls.Add(Me.lblTxtOldRstate)
        Me.Controls.Add(Me.lblTxtOldProdNo)
        Me.Controls.Add(Me.lblOldRstate)
        Me.Controls.Add(Me.lblOldProdNo)
        Me.Controls.Add(Me.btnComment)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtRstate)
        Me.Controls.Add(Me.txtProdNo)
        Me.Controls.Add(Me.lblRstate)
        Me.Controls.Add(Me.lblProdNo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "SAM"

    End Sub

#End Region

End Class

Namespace Torrebex.Karlstad.SAM
Partial Public Class frmAssetData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblEriSerialNr As System.Windows.Forms.Label
    Friend WithEvents lblBamsId As System.Windows.Forms.Label
    Friend WithEvents lblAssetId As System.Windows.Forms.Label
    Friend WithEvents lblOldAsset As System.Windows.Forms.Label
    Friend WithEvents lblManufSerialNr As System.Windows.Forms.Label
    Friend WithEvents txtBamsId As System.Windows.Forms.TextBox
    Friend WithEvents txtAssetId As System.Windows.Forms.TextBox
    Friend WithEvents txtOldAssetId As System.Windows.Forms.TextBox
    Friend WithEvents txtManufSerialNr As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lblTxtEri As System.Windows.Forms.Label
    Friend WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents lblPos As System.Windows.Forms.Label
    Friend WithEvents txtPos As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAssetData))
        Me.lblEriSerialNr = New System.Windows.Forms.Label
        Me.lblBamsId = New System.Windows.Forms.Label
        Me.lblAssetId = New System.Windows.Forms.Label
        Me.lblOldAsset = New System.Windows.Forms.Label
        Me.lblManufSerialNr = New System.Windows.Forms.Label
        Me.txtBamsId = New System.Windows.Forms.TextBox
        Me.txtAssetId = New System.Windows.Forms.TextBox
        Me.txtOldAssetId = New System.Windows.Forms.TextBox
        Me.txtManufSerialNr = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.lblTxtEri = New System.Windows.Forms.Label
        Me.btnComment = New System.Windows.Forms.Button
        Me.lblPos = New System.Windows.Forms.Label
        Me.txtPos = New System.Windows.Forms.TextBox
        '
        'lblEriSerialNr
        '
        Me.lblEriSerialNr.Text = "Calvalin Serial No:"
        '
        'lblBamsId
        '
        Me.lblBamsId.Location = New System.Drawing.Point(0, 24)
        Me.lblBamsId.Text = "BAMS ID:"
        '
        'lblAssetId
        '
        Me.lblAssetId.Location = New System.Drawing.Point(0, 48)
        Me.lblAssetId.Text = "Asset ID:"
        '
        'lblOldAsset
        '
        Me.lblOldAsset.Location = New System.Drawing.Point(0, 72)
        Me.lblOldAsset.Text = "Old Asset ID:"
        '
        'lblManufSerialNr
        '
        Me.lblManufSerialNr.Location = New System.Drawing.Point(0, 96)
        Me.lblManufSerialNr.Size = New System.Drawing.Size(104, 24)
        Me.lblManufSerialNr.Text = "Manuf. Serial No:"
        '
        'txtBamsId
        '
        Me.txtBamsId.Location = New System.Drawing.Point(112, 24)
        Me.txtBamsId.MaxLength = 15
        Me.txtBamsId.Size = New System.Drawing.Size(120, 20)
        Me.txtBamsId.Text = ""
        '
        'txtAssetId
        '
        Me.txtAssetId.Location = New System.Drawing.Point(112, 48)
        Me.txtAssetId.MaxLength = 20
        Me.txtAssetId.Size = New System.Drawing.Size(120, 20)
        Me.txtAssetId.Text = ""
        '
        'txtOldAssetId
        '
        Me.txtOldAssetId.Location = New System.Drawing.Point(112, 72)
        Me.txtOldAssetId.MaxLength = 15
        Me.txtOldAssetId.Size = New System.Drawing.Size(120, 20)
        Me.txtOldAssetId.Text = ""
        '
        'txtManufSerialNr
        '
        Me.txtManufSerialNr.Location = New System.Drawing.Point(112, 96)
        Me.txtManufSerialNr.MaxLength = 35
        Me.txtManufSerialNr.Size = New System.Drawing.Size(120, 20)
        Me.txtManufSerialNr.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(81, 144)
        Me.btnOk.Size = New System.Drawing.Size(72, 32)
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(160, 144)
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.Text = "Cancel"
        '
        'lblTxtEri
        '
        Me.lblTxtEri.Location = New System.Drawing.Point(112, 0)
        Me.lblTxtEri.Size = New System.Drawing.Size(120, 20)
        '
        'btnComment
        '
        Me.btnComment.Location = New System.Drawing.Point(3, 144)
        Me.btnComment.Size = New System.Drawing.Size(72, 32)
        Me.btnComment.Text = "Comment"
        '
        'lblPos
        '
        Me.lblPos.Location = New System.Drawing.Point(0, 120)
        Me.lblPos.Text = "Position:"
        '
        'txtPos
        '
        Me.txtPos.Location = New System.Drawing.Point(112, 120)
        Me.txtPos.MaxLength = 15
        Me.txtPos.Size = New System.Drawing.Size(120, 20)
        Me.txtPos.Text = ""
        '
        'frmAssetData
        '
        Me.ClientSize = New System.Drawing.Size(240, 207)
        Me.Controls.Add(Me.txtPos)
        Me.Controls.Add(Me.lblPos)
        Me.Controls.Add(Me.btnComment)
        Me.Controls.Add(Me.lblTxtEri)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtManufSerialNr)
        Me.Controls.Add(Me.txtOldAssetId)
        Me.Controls.Add(Me.txtAssetId)
        Me.Controls.Add(Me.txtBamsId)
        Me.Controls.Add(Me.lblManufSerialNr)
        Me.Controls.Add(Me.lblOldAsset)
        Me.Controls.Add(Me.lblAssetId)
        Me.Controls.Add(Me.lblBamsId)
        Me.Controls.Add(Me.lblEriSerialNr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = APP_NAME

    End Sub

End Class
End Namespace

Partial Class frmMenu1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblMenu1 As System.Windows.Forms.Label
    Friend WithEvents btnMoveAsset As System.Windows.Forms.Button
    Friend WithEvents btnEriAsset As System.Windows.Forms.Button
    Friend WithEvents btnExternalAsset As System.Windows.Forms.Button
    Friend WithEvents btnCompleteStruct As System.Windows.Forms.Button
    Friend WithEvents btnShowAsset As System.Windows.Forms.Button
    Friend WithEvents btnAddStruct As System.Windows.Forms.Button
    Friend WithEvents btnRemoveChild As System.Windows.Forms.Button
    Friend WithEvents btnUpdateProdNoRstate As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMenu1))
        Me.lblMenu1 = New System.Windows.Forms.Label
        Me.btnCompleteStruct = New System.Windows.Forms.Button
        Me.btnShowAsset = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAddStruct = New System.Windows.Forms.Button
        Me.btnRemoveChild = New System.Windows.Forms.Button
        Me.btnMoveAsset = New System.Windows.Forms.Button
        Me.btnUpdateProdNoRstate = New System.Windows.Forms.Button
        Me.btnEriAsset = New System.Windows.Forms.Button
        Me.btnExternalAsset = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        '
        'lblMenu1
        '
        Me.lblMenu1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblMenu1.Location = New System.Drawing.Point(1, 0)
        Me.lblMenu1.Size = New System.Drawing.Size(56, 17)
        Me.lblMenu1.Text = "Menu 1"
        '
        'btnCompleteStruct
        '
        Me.btnCompleteStruct.Location = New System.Drawing.Point(3, 17)
        Me.btnCompleteStruct.Size = New System.Drawing.Size(114, 40)
        Me.btnCompleteStruct.Text = "Complete Struct"
        '
        'btnShowAsset
        '
        Me.btnShowAsset.Location = New System.Drawing.Point(120, 17)
        Me.btnShowAsset.Size = New System.Drawing.Size(114, 40)
        Me.btnShowAsset.Text = "Show Asset"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(84, 224)
        Me.btnClose.Size = New System.Drawing.Size(70, 40)
        Me.btnClose.Text = "Close"
        '
        'btnAddStruct
        '
        Me.btnAddStruct.Location = New System.Drawing.Point(3, 68)
        Me.btnAddStruct.Size = New System.Drawing.Size(114, 40)
        Me.btnAddStruct.Text = "Add to Structure"
        '
        'btnRemoveChild
        '
        Me.btnRemoveChild.Location = New System.Drawing.Point(3, 120)
        Me.btnRemoveChild.Size = New System.Drawing.Size(114, 40)
        Me.btnRemoveChild.Text = "Remove Child"
        '
        'btnMoveAsset
        '
        Me.btnMoveAsset.Location = New System.Drawing.Point(120, 68)
        Me.btnMoveAsset.Size = New System.Drawing.Size(114, 40)
        Me.btnMoveAsset.Text = "Move Asset"
        '
        'btnUpdateProdNoRstate
        '
        Me.btnUpdateProdNoRstate.Location = New System.Drawing.Point(3, 172)
        Me.btnUpdateProdNoRstate.Size = New System.Drawing.Size(114, 40)
        Me.btnUpdateProdNoRstate.Text = "Upd Prod/Rstate"
        '
        'btnEriAsset
        '
        Me.btnEriAsset.Location = New System.Drawing.Point(120, 120)
        Me.btnEriAsset.Size = New System.Drawing.Size(114, 40)
        Me.btnEriAsset.Text = "Calvalin Asset"
        '
        'btnExternalAsset
        '
        Me.btnExternalAsset.Location = New System.Drawing.Point(120, 172)
        Me.btnExternalAsset.Size = New System.Drawing.Size(114, 40)
        Me.btnExternalAsset.Text = "External Asset"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(164, 224)
        Me.btnNext.Size = New System.Drawing.Size(70, 40)
        Me.btnNext.Text = "-->"
        '
        'frmMenu1
        '
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnExternalAsset)
        Me.Controls.Add(Me.btnEriAsset)
        Me.Controls.Add(Me.btnUpdateProdNoRstate)
        Me.Controls.Add(Me.btnCompleteStruct)
        Me.Controls.Add(Me.btnMoveAsset)
        Me.Controls.Add(Me.btnRemoveChild)
        Me.Controls.Add(Me.btnAddStruct)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnShowAsset)
        Me.Controls.Add(Me.lblMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "SAM"

    End Sub

End Class

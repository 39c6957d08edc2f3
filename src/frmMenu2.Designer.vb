Partial Public Class frmMenu2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCalibrate As System.Windows.Forms.Button
    Friend WithEvents btnRepair As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMenu2))
        Me.btnOffSite = New System.Windows.Forms.Button
        Me.btnCalibrate = New System.Windows.Forms.Button
        Me.btnRepair = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblMenu2 = New System.Windows.Forms.Label
        Me.btnTransferAsset = New System.Windows.Forms.Button
        Me.btnLendAsset = New System.Windows.Forms.Button
        Me.btnInventory = New System.Windows.Forms.Button
        '
        'btnOffSite
        '
        Me.btnOffSite.Location = New System.Drawing.Point(3, 120)
        Me.btnOffSite.Size = New System.Drawing.Size(114, 40)
        Me.btnOffSite.Text = "Off Site Asset"
        '
        'btnCalibrate
        '
        Me.btnCalibrate.Location = New System.Drawing.Point(3, 68)
        Me.btnCalibrate.Size = New System.Drawing.Size(114, 40)
        Me.btnCalibrate.Text = "Calibrate Asset"
        '
        'btnRepair
        '
        Me.btnRepair.Location = New System.Drawing.Point(3, 17)
        Me.btnRepair.Size = New System.Drawing.Size(114, 40)
        Me.btnRepair.Text = "Repair Asset"
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(3, 224)
        Me.btnBack.Size = New System.Drawing.Size(70, 40)
        Me.btnBack.Text = "<--"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(84, 224)
        Me.btnClose.Size = New System.Drawing.Size(70, 40)
        Me.btnClose.Text = "Close"
        '
        'lblMenu2
        '
        Me.lblMenu2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblMenu2.Location = New System.Drawing.Point(1, 0)
        Me.lblMenu2.Size = New System.Drawing.Size(100, 17)
        Me.lblMenu2.Text = "Menu 2"
        '
        'btnTransferAsset
        '
        Me.btnTransferAsset.Location = New System.Drawing.Point(120, 17)
        Me.btnTransferAsset.Size = New System.Drawing.Size(114, 40)
        Me.btnTransferAsset.Text = "Transfer Asset"
        '
        'btnLendAsset
        '
        Me.btnLendAsset.Location = New System.Drawing.Point(120, 68)
        Me.btnLendAsset.Size = New System.Drawing.Size(114, 40)
        Me.btnLendAsset.Text = "Lend Asset"
        '
        'btnInventory
        '
        Me.btnInventory.Location = New System.Drawing.Point(120, 120)
        Me.btnInventory.Size = New System.Drawing.Size(114, 40)
        Me.btnInventory.Text = "Inventory"
        '
        'frmMenu2
        '
        Me.Controls.Add(Me.btnInventory)
        Me.Controls.Add(Me.btnLendAsset)
        Me.Controls.Add(Me.btnTransferAsset)
        Me.Controls.Add(Me.lblMenu2)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOffSite)
        Me.Controls.Add(Me.btnCalibrate)
        Me.Controls.Add(Me.btnRepair)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "SAM"

    End Sub
    Friend WithEvents btnTransferAsset As System.Windows.Forms.Button
    Friend WithEvents btnLendAsset As System.Windows.Forms.Button
    Friend WithEvents btnOffSite As System.Windows.Forms.Button
    Friend WithEvents btnInventory As System.Windows.Forms.Button
    Friend WithEvents lblMenu2 As System.Windows.Forms.Label
End Class

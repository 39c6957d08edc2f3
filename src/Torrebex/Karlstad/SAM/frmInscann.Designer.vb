Namespace Torrebex.Karlstad.SAM

Partial Public Class frmInscann

#Region "Dispose"
	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
    End Sub
#End Region

	'Required by the Windows Form Designer
	Friend WithEvents grdMain As System.Windows.Forms.DataGrid
	Friend WithEvents mainTableStyle As System.Windows.Forms.DataGridTableStyle
	Friend WithEvents btnMenu As System.Windows.Forms.Button
	Friend WithEvents lblModeText As System.Windows.Forms.Label
	Friend WithEvents lblActionText As System.Windows.Forms.Label
	Friend WithEvents btnStruct As System.Windows.Forms.Button
	Friend WithEvents mnuPowerStatus As System.Windows.Forms.MenuItem
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents mnuMainMenu As System.Windows.Forms.MainMenu
	Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
	Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuTool As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
	Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Friend WithEvents lblSite As System.Windows.Forms.Label
	Friend WithEvents mainTextBoxColumnMode As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnDesign As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnProdNr As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnRstate As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mainTextBoxColumnDate As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnNewProdNr As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnNewRstate As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnEriSerialNo As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnBams As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnAsset As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnOldAsset As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnManufSerialNo As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnSiteId As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents mainTextBoxColumnCabPos As System.Windows.Forms.DataGridTextBoxColumn
	Friend WithEvents lblNrTxt As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents lblNr As System.Windows.Forms.Label
    Friend WithEvents lblSiteName As System.Windows.Forms.Label
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mainTextBoxColumnPosition As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuIniFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUserId As System.Windows.Forms.MenuItem
    Friend WithEvents mnu1D2D As System.Windows.Forms.MenuItem
    Friend WithEvents lblScanModeText As System.Windows.Forms.Label
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSiteId As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCabPos As System.Windows.Forms.MenuItem
    Friend WithEvents mainTextBoxColumnNote As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuChangeCharSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuManualInput As System.Windows.Forms.MenuItem
    Friend WithEvents lblCabPosName As System.Windows.Forms.Label
    Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents lblCabPosition As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button

#Region " Windows Form Designer generated code "
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInscann))
		Me.mnuMainMenu = New System.Windows.Forms.MainMenu()
		Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
		Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuRemAll = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator = New System.Windows.Forms.MenuItem()
        Me.mnuManualInput = New System.Windows.Forms.MenuItem()
        Me.mnuUndo = New System.Windows.Forms.MenuItem()
		Me.mnuTool = New System.Windows.Forms.MenuItem()
        Me.mnuChangeCharSize = New System.Windows.Forms.MenuItem()
        Me.mnuSettings = New System.Windows.Forms.MenuItem()
        Me.mnuIniFile = New System.Windows.Forms.MenuItem()
        Me.mnu1D2D = New System.Windows.Forms.MenuItem()
        Me.mnuUserId = New System.Windows.Forms.MenuItem()
        Me.mnuSiteId = New System.Windows.Forms.MenuItem()
        Me.mnuCabPos = New System.Windows.Forms.MenuItem()
		Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
		Me.mnuPowerStatus = New System.Windows.Forms.MenuItem()
        Me.grdMain = New System.Windows.Forms.DataGrid()
		Me.mainTableStyle = New System.Windows.Forms.DataGridTableStyle()
		Me.mainTextBoxColumnMode = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnEriSerialNo = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnBams = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnAsset = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnOldAsset = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnManufSerialNo = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnDesign = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnProdNr = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnRstate = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.mainTextBoxColumnDate = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.mainTextBoxColumnNewProdNr = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnNewRstate = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.mainTextBoxColumnNote = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.mainTextBoxColumnSiteId = New System.Windows.Forms.DataGridTextBoxColumn()
		Me.mainTextBoxColumnCabPos = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.mainTextBoxColumnPosition = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
		Me.btnMenu = New System.Windows.Forms.Button()
		Me.lblModeText = New System.Windows.Forms.Label()
		Me.lblActionText = New System.Windows.Forms.Label()
		Me.btnStruct = New System.Windows.Forms.Button()
		Me.Timer1 = New System.Windows.Forms.Timer()
		Me.lblSite = New System.Windows.Forms.Label()
        Me.lblSiteName = New System.Windows.Forms.Label()
        Me.lblCabPosition = New System.Windows.Forms.Label()
        Me.lblCabPosName = New System.Windows.Forms.Label()
        Me.lblNrTxt = New System.Windows.Forms.Label()
        Me.lblNr = New System.Windows.Forms.Label()
        Me.lblScanModeText = New System.Windows.Forms.Label()
        '
        'mnuMainMenu
        '
        Me.mnuMainMenu.MenuItems.Add(Me.mnuFile)
        Me.mnuMainMenu.MenuItems.Add(Me.mnuEdit)
        Me.mnuMainMenu.MenuItems.Add(Me.mnuTool)
        Me.mnuMainMenu.MenuItems.Add(Me.mnuSettings)
        Me.mnuMainMenu.MenuItems.Add(Me.mnuHelp)
        Me.mnuMainMenu.MenuItems.Add(Me.mnuPowerStatus)
        '
        'mnuFile
        '
        Me.mnuFile.MenuItems.Add(Me.mnuSave)
        Me.mnuFile.MenuItems.Add(Me.mnuExit)
        Me.mnuFile.Text = "&File"
        '
        'mnuSave
        '
        Me.mnuSave.Text = "&Save"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "&Exit"
        '
        'mnuEdit
        '
        Me.mnuEdit.MenuItems.Add(Me.mnuRemAll)
        Me.mnuEdit.MenuItems.Add(Me.mnuSeparator)
        Me.mnuEdit.MenuItems.Add(Me.mnuManualInput)
        Me.mnuEdit.MenuItems.Add(Me.mnuUndo)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuRemAll
        '
        Me.mnuRemAll.Text = "Remove &All Rows"
        '
        'mnuSeparator
        '
        Me.mnuSeparator.Text = "-"
        '
        'mnuManualInput
        '
        Me.mnuManualInput.Text = "&Manual Input"
        '
        'mnuUndo
        '
        Me.mnuUndo.Text = "&Undo"
        '
        'mnuTool
        '
        Me.mnuTool.MenuItems.Add(Me.mnuChangeCharSize)
        Me.mnuTool.Text = "&Tools"
        '
        'mnuChangeCharSize
        '
        Me.mnuChangeCharSize.Text = "Change Character &Size"
        '
        'mnuSettings
        '
        Me.mnuSettings.MenuItems.Add(Me.mnuIniFile)
        Me.mnuSettings.MenuItems.Add(Me.mnu1D2D)
        Me.mnuSettings.MenuItems.Add(Me.mnuUserId)
        Me.mnuSettings.MenuItems.Add(Me.mnuSiteId)
        Me.mnuSettings.MenuItems.Add(Me.mnuCabPos)
        Me.mnuSettings.Text = "&Settings"
        '
        'mnuIniFile
        '
        Me.mnuIniFile.Text = "&Edit INI-file"
        '
        'mnu1D2D
        '
        Me.mnu1D2D.Text = "Set 1D+2D"
        '
        'mnuUserId
        '
        Me.mnuUserId.Text = "Set &ID ()"
        '
        'mnuSiteId
        '
        Me.mnuSiteId.Text = "Set Site ID"
        '
        'mnuCabPos
        '
        Me.mnuCabPos.Text = "Set Cab. Pos."
        '
        'mnuHelp
        '
        Me.mnuHelp.MenuItems.Add(Me.mnuAbout)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "&About"
        '
        'mnuPowerStatus
        '
        Me.mnuPowerStatus.Text = ""
        '
        'grdMain
        '
        Me.grdMain.Location = New System.Drawing.Point(0, 81)
        Me.grdMain.Size = New System.Drawing.Size(240, 153)
        Me.grdMain.TableStyles.Add(Me.mainTableStyle)
        '
        'mainTableStyle
        '
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnMode)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnEriSerialNo)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnBams)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnAsset)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnOldAsset)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnManufSerialNo)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnDesign)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnProdNr)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnRstate)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnDate)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnNewProdNr)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnNewRstate)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnNote)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnSiteId)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnCabPos)
        Me.mainTableStyle.GridColumnStyles.Add(Me.mainTextBoxColumnPosition)
        Me.mainTableStyle.MappingName = "PPCData"
        '
        'mainTextBoxColumnMode
        '
        Me.mainTextBoxColumnMode.HeaderText = "Type"
        Me.mainTextBoxColumnMode.MappingName = "Mode"
        Me.mainTextBoxColumnMode.NullText = ""
        Me.mainTextBoxColumnMode.Width = 60
        '
        'mainTextBoxColumnEriSerialNo
        '
        Me.mainTextBoxColumnEriSerialNo.HeaderText = "Eri Serial No"
        Me.mainTextBoxColumnEriSerialNo.MappingName = "CalvalinSerialNo"
        Me.mainTextBoxColumnEriSerialNo.NullText = ""
        Me.mainTextBoxColumnEriSerialNo.Width = 70
        '
        'mainTextBoxColumnBams
        '
        Me.mainTextBoxColumnBams.HeaderText = "BAMS ID"
        Me.mainTextBoxColumnBams.MappingName = "BamsID"
        Me.mainTextBoxColumnBams.NullText = ""
        Me.mainTextBoxColumnBams.Width = 85
        '
        'mainTextBoxColumnAsset
        '
        Me.mainTextBoxColumnAsset.HeaderText = "Asset ID"
        Me.mainTextBoxColumnAsset.MappingName = "AssetID"
        Me.mainTextBoxColumnAsset.NullText = ""
        Me.mainTextBoxColumnAsset.Width = 70
        '
        'mainTextBoxColumnOldAsset
        '
        Me.mainTextBoxColumnOldAsset.HeaderText = "Old Asset ID"
        Me.mainTextBoxColumnOldAsset.MappingName = "OldAssetID"
        Me.mainTextBoxColumnOldAsset.NullText = ""
        Me.mainTextBoxColumnOldAsset.Width = 70
        '
        'mainTextBoxColumnManufSerialNo
        '
        Me.mainTextBoxColumnManufSerialNo.HeaderText = "Manuf. Serial No"
        Me.mainTextBoxColumnManufSerialNo.MappingName = "ManufSerialNo"
        Me.mainTextBoxColumnManufSerialNo.NullText = ""
        Me.mainTextBoxColumnManufSerialNo.Width = 85
        '
        'mainTextBoxColumnDesign
        '
        Me.mainTextBoxColumnDesign.HeaderText = "Func. Des."
        Me.mainTextBoxColumnDesign.MappingName = "FuncDesign"
        Me.mainTextBoxColumnDesign.NullText = ""
        Me.mainTextBoxColumnDesign.Width = 70
        '
        'mainTextBoxColumnProdNr
        '
        Me.mainTextBoxColumnProdNr.HeaderText = "Prod. No"
        Me.mainTextBoxColumnProdNr.MappingName = "ProdNo"
        Me.mainTextBoxColumnProdNr.NullText = ""
        Me.mainTextBoxColumnProdNr.Width = 80
        '
        'mainTextBoxColumnRstate
        '
        Me.mainTextBoxColumnRstate.HeaderText = "R-state"
        Me.mainTextBoxColumnRstate.MappingName = "R-state"
        Me.mainTextBoxColumnRstate.NullText = ""
        '
        'mainTextBoxColumnDate
        '
        Me.mainTextBoxColumnDate.HeaderText = "Date"
        Me.mainTextBoxColumnDate.MappingName = "ManDate"
        Me.mainTextBoxColumnDate.NullText = ""
        '
        'mainTextBoxColumnNewProdNr
        '
        Me.mainTextBoxColumnNewProdNr.HeaderText = "New Prod. No"
        Me.mainTextBoxColumnNewProdNr.MappingName = "NewProdNo"
        Me.mainTextBoxColumnNewProdNr.NullText = ""
        Me.mainTextBoxColumnNewProdNr.Width = 80
        '
        'mainTextBoxColumnNewRstate
        '
        Me.mainTextBoxColumnNewRstate.HeaderText = "New R-state"
        Me.mainTextBoxColumnNewRstate.MappingName = "NewR-state"
        Me.mainTextBoxColumnNewRstate.NullText = ""
        Me.mainTextBoxColumnNewRstate.Width = 40
        '
        'mainTextBoxColumnNote
        '
        Me.mainTextBoxColumnNote.HeaderText = "Note"
        Me.mainTextBoxColumnNote.MappingName = "Note"
        Me.mainTextBoxColumnNote.NullText = ""
        '
        'mainTextBoxColumnSiteId
        '
        Me.mainTextBoxColumnSiteId.HeaderText = "Site ID"
        Me.mainTextBoxColumnSiteId.MappingName = "SiteID"
        Me.mainTextBoxColumnSiteId.NullText = ""
        Me.mainTextBoxColumnSiteId.Width = 60
        '
        'mainTextBoxColumnCabPos
        '
        Me.mainTextBoxColumnCabPos.HeaderText = "Cab Pos"
        Me.mainTextBoxColumnCabPos.MappingName = "CabPos"
        Me.mainTextBoxColumnCabPos.NullText = ""
        Me.mainTextBoxColumnCabPos.Width = 60
        '
        'mainTextBoxColumnPosition
        '
        Me.mainTextBoxColumnPosition.HeaderText = "Pos"
        Me.mainTextBoxColumnPosition.MappingName = "Pos"
        Me.mainTextBoxColumnPosition.NullText = ""
        '
        'btnEdit
        '
        Me.btnEdit.Enabled = False
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnEdit.Location = New System.Drawing.Point(182, 1)
        Me.btnEdit.Size = New System.Drawing.Size(58, 40)
        Me.btnEdit.Text = "Edit"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(122, 1)
        Me.btnSave.Size = New System.Drawing.Size(58, 40)
        Me.btnSave.Text = "Save"
        '
        'btnMenu
        '
        Me.btnMenu.Location = New System.Drawing.Point(1, 1)
        Me.btnMenu.Size = New System.Drawing.Size(58, 40)
        Me.btnMenu.Text = "Menu"
        '
        'lblModeText
        '
        Me.lblModeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblModeText.Location = New System.Drawing.Point(1, 236)
        Me.lblModeText.Size = New System.Drawing.Size(159, 17)
        '
        'lblActionText
        '
        Me.lblActionText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblActionText.Location = New System.Drawing.Point(1, 253)
        Me.lblActionText.Size = New System.Drawing.Size(167, 17)
        '
        'btnStruct
        '
        Me.btnStruct.Location = New System.Drawing.Point(62, 1)
        Me.btnStruct.Size = New System.Drawing.Size(58, 40)
        Me.btnStruct.Text = "Struct"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 65000
        '
        'lblSite
        '
        Me.lblSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSite.Location = New System.Drawing.Point(0, 42)
        Me.lblSite.Size = New System.Drawing.Size(40, 20)
        Me.lblSite.Text = "Site:"
        '
        'lblSiteName
        '
        Me.lblSiteName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblSiteName.Location = New System.Drawing.Point(64, 42)
        Me.lblSiteName.Size = New System.Drawing.Size(160, 20)
        Me.lblSiteName.Text = "[Current in DB]"
        '
        'lblCabPosition
        '
        Me.lblCabPosition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblCabPosition.Location = New System.Drawing.Point(0, 62)
        Me.lblCabPosition.Size = New System.Drawing.Size(72, 17)
        Me.lblCabPosition.Text = "Cab Pos:"
        '
        'lblCabPosName
        '
        Me.lblCabPosName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblCabPosName.Location = New System.Drawing.Point(64, 62)
        Me.lblCabPosName.Size = New System.Drawing.Size(168, 17)
        Me.lblCabPosName.Text = "[Current in DB]"
        '
        'lblNrTxt
        '
        Me.lblNrTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblNrTxt.Location = New System.Drawing.Point(176, 236)
        Me.lblNrTxt.Size = New System.Drawing.Size(32, 20)
        Me.lblNrTxt.Text = "Qty:"
        '
        'lblNr
        '
        Me.lblNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblNr.Location = New System.Drawing.Point(208, 236)
        Me.lblNr.Size = New System.Drawing.Size(32, 18)
        Me.lblNr.Text = "0"
        '
        'lblScanModeText
        '
        Me.lblScanModeText.Location = New System.Drawing.Point(176, 253)
        Me.lblScanModeText.Size = New System.Drawing.Size(56, 16)
        '
        'frmInscann
        '
        Me.ClientSize = New System.Drawing.Size(240, 272)
        Me.Controls.Add(Me.lblScanModeText)
        Me.Controls.Add(Me.lblNr)
        Me.Controls.Add(Me.lblNrTxt)
        Me.Controls.Add(Me.lblCabPosName)
        Me.Controls.Add(Me.lblCabPosition)
        Me.Controls.Add(Me.lblSiteName)
        Me.Controls.Add(Me.lblSite)
        Me.Controls.Add(Me.btnStruct)
        Me.Controls.Add(Me.lblActionText)
        Me.Controls.Add(Me.lblModeText)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.grdMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMainMenu
        Me.Text = "SAM"

    End Sub

#End Region

End Class
End Namespace

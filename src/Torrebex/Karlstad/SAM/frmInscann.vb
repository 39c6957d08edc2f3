' Main form of a handheld scanning application: it shows a grid bound to the LogicUnit's table,
' turns menu and button choices into LogicUnit mode changes, and turns LogicUnit events into
' labels, sounds and message boxes. The constructor builds the settings object, the LogicUnit and
' the asset dialog, binds the grid and picks the INI path. OnLoad then reads that INI file, offers
' to restore the temporary scan file, shows the battery level and creates the scanner, in that
' order. Every pop-up is wrapped in stopScanner and startScanner so scans are not taken while a
' dialog has focus. The dialogs report back through WithEvents handlers, and the shared LogicUnit
' holds the mode, site, cabinet position and user ID between them.
Imports SAM_PPC.Torrebex.Karlstad.SAM

Namespace Torrebex.Karlstad.SAM

Partial Public Class frmInscann

	Inherits System.Windows.Forms.Form

#Region "Constants"
	'Menu names in SAM GUI
	Public Const INI_FILE_SYMBOL As String = "\Application\SAM_PPC_INI.XML"
	''' <summary>
	''' This path is checked first in the constructor and used if the file exists; otherwise
	''' INI_FILE_SYMBOL is used whether or not it exists, and readIniFile then reports the missing
	''' file.
	''' </summary>
	Public Const INI_FILE_INTERMEC As String = "\Flash File Store\Apps\SAM\SAM_PPC_INI.XML"
    ''' <summary>
    ''' Written by saveToTmpFile before the menu or structure button runs, offered for reload in
    ''' checkTmpFile at start-up, and deleted on exit.
    ''' </summary>
    Public Const TMP_FILE As String = "\Windows\SAM.TMP"
    Public Const FILE As String = "\My Documents\"
    ''' <summary>
    ''' These menu strings are also the Select Case keys in menuClick and are compared with the name
    ''' returned by frmMenu, so the texts must match exactly; the two structure strings are also
    ''' passed to struct to pick its variant.
    ''' </summary>
    Public Const MENU_STRUCT_COMPLETE As String = "Complete Struct"  'String that is shown in the Scan Mode menu item of the SAM GUI. It represents different functions
    Public Const MENU_STRUCT_ADD As String = "Add to Structure"
    Public Const MENU_INVENTORY As String = "Inventory"
    ''' <summary>
    ''' BLANK and CURRENT are not only labels: they are stored into the LogicUnit as the site or
    ''' cabinet position value through setCurrSiteID and setCabPos.
    ''' </summary>
    Public Const BLANK As String = "[Blank]" 'String that is shown in the Site-ID and Cab Pos menu item of the SAM GUI. It represents different functions
	Public Const CURRENT As String = "[Current in DB]" 'String that is shown in the Site-ID and Cab Pos menu item of the SAM GUI. It represents different functions
	
	'Constants used for the menu
	Private Const APP_NAME As String = "SAM"  'Text that is shown in the caption of the application and other MessageBox:es
	''' <summary>
	''' These relative paths are passed to PlaySound with SND_FILENAME, so they name wav files on
	''' the device.
	''' </summary>
	Private Const NEW_ROW_SOUND As String = "Windows\Decode.wav"  'The filename of the wav-file that will be used at new row
	Private Const ERROR_SOUND As String = "Windows\Alarm1.wav"  'The filename of the wav-file that will be used at error
	Private Const REMOVE_ALL_ROWS As String = "Do you really want to remove all rows?"  'Text that is shown when trying to remove all rows
	Private Const SAVE_YES_NO As String = "Do you want to save the scans?"  'Text that is shown when trying to save
	Private Const NOTHING_TO_SAVE As String = "Nothing to save!"  'Text that is shown when trying to save, but there are no values to save
    ''' <summary>
    ''' Asked only when okToSave returns False. No rolls back the open sequence and saves the rest;
    ''' Yes cancels the save so the sequence can be finished.
    ''' </summary>
    Private Const FINISH_SAVE As String = "Do you want to finish the current sequence?"  'Text that is shown to ask the user if the sequence should be closed
	Private Const FILE_NAME As String = "Filename "  'Text that is shown to inform the user about the filename that will be used when saving
	'Error messages that will be shown to the user
	Private Const NOT_ALLOWED_ID As String = "Not an allowed ID, scan again!"
	Private Const NOT_ALLOWED_ASSETID As String = "Not allowed to scan Asset ID, scan again!"
	Private Const NOT_CALVALIN_BAMS_ASSET As String = "Not an Calvalin ID or BAMS ID, scan again."
	Private Const NOT_BAMSID As String = "Not a BAMS ID, scan again."
	Private Const NOT_CALVALIN As String = "Not an Calvalin ID, scan again."
	Private Const PARENT_EQUAL_CHILD As String = "This child is equal to the parent, not accepted!"
	Private Const ABOUT_TEXT As String = "SAM Version 5.3.3, Copyright (c) 2009 Torrebex AB"  'Text that will be shown for menu item About
	Private Const SAME_ID_INS_YES_NO As String = "This ID is already scanned in another structure! Do you want to use this ID here also?"
	Private Const NOT_ALLOWED_POS_ID As String = "Position label not allowed in this mode."
	Private Const UNABLE_CHANGE_SCANMODE As String = "Unable to change scan mode"  'Text that will be shown if trying to change the scan mode without sucess
	'Text that is shown when trying to add data manually, without selecting input mode.
	Private Const NO_INPUT_MODE As String = "No input mode selected"  'No input mode selected
	Private Const PARENT_SAME_AS_CHILD As String = "Parent equal to child, scan again!"
	'Errors that will be shown when no corresponding value can be found
	Private Const INVALID_BARCODE As String = "Invalid label."
	Private Const UNABLE_TO_LOAD_SCANNER As String = "Unable to load scanner. Closing program."
	Private Const LOAD_TEMP_FILE As String = "Do you want to load old scanned data?"
	Private Const COULD_NOT_READ_FILE As String = "Could not read the temporary file with old scanned data."
	Private Const COULD_NOT_CREATE_FILE As String = "Could not create temporary file."
	'Errors that occur doing the inventory mode
	Private Const CHILD_EQUAL_BAMS As String = "This ID is equal to Bams ID, not accepted!"
	''' <summary>
	''' menuClick compares mnu1D2D.Text with this value before showing the site, user or cabinet
	''' dialog, and the dialog methods put the text back afterwards if it matched.
	''' </summary>
	Private Const SCAN_TWO_TEXT As String = "Set 2D" 'Text that is shown in menu item 1D2D, for setting two dimentional scanning possible
	Private Const INI_FILE_NOT_EXIST As String = "The file SAM_PPC_INI.xml does not exist!"
	Private Const READ_INI_FILE As String = "Could not read INI-file, SAM_PPC_INI.xml"
	Private Const DUMMY As String = "Dummy" 'String that is shown when a complex child in a complex parent or complex child is not scanned.
	Private Const UNDO_NOT_ALLOWED As String = "Undo is not allowed in this sequence."
	Private Const INVENTORY_ITEM_EQUAL_BAMS As String = "This ID is equal to Bams ID, not accepted!"
	Private Const INVENTORY_START_ITEM_EQUAL_CHILD As String = "This item is equal to the start item, not accepted!"

	'Constants that denotes constants defined in this file

	Private Const MENU_USERID As String = "Set ID String"
	Private Const MENU_CURR_SITEID As String = "Site ID"
    Private Const MENU_CLOSE As String = "Close"
    Private Const MENU_SAVE As String = "Save File"
    Private Const MENU_STRUCT_REMOVE As String = "Remove Child"
	Private Const MENU_UPDATE As String = "Show Asset"
	Private Const MENU_MOVE As String = "Move Asset"
	Private Const MENU_TRANSFER As String = "Transfer Asset"
	Private Const MENU_LEND As String = "Lend Asset"
    Private Const MENU_CHANGE As String = "Upd Prod/Rstate"
	Private Const MENU_ERI_ASSET As String = "Calvalin Asset"
	Private Const MENU_EXT_ASSET As String = "External Asset"
    Private Const MENU_CAB_POS As String = "Cabinet Position"
    ''' <summary>
    ''' Passed together with the edited comment text to setComment in btnEdit_Click.
    ''' </summary>
    Private Const NOTE As String = "Y"
    Private Const MENU_REPAIR As String = "Repair Asset"
    Private Const MENU_CALIBRATE As String = "Calibrate Asset"
    Private Const MENU_OFF_SITE As String = "Off Site Asset"
	
#End Region

#Region "Global variables"
	Private strStoredMode As String
	''' <summary>
	''' mnuChangeCharSize_Click compares the grid font by reference with fontGridNormal, so the grid
	''' font must always be one of these two instances.
	''' </summary>
	Private fontGridNormal As Font = Nothing
	Private fontGridBig As Font = Nothing
	Private objSetting As Setting
	''' <summary>
	''' Shared core of the form. Its events (updated, scanModeUpdated, alert, alertYesNo,
	''' newRowEvent, playsound, assetData, closeInputForm, closeCabPosForm) drive most of the
	''' handlers below.
	''' </summary>
	Private WithEvents udtLogicUnit As LogicUnit = Nothing
	''' <summary>
	''' Created once and reused for every ShowDialog call from btnMenu_Click.
	''' </summary>
	Private frmMenu As frmMenu1 = New frmMenu1
	''' <summary>
	''' A new instance is made on each manual input click, and the handler is added to that instance
	''' with AddHandler.
	''' </summary>
	Private WithEvents frmInput As frmManualInputForm = Nothing
    ''' <summary>
    ''' Replaced by showFormUser and showFormSite on each call; WithEvents moves buttonOkEvent to
    ''' the new instance, and udtLogicUnit_closeInputForm closes whichever instance is current.
    ''' </summary>
    Private WithEvents frmInputForm As frmInputForm = Nothing
    Private WithEvents frmCabPos As frmCabPos = Nothing
	''' <summary>
	''' Built once in the constructor with the same settings and LogicUnit; it is filled through
	''' udtLogicUnit_assetData and shown from btnEdit_Click.
	''' </summary>
	Private dlgAssetData As frmAssetData
    ''' <summary>
    ''' Set by grdMain_Click when a cell is hit and read by btnEdit_Click to find the row to edit.
    ''' </summary>
    Private intCurrentRowInGrid As Integer
    Private strIniFile As String
#End Region

	'Playsound, Synchronous SoundFlags
	Public Declare Function WCE_PlaySound Lib "CoreDll.dll" Alias "PlaySound" (ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As Integer) As Integer

	'Enum for available Flags for WCE_SoundPlay
	Public Enum Flags
		''' <summary>
		''' These are PlaySound flag bits that can be combined with Or; playSound uses SND_ASYNC Or
		''' SND_FILENAME, which is &amp;H20001, so the UI does not wait for the sound and the string
		''' is read as a file path.
		''' </summary>
		SND_SYNC = &H0
		SND_ASYNC = &H1
		SND_NODEFAULT = &H2
		SND_MEMORY = &H4
		SND_LOOP = &H8
		SND_NOSTOP = &H10
		SND_NOWAIT = &H2000
		SND_ALIAS = &H10000
		SND_ALIAS_ID = &H110000
		SND_FILENAME = &H20000
		SND_RESOURCE = &H40004
	End Enum

	''' <summary>
	''' Filled ByRef by GetSystemPowerStatusEx; this form reads only BatteryLifePercent from it.
	''' </summary>
	Public Structure SystemPowerStatus
		Public ACLineStatus As Byte
		Public BatteryFlag As Byte
		Public BatteryLifePercent As Byte
		Public Reserved1 As Byte
		Public BatteryLifeTime As Long
		Public BatteryFullLifeTime As Long
		Public Reserved2 As Byte
		Public BackupBatteryFlag As Byte
		Public BackupBatteryPercent As Byte
		Public Reserved3 As Byte
		Public BackupBatteryLifeTime As Long
		Public BackupBatteryFullTime As Long
	End Structure

	''' <summary>
	''' Imports GetSystemPowerStatusEx from CoreDll under another name so the wrapper below can keep
	''' the API name.
	''' </summary>
	Public Declare Function WCE_GetSystemPowerStatus Lib "CoreDll.dll" Alias "GetSystemPowerStatusEx" (ByRef PowerStatus As SystemPowerStatus) As Boolean

	''' <summary>
	''' Application.Run shows the form and blocks until it closes, so the process ends when this
	''' form is closed.
	''' </summary>
	Public Shared Sub Main() 'MainFunction to run
		Application.Run(New frmInscann()) 'To run the constructor without parameters
	End Sub

	''' <summary>
	''' Any exception from the native call is swallowed, and the function then returns the Boolean
	''' default False, so timePowerChange leaves the menu text unchanged.
	''' </summary>
	Public Function GetSystemPowerStatusEx(ByRef PowerStatus As SystemPowerStatus) As Boolean
		Try
			Return WCE_GetSystemPowerStatus(PowerStatus)
		Catch ex As Exception

		End Try
	End Function

#Region "Construct"
	''' <summary>
	''' The order matters: LogicUnit needs objSetting, and frmAssetData needs both. The grid is
	''' bound to dtTable, so rows the LogicUnit adds or removes appear without further code. Only
	''' the INI path is chosen here; reading it waits for OnLoad.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Initialize the global variable
		strStoredMode = String.Empty
		fontGridNormal = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
		fontGridBig = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        objSetting = New Setting
        udtLogicUnit = New LogicUnit(objSetting)
        dlgAssetData = New frmAssetData(objSetting, udtLogicUnit)
        grdMain.DataSource = udtLogicUnit.dtTable
		grdMain.RowHeadersVisible = False
        grdMain.Font = fontGridNormal

        If System.IO.File.Exists(INI_FILE_INTERMEC) Then
            setIniFile(INI_FILE_INTERMEC)
        Else
            setIniFile(INI_FILE_SYMBOL)
        End If
	End Sub
#End Region

	''' <summary>
	''' readIniFile runs before createScanner so the scanner is built with the loaded settings, and
	''' checkTmpFile asks its question before scanning starts. Any exception is shown with its
	''' message, but the form stays open.
	''' </summary>
	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		Try
            Me.readIniFile()
			Me.checkTmpFile()
            Me.timePowerChange()
            udtLogicUnit.createScanner()
            setLabelsTextForScannerMode()
		Catch ex As Exception
			MessageBox.Show("Could not load SAM." & ex.Message, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
		End Try
	End Sub

    ''' <summary>
    ''' A setting of "N" disables the 1D/2D toggle and shows 1D. Any other value enables it and
    ''' takes both texts from the LogicUnit. Called at load, on scanModeUpdated, and after the INI
    ''' file is edited.
    ''' </summary>
    Private Sub setLabelsTextForScannerMode()
        If objSetting.getEnable2DScanner() = "N" Then
            mnu1D2D.Enabled = False
            lblScanModeText.Text = "1D"
        Else
            mnu1D2D.Enabled = True
            lblScanModeText.Text = udtLogicUnit.getScanModeText
            mnu1D2D.Text = udtLogicUnit.getMenuModeText
        End If
    End Sub

    ''' <summary>
    ''' The temporary file is deleted before saving. The form closes only if there is nothing in the
    ''' table or save returns True; save returns False only when the user chooses to finish the open
    ''' sequence.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Dim boolShouldSave As Boolean = True
        udtLogicUnit.deleteTmpFile(TMP_FILE)
        If Not udtLogicUnit.isEmpty Then
            boolShouldSave = Me.save()
        End If

        If boolShouldSave Then
            ' The LogicUnit is disposed before Close so its resources are released while the form
            ' still exists.
            udtLogicUnit.Dispose()
            Me.Close()
        End If
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
        MessageBox.Show(ABOUT_TEXT, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) 'Text that will be shown for menu item
        udtLogicUnit.startScanner()  'Start the scanner again when OK button in MessageBox has been clicked
    End Sub

    Private Sub mnuRemAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemAll.Click
        udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
        'First ask the user before removing all rows
        Dim dlgResult As DialogResult = MessageBox.Show(REMOVE_ALL_ROWS, APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ' The scanner restarts as soon as the question is answered, whichever answer was given.
        udtLogicUnit.startScanner()
        If dlgResult = DialogResult.Yes Then
            udtLogicUnit.removeAllRows()
            ' The edit button is disabled because the row chosen for editing no longer exists.
            btnEdit.Enabled = False
        End If
    End Sub

    Private Sub mnuManualInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuManualInput.Click
        ' inputAllowed returning False means no scan mode is active, so the user is told to pick
        ' one and no dialog opens.
        If udtLogicUnit.inputAllowed() Then
            frmInput = New frmManualInputForm
            AddHandler frmInput.manualInputEvent, AddressOf handleManualInput
            udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
            frmInput.ShowDialog()
            udtLogicUnit.startScanner()
        Else
            MessageBox.Show(NO_INPUT_MODE, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' The button uses the same path as the Save File menu entry.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Me.menuClick(MENU_SAVE)
    End Sub

    'Method that shows the menu GUI for SAM
    Private Sub btnMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenu.Click
        'Save content to temporary file
        If udtLogicUnit.dtTable.Rows.Count <> 0 Then
            ' A snapshot is written only when the table has rows, so an empty table never
            ' overwrites an earlier temporary file.
            udtLogicUnit.saveToTmpFile()
        End If
        frmMenu.ShowDialog()
        ' Only an OK result dispatches; closing the menu any other way leaves the current mode
        ' unchanged.
        If frmMenu.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim strMenuName As String = frmMenu.getMenuClickName
            'Check which menu item that was pressed
            Me.menuClick(strMenuName)
        End If
    End Sub

    'Returns True if sucessfully saved or it is sucessfully saved. Else returns False
    Private Function save() As Boolean
        ' Returns False only when the user chooses to finish the open sequence. Every other path
        ' returns True, including nothing to save and declining to save. Example: Yes to save,
        ' okToSave False, No to finishing: rollback runs, then either "Nothing to save!" is shown
        ' or saveToFile runs, and True is returned.
        udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
        Dim dlgResult As DialogResult
        If udtLogicUnit.isEmpty() Then
            MessageBox.Show(NOTHING_TO_SAVE, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        Else
            ' The file name must be created first, because getFilenameMessage shows it in the
            ' question.
            udtLogicUnit.createFileName()
            dlgResult = MessageBox.Show(SAVE_YES_NO & ControlChars.CrLf & FILE_NAME & ControlChars.CrLf & udtLogicUnit.getFilenameMessage(), APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If dlgResult = DialogResult.Yes Then
                ' okToSave returning False means a sequence is still open, so the user chooses
                ' between finishing it and dropping it.
                If udtLogicUnit.okToSave() Then
                    udtLogicUnit.saveToFile()
                Else
                    dlgResult = MessageBox.Show(FINISH_SAVE, APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If dlgResult = DialogResult.No Then
                        udtLogicUnit.rollback()
                        If udtLogicUnit.isEmpty Then
                            MessageBox.Show(NOTHING_TO_SAVE, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Else
                            udtLogicUnit.saveToFile()
                        End If
                    Else
                        ' The scanner is restarted here because this early return skips the
                        ' startScanner at the end.
                        udtLogicUnit.startScanner()
                        Return False
                    End If
                End If
            End If
        End If
        udtLogicUnit.startScanner()  'Start the scanner again when OK button in MessageBox has been clicked
        Return True
    End Function

    ''' <summary>
    ''' Most scan modes follow the same four steps: rollback drops any unfinished sequence,
    ''' addEmptyRow separates the new sequence in the grid, the mode method switches the LogicUnit,
    ''' and startScanner resumes scanning. The cabinet, site and user entries skip rollback and
    ''' addEmptyRow, so the rows stay as they are. A string that matches no case is ignored.
    ''' </summary>
    Private Sub menuClick(ByVal strText As String)
        Select Case strText
            Case MENU_STRUCT_COMPLETE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.struct(MENU_STRUCT_COMPLETE)
                udtLogicUnit.startScanner()
            Case MENU_INVENTORY
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.inventory()
                udtLogicUnit.startScanner()
            Case MENU_STRUCT_ADD
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.struct(MENU_STRUCT_ADD)
                udtLogicUnit.startScanner()
            Case MENU_UPDATE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.updateAsset()
                udtLogicUnit.startScanner()
            Case MENU_MOVE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.moveAsset()
                udtLogicUnit.startScanner()
            Case MENU_STRUCT_REMOVE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.removeStruct()
                udtLogicUnit.startScanner()
            Case MENU_TRANSFER
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.transferAsset()
                udtLogicUnit.startScanner()
            Case MENU_LEND
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.lendAsset()
                udtLogicUnit.startScanner()
            Case MENU_REPAIR
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.repairAsset()
                udtLogicUnit.startScanner()
            Case MENU_CALIBRATE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.calibrateAsset()
                udtLogicUnit.startScanner()
            Case MENU_OFF_SITE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.offSite()
                udtLogicUnit.startScanner()
            Case MENU_CHANGE
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.changeProduct()
                udtLogicUnit.startScanner()
            Case MENU_CAB_POS
                ' Whether the menu showed SCAN_TWO_TEXT is taken before the dialog, so the dialog
                ' method can restore that text; both branches make the same LogicUnit call.
                If mnu1D2D.Text = SCAN_TWO_TEXT Then
                    udtLogicUnit.cabPos()
                    Me.showFormCabPos(MENU_CAB_POS, True)
                Else
                    udtLogicUnit.cabPos()
                    Me.showFormCabPos(MENU_CAB_POS, False)
                End If
            Case MENU_CURR_SITEID
                If mnu1D2D.Text = SCAN_TWO_TEXT Then
                    udtLogicUnit.currSiteID()
                    Me.showFormSite(MENU_CURR_SITEID, True)
                Else
                    udtLogicUnit.currSiteID()
                    Me.showFormSite(MENU_CURR_SITEID, False)
                End If
            Case MENU_USERID
                If mnu1D2D.Text = SCAN_TWO_TEXT Then
                    ' Unlike the site and cabinet entries, the user ID entry starts the scanner
                    ' before its dialog opens.
                    udtLogicUnit.userID()
                    udtLogicUnit.startScanner()
                    Me.showFormUser(MENU_USERID, True)
                Else
                    udtLogicUnit.userID()
                    udtLogicUnit.startScanner()
                    Me.showFormUser(MENU_USERID, False)
                End If
            Case MENU_ERI_ASSET
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.eriAsset()
                udtLogicUnit.startScanner()
            Case MENU_EXT_ASSET
                udtLogicUnit.rollback()
                udtLogicUnit.addEmptyRow()
                udtLogicUnit.extAsset()
                udtLogicUnit.startScanner()
            Case MENU_SAVE
                Me.save()
        End Select
    End Sub

#Region "Form handler of inputform"
    ''' <summary>
    ''' A new input form is built each time with the current user ID. The value entered comes back
    ''' through buttonOkEvent, not through a return value here.
    ''' </summary>
    Private Sub showFormUser(ByVal strMenuName As String, ByVal bln2DScanner As Boolean)
        Me.frmInputForm = New frmInputForm(strMenuName, udtLogicUnit.getUserID)
        Me.frmInputForm.ShowDialog()
        If bln2DScanner Then
            mnu1D2D.Text = SCAN_TWO_TEXT
        End If
    End Sub
#End Region


#Region "Update GUI functions"

    ''' <summary>
    ''' A negative getNumber is shown as an empty label; zero and above are shown as the number.
    ''' </summary>
    Private Sub updateText()
        lblModeText.Text = udtLogicUnit.getModeText()
        lblActionText.Text = udtLogicUnit.getActionText()
        If udtLogicUnit.getNumber >= 0 Then
            lblNr.Text = udtLogicUnit.getNumber.ToString
        Else
            lblNr.Text = String.Empty
        End If
    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' Raised by the LogicUnit whenever its mode, action or count text changes.
    ''' </summary>
    Private Sub handleUpdate() Handles udtLogicUnit.updated
        Me.updateText()
    End Sub

    ''' <summary>
    ''' Keeps the scan-mode label and toggle text in line after the LogicUnit changes the scanner
    ''' mode.
    ''' </summary>
    Private Sub handleScanModeChange() Handles udtLogicUnit.scanModeUpdated
        Me.setLabelsTextForScannerMode()
    End Sub

    ''' <summary>
    ''' Each LogicUnit TEXT value is mapped to its message constant. UNABLE_TO_LOAD_SCANNER is the
    ''' one case that closes the form and leaves without the error sound. Every other case stops the
    ''' scanner, plays the error sound, shows the message and restarts the scanner.
    ''' </summary>
    Private Sub handleAlert(ByVal udtText As LogicUnit.TEXT) Handles udtLogicUnit.alert
        Dim strAlertText As String

        Select Case udtText
            Case LogicUnit.TEXT.NOT_ALLOWED_ID
                strAlertText = NOT_ALLOWED_ID
            Case LogicUnit.TEXT.NOT_ALLOWED_ASSETID
                strAlertText = NOT_ALLOWED_ASSETID
            Case LogicUnit.TEXT.PARENT_EQUAL_CHILD
                strAlertText = PARENT_EQUAL_CHILD
            Case LogicUnit.TEXT.PARENT_SAME_AS_CHILD
                strAlertText = PARENT_SAME_AS_CHILD
            Case LogicUnit.TEXT.INVALID_BARCODE
                strAlertText = INVALID_BARCODE
            Case LogicUnit.TEXT.UNABLE_TO_LOAD_SCANNER
                MessageBox.Show(UNABLE_TO_LOAD_SCANNER, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Me.Close()
                Exit Sub
            Case LogicUnit.TEXT.NOT_CALVALIN_BAMS_ASSET
                strAlertText = NOT_CALVALIN_BAMS_ASSET
            Case LogicUnit.TEXT.NOT_CALVALIN
                strAlertText = NOT_CALVALIN
            Case LogicUnit.TEXT.NOT_BAMSID
                strAlertText = NOT_BAMSID
            Case LogicUnit.TEXT.CHILD_EQUAL_BAMS
                strAlertText = CHILD_EQUAL_BAMS
            Case LogicUnit.TEXT.UNDO_NOT_ALLOWED
                strAlertText = UNDO_NOT_ALLOWED
            Case LogicUnit.TEXT.INVENTORY_ITEM_EQUAL_BAMS
                strAlertText = INVENTORY_ITEM_EQUAL_BAMS
            Case LogicUnit.TEXT.INVENTORY_START_ITEM_EQUAL_CHILD
                strAlertText = INVENTORY_START_ITEM_EQUAL_CHILD
        End Select

        udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
        playSound(ERROR_SOUND)
        MessageBox.Show(strAlertText, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        udtLogicUnit.startScanner()  'Start the scanner again when OK button in MessageBox has been clicked
    End Sub

    ''' <summary>
    ''' Only SAME_ID_INS_YES_NO is answered. Yes calls confirmInsert; No makes no call, so the
    ''' insert is not confirmed. The scanner is stopped and restarted for any value.
    ''' </summary>
    Private Sub handleAlertYesNo(ByVal udtText As LogicUnit.TEXT) Handles udtLogicUnit.alertYesNo
        udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
        Select Case udtText
            Case LogicUnit.TEXT.SAME_ID_INS_YES_NO
                Dim dlgResult As DialogResult = MessageBox.Show(SAME_ID_INS_YES_NO, APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If dlgResult = DialogResult.Yes Then
                    udtLogicUnit.confirmInsert()
                End If
        End Select
        udtLogicUnit.startScanner()  'Start the scanner again when OK button in MessageBox has been clicked
    End Sub
#End Region


    ''' <summary>
    ''' Manually typed text goes into addData, the same entry point as scanned data.
    ''' </summary>
    Private Sub handleManualInput(ByVal strInput As String)
        udtLogicUnit.addData(strInput)
    End Sub


    ''' <summary>
    ''' Works like choosing Add to Structure from the menu, but first saves a temporary snapshot
    ''' when there are rows.
    ''' </summary>
    Private Sub btnStruct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStruct.Click
        If udtLogicUnit.dtTable.Rows.Count <> 0 Then
            udtLogicUnit.saveToTmpFile()
        End If
        Me.menuClick(MENU_STRUCT_ADD)
    End Sub


    ''' <summary>
    ''' Switches between the two fonts and widens or narrows every column of the PPCData table style
    ''' by 15 to match. Example: a 60-wide column becomes 75 with the big font and 60 again when
    ''' switched back. handleNewRow then scrolls back to the last row and refreshes the labels.
    ''' </summary>
    Private Sub mnuChangeCharSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeCharSize.Click
        Dim objStyle As DataGridColumnStyle
        If grdMain.Font Is fontGridNormal Then
            grdMain.Font = Me.fontGridBig
            For Each objStyle In grdMain.TableStyles.Item("PPCData").GridColumnStyles
                objStyle.Width = objStyle.Width + 15
            Next
        Else
            grdMain.Font = fontGridNormal
            For Each objStyle In grdMain.TableStyles.Item("PPCData").GridColumnStyles
                objStyle.Width = objStyle.Width - 15
            Next
        End If

        Me.handleNewRow()
    End Sub

    ''' <summary>
    ''' The return value of PlaySound is ignored, so a missing wav file fails silently.
    ''' </summary>
    Private Sub playSound(ByVal strFilepath As String)
        WCE_PlaySound(strFilepath, IntPtr.Zero, Flags.SND_ASYNC Or Flags.SND_FILENAME)
    End Sub

#Region "Handle new row in grid"
    Private Sub handleNewRow() Handles udtLogicUnit.newRowEvent
        ' The grid's vertical scroll bar, when there and visible, is moved to Maximum so the newest
        ' row at the bottom stays in view after each new row or font change.
        For Each vsbGrid As System.Windows.Forms.VScrollBar In Me.grdMain.Controls.OfType(Of System.Windows.Forms.VScrollBar)()
            If vsbGrid.Visible Then
                vsbGrid.Value = vsbGrid.Maximum
            End If
        Next
        ' After scrolling, the site, cabinet position and user ID texts are refreshed from the
        ' LogicUnit.
        Me.setSiteId()
        Me.setCabPosGui()
        Me.setIdString()
    End Sub
#End Region

    Private Sub setSiteId()
        lblSiteName.Text = udtLogicUnit.getSiteID()
    End Sub

    Private Sub setCabPosGui()
        lblCabPosName.Text = udtLogicUnit.getCabPos
    End Sub

    Private Sub setIdString()
        ' Uses the same text format as buttonOkEvent, so both places show the ID the same way.
        mnuUserId.Text = "Set ID String (" & udtLogicUnit.getUserID & ")"
    End Sub

    ''' <summary>
    ''' Yes reloads the saved rows into the table. No deletes the file so the question is not asked
    ''' at the next start. Runs from OnLoad before the scanner is created.
    ''' </summary>
    Private Sub checkTmpFile()
        If System.IO.File.Exists(TMP_FILE) Then
            Dim dlgResult As DialogResult = MessageBox.Show(LOAD_TEMP_FILE, APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If dlgResult = DialogResult.Yes Then
                udtLogicUnit.readFromTmpFile(TMP_FILE)
            Else
                System.IO.File.Delete(TMP_FILE)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A missing file only shows a message, and any read exception is swallowed, so the settings
    ''' keep the values they had before the call.
    ''' </summary>
    Private Sub readIniFile()
        Try
            If System.IO.File.Exists(getIniFile()) Then
                objSetting.readXmlFile(getIniFile)
            Else
                MessageBox.Show(INI_FILE_NOT_EXIST, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Button OK event handler from cabinet position"
    ''' <summary>
    ''' Maps the dialog state to a value: value keeps the typed position, blank stores BLANK, and
    ''' any other state stores CURRENT. Both the label and the LogicUnit get the same string, and
    ''' only a strName of MENU_CAB_POS is handled.
    ''' </summary>
    Private Sub buttonOkEventCabPos(ByVal strValue As String, ByVal strName As String, ByVal text As frmCabPos.state)


        If strName = MENU_CAB_POS Then
            If text = frmCabPos.state.value Then
                lblCabPosName.Text = strValue
            ElseIf text = frmCabPos.state.blank Then
                lblCabPosName.Text = BLANK
                strValue = BLANK
            Else
                lblCabPosName.Text = CURRENT
                strValue = CURRENT
            End If
            udtLogicUnit.setCabPos(strValue)
        End If
    End Sub
#End Region


#Region "Button OK event handler"
    ''' <summary>
    ''' Site ID: an unchecked box or an empty value stores CURRENT for both site and cabinet
    ''' position. Otherwise the value is upper-cased unless it is CURRENT itself, and the cabinet
    ''' position is reset to BLANK. Example: "abc12" with the box checked stores site "ABC12" and
    ''' cabinet position "[Blank]". For the user ID, the text is stored as entered.
    ''' </summary>
    Private Sub buttonOkEvent(ByVal strValue As String, ByVal strName As String, ByVal blnValue As Boolean) Handles frmInputForm.buttonOkEvent
        If strName = MENU_CURR_SITEID Then
            'Check if "Use current site ID in DB" is checked
            If Not blnValue Or strValue = String.Empty Then
                udtLogicUnit.setCurrSiteID(CURRENT)
                'Also set current CabPos
                udtLogicUnit.setCabPos(CURRENT)
                lblCabPosName.Text = CURRENT
                lblSiteName.Text = CURRENT
            Else
                If strValue <> CURRENT Then
                    strValue = UCase(strValue)
                End If
                udtLogicUnit.setCurrSiteID(strValue)
                'Since Site ID is used also SwitchPosID should be set to blank
                udtLogicUnit.setCabPos(BLANK)
                lblCabPosName.Text = BLANK
                lblSiteName.Text = strValue
            End If
        ElseIf strName = MENU_USERID Then
            udtLogicUnit.setUserID(strValue)
            mnuUserId.Text = "Set ID String (" & strValue & ")"
        End If
    End Sub
#End Region

    'Button cancel event handler, not used yet
    Private Sub buttonCancelEvent(ByVal strValue As String, ByVal strName As String) Handles frmInputForm.buttonCancelEvent

    End Sub

    ''' <summary>
    ''' Refreshes the battery text on each tick, after the first reading done in OnLoad.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.timePowerChange()
    End Sub

    ''' <summary>
    ''' A reading of 255 is the power API's "unknown" value and is shown as 100. Example: 87 gives
    ''' "87%". If the call fails, the menu keeps its previous text.
    ''' </summary>
    Private Sub timePowerChange()
        Dim objPowerState As New SystemPowerStatus
        Dim strBatteries As String

        Try
            If GetSystemPowerStatusEx(objPowerState) Then
                strBatteries = CStr(objPowerState.BatteryLifePercent)

                If strBatteries = "255" Then
                    strBatteries = "100"
                End If

                mnuPowerStatus.Text = strBatteries & "%"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        ' The LogicUnit undoes the last step, and the edit button is disabled because the selected
        ' row may have changed.
        udtLogicUnit.undo()
        btnEdit.Enabled = False
    End Sub

    Private Sub grdMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdMain.Click
        Dim iC As Point = grdMain.PointToClient(MousePosition) 'Get the cursor's position and convert to grid's coordinate
        Dim tHTI As DataGrid.HitTestInfo 'Declare Variable
        tHTI = grdMain.HitTest(iC.X, iC.Y) 'Do a hittest to the point of cursor at the grid.
        ' HitTest returns -1 for a row or column outside a cell, so only a click inside a cell
        ' enables editing and stores its row.
        If tHTI.Column > -1 And tHTI.Row > -1 Then 'Check if a cell is hit
            btnEdit.Enabled = True
            intCurrentRowInGrid = tHTI.Row
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as showFormUser, seeded with the current site ID; the result arrives through
    ''' buttonOkEvent.
    ''' </summary>
    Private Sub showFormSite(ByVal strMenuName As String, ByVal bln2DScanner As Boolean)
        Me.frmInputForm = New frmInputForm(strMenuName, udtLogicUnit.getSiteID)
        Me.frmInputForm.ShowDialog()
        If bln2DScanner Then
            mnu1D2D.Text = SCAN_TWO_TEXT
        End If
    End Sub

#Region "Form handler of cabinet position"
    Private Sub showFormCabPos(ByVal strMenuName As String, ByVal bln2DScanner As Boolean)
        Me.frmCabPos = New frmCabPos(strMenuName, udtLogicUnit.getCabPos)
        Me.frmCabPos.ShowDialog()

        ' The new value is applied only on OK; on any other result the LogicUnit keeps its old
        ' cabinet position, but the menu text is still restored below.
        If Me.frmCabPos.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The cabinet state is mapped as in buttonOkEventCabPos.
            Dim enuCabPosType As frmCabPos.state = Me.frmCabPos.getState
            Dim strCabPos As String = Me.frmCabPos.getCabPos

            If enuCabPosType = frmCabPos.state.value Then
                lblCabPosName.Text = strCabPos
            ElseIf enuCabPosType = frmCabPos.state.blank Then
                lblCabPosName.Text = BLANK
                strCabPos = BLANK
            Else
                lblCabPosName.Text = CURRENT
                strCabPos = CURRENT
            End If
            udtLogicUnit.setCabPos(strCabPos)

        End If

        If bln2DScanner Then
            mnu1D2D.Text = SCAN_TWO_TEXT
        End If
    End Sub
#End Region

    ''' <summary>
    ''' After a successful save the INI file is read again, the scanner is rebuilt and started, and
    ''' changeScanMode is applied when 2D is set to "Y". Whether or not the file was saved, the
    ''' labels are refreshed and the scanner is started again. Any exception shows READ_INI_FILE.
    ''' </summary>
    Private Sub mnuIniFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIniFile.Click
        Try
            Dim strIniFile As String = getIniFile()
            If System.IO.File.Exists(strIniFile) Then
                udtLogicUnit.stopScanner()

                Dim frm As frmEditIniFile = New frmEditIniFile(getIniFile)
                frm.ShowDialog()

                If frm.savedOk Then
                    Me.readIniFile()
                    udtLogicUnit.createScanner()
                    udtLogicUnit.startScanner()
                    If objSetting.getEnable2DScanner = "Y" Then
                        udtLogicUnit.changeScanMode()
                    End If
                End If
                setLabelsTextForScannerMode()
                udtLogicUnit.startScanner()

            Else
                MessageBox.Show(INI_FILE_NOT_EXIST, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception
            MessageBox.Show(READ_INI_FILE, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' The LogicUnit raises this event to play the new-row sound.
    ''' </summary>
    Private Sub udtLogicUnit_playsound() Handles udtLogicUnit.playsound
        playSound(NEW_ROW_SOUND)
    End Sub

#Region "First change the scan mode, then show the correct command in menu"
    Private Sub mnu1D2D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1D2D.Click

        ' changeScanMode returning False shows a message; the labels are then updated through the
        ' scanModeUpdated event rather than here.
        If Not udtLogicUnit.changeScanMode() Then
            udtLogicUnit.stopScanner()  'Stop the scanner because pop-up will be shown
            MessageBox.Show(UNABLE_CHANGE_SCANMODE, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            udtLogicUnit.startScanner()  'Start the scanner again when OK button in MessageBox has been clicked
        End If
        'If text in lblModeText and lblActionText is empty, language is not selected
        If lblModeText.Text = "" And lblActionText.Text = "" Then
            udtLogicUnit.stopScanner()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Forwards each asset value from the LogicUnit to the asset dialog so it is filled before
    ''' btnEdit_Click shows it.
    ''' </summary>
    Private Sub udtLogicUnit_assetData(ByVal enuValue As LogicUnit.Value, ByVal strValue As String) Handles udtLogicUnit.assetData
        dlgAssetData.assetData(enuValue, strValue)
    End Sub

    ''' <summary>
    ''' Saves at once, with no question and no okToSave check, unlike save.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        udtLogicUnit.createFileName()
        udtLogicUnit.saveToFile()
    End Sub

#Region "Aktiv 2D scanner"
    Private Sub mnuUserId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUserId.Click
        ' The stored mode is saved before the dialog and restored afterwards, so changing user,
        ' site or cabinet position does not change the active scan mode. A stored mode of Off also
        ' stops the scanner again, because menuClick may have started it.
        Dim intCurrentMode As Integer = udtLogicUnit.getOldIntMode
        Me.menuClick(MENU_USERID)
        If intCurrentMode = LogicUnit.Mode.Off Then
            udtLogicUnit.stopScanner()
        End If
        udtLogicUnit.setOldIntMode(intCurrentMode)
    End Sub

    Private Sub mnuSiteId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSiteId.Click
        ' Keeps the stored scan mode across the site dialog in the same way as mnuUserId_Click.
        Dim intCurrentMode As Integer = udtLogicUnit.getOldIntMode
        Me.menuClick(MENU_CURR_SITEID)
        If intCurrentMode = LogicUnit.Mode.Off Then
            udtLogicUnit.stopScanner()
        End If
        udtLogicUnit.setOldIntMode(intCurrentMode)
    End Sub

    Private Sub mnuCabPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCabPos.Click
        ' Keeps the stored scan mode across the cabinet dialog in the same way as mnuUserId_Click.
        Dim intCurrentMode As Integer = udtLogicUnit.getOldIntMode
        Me.menuClick(MENU_CAB_POS)
        If intCurrentMode = LogicUnit.Mode.Off Then
            udtLogicUnit.stopScanner()
        End If
        udtLogicUnit.setOldIntMode(intCurrentMode)
    End Sub
#End Region

    ''' <summary>
    ''' Lets the LogicUnit close the open input dialog, for example after taking a value from a
    ''' scan, and gives focus back to the main form.
    ''' </summary>
    Private Sub udtLogicUnit_closeInputForm() Handles udtLogicUnit.closeInputForm
        Me.frmInputForm.Close()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Same as closeInputForm, for the cabinet position dialog.
    ''' </summary>
    Private Sub udtLogicUnit_closeCabPosForm() Handles udtLogicUnit.closeCabPosForm
        Me.frmCabPos.Close()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' The mode text in column 0 of the chosen row decides the editor: structure and asset modes
    ''' open the asset data dialog, updateProdNoRstate opens frmUpdate, and any other mode opens the
    ''' comment dialog. Whichever editor runs, the stored mode is restored, the button is disabled
    ''' and the new-row sound plays. Nothing happens when the table has no rows.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim blnAddToParentStruct As Boolean

        Dim strMode As String = udtLogicUnit.getCellContent(intCurrentRowInGrid, 0)
        blnAddToParentStruct = False

        Dim intNoOfRows As Integer
        intNoOfRows = udtLogicUnit.rowCount
        If intNoOfRows > 0 Then
            ' Only parent rows set blnAddToParentStruct, which setInit passes to the asset dialog.
            If strMode = LogicUnit.Mode.structComplParent.ToString Or _
                strMode = LogicUnit.Mode.structAddParent.ToString Then
                blnAddToParentStruct = True
            End If

            Dim intOldMode As Integer
            intOldMode = udtLogicUnit.getOldIntMode

            Dim dtAssetData As DataRow = udtLogicUnit.getCellContentDataRow(intCurrentRowInGrid)
            If strMode = LogicUnit.Mode.structAddChild.ToString Or _
                    strMode = LogicUnit.Mode.calvalinAsset.ToString Or _
                    strMode = LogicUnit.Mode.externalAsset.ToString Or _
                    strMode = LogicUnit.Mode.structComplChild.ToString Or _
                    strMode = LogicUnit.Mode.structComplParent.ToString Or _
                    strMode = LogicUnit.Mode.structAddParent.ToString Then

                udtLogicUnit.setAssetDataMode()
                dlgAssetData.setInit(dtAssetData, strMode, blnAddToParentStruct)
                dlgAssetData.ShowDialog()

                If dlgAssetData.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' If the row after the current one has mode text, the data is stored as a
                    ' change with setAssetDataChange; otherwise it is set with setAssetData.
                    ' Example: with current row 2 and row 3 filled, setAssetDataChange is used.
                    If udtLogicUnit.getCellContent(grdMain.CurrentRowIndex + 1, 0) <> String.Empty Then
                        udtLogicUnit.setAssetDataChange(dlgAssetData.getAssetData)
                    Else
                        udtLogicUnit.setAssetData(dlgAssetData.getAssetData)
                    End If
                    udtLogicUnit.changeRow(grdMain.CurrentRowIndex)
                End If
            ElseIf strMode = LogicUnit.Mode.updateProdNoRstate.ToString Then
                Dim frm As frmUpdate = New frmUpdate(udtLogicUnit)
                ' The scanner is stopped only for frmUpdate and started again whether or not OK
                ' was chosen.
                udtLogicUnit.stopScanner()
                frm.setInit(dtAssetData)
                frm.ShowDialog()

                If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                    udtLogicUnit.setNewProdNoRstate(frm.getNewProdNoRstate)
                    udtLogicUnit.changeRowProdNoRstate(grdMain.CurrentRowIndex)
                End If
                udtLogicUnit.startScanner()
            Else
                Dim frm As frmComment = New frmComment
                frm.setInit(dtAssetData, udtLogicUnit)
                frm.ShowDialog()

                If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                    udtLogicUnit.setComment(frm.getComment, NOTE)
                    udtLogicUnit.changeRowComment(grdMain.CurrentRowIndex)
                End If
            End If
            blnAddToParentStruct = False
            udtLogicUnit.setOldIntMode(intOldMode)
            btnEdit.Enabled = False
            playSound(NEW_ROW_SOUND)
        End If
    End Sub

    ''' <summary>
    ''' Returns the path chosen in the constructor; readIniFile and mnuIniFile_Click both read it.
    ''' </summary>
    Public Function getIniFile() As String
        Return strIniFile
    End Function

    Public Sub setIniFile(ByVal strValue As String)
        strIniFile = strValue
    End Sub
End Class
End Namespace

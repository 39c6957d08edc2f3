' Drives a barcode-scanning session: the caller picks a mode through a public method, and each
' scan from the scanner or each typed entry passed to addData reaches handleScan. handleScan trims
' and checks the ID and hands it to a mode-specific routine, which either adds a row to the
' PPCData table in objDataSet or reports the value through an event. Structure and inventory modes
' build blocks: a parent or start row, then child or item rows that are numbered and checked for
' duplicates against the rows above, with empty rows separating the blocks. State shared by the
' routines is scannedData, which the is* checks fill as a side effect, plus the current site,
' cabinet position, position number, counter and intMode; setMode also stores the mode name that
' goes into each row's Type column. createFileName must run before saveToFile, which writes both
' tables to an XML file and then clears the session.
Imports Symbol.Barcode

Namespace Torrebex.Karlstad.SAM
Public Class LogicUnit

    ''' <summary>
    ''' Tells an assetData handler which field the value belongs to; enuOldAssetOrMSN is sent when
    ''' the ID could be either an old asset ID or a manufacturer serial number.
    ''' </summary>
    Enum Value
        enuCalvalinId
        enuBamsId
        enuAssetId
        enuOldAssetId
        enuManufSerialNr
        enuOldAssetOrMSN
    End Enum

    ''' <summary>
    ''' Message keys for the UI. Within this class SAME_ID_INS_YES_NO and COULD_NOT_READ_FILE go out
    ''' through alertYesNo, and the others that are raised here go through alert.
    ''' </summary>
    Enum TEXT
        NOT_ALLOWED_ASSETID
        NOT_ALLOWED_ID
        PARENT_EQUAL_CHILD
        SAME_ID_INS_YES_NO
        PARENT_SAME_AS_CHILD
        INVALID_BARCODE
        UNABLE_TO_LOAD_SCANNER
        COULD_NOT_READ_FILE
        COULD_NOT_CREATE_FILE
        NOT_CALVALIN
        NOT_BAMSID
        NOT_CALVALIN_BAMS_ASSET
        CHILD_EQUAL_BAMS
        NOT_ALLOWED_LABEL_STRUCT
        NOT_ALLOWED_LABEL_EXTERNAL
        CALVALIN_ID_NOT_ALLOWED
        UNDO_NOT_ALLOWED
        INVENTORY_ITEM_EQUAL_BAMS
        INVENTORY_START_ITEM_EQUAL_CHILD
    End Enum

    ''' <summary>
    ''' Held as an Integer in intMode. setMode writes the member's name to strType, and newRow
    ''' copies that into column 0 (Type), so rows are identified by comparing column 0 with
    ''' Mode.X.ToString. In Off, inputAllowed returns False and handleScan adds no row.
    ''' </summary>
    Enum Mode
        Off
        siteId
        cabPos
        showAsset
        moveAsset
        moveAssetExt
        calvalinAsset
        externalAsset
        transferAsset
        lendAsset
        structAddParent
        structComplParent
        removeChild
        structComplChild
        structAddChild
        updateProdNoRstate
        assetData
        userId
        repairAsset
        calibrateAsset
        offSite
        inventoryStartItem
        inventoryItem
        comment
    End Enum

    ''' <summary>
    ''' Working record of the latest scan. strId is the ID under test and can be trimmed along the
    ''' way; strScannedString keeps the raw text, whose prefix marks 2D scans. The per-kind fields
    ''' (strCalvalin, strBams, strAsset, strOldAsset, strManufSerialNo) are filled by the is* checks
    ''' and copied into the row by newRow.
    ''' </summary>
    Structure ScanInfo
        Dim strMode As String
        Dim strId As String
        Dim strCalvalin As String
        Dim strBams As String
        Dim strAsset As String
        Dim strOldAsset As String
        Dim strManufSerialNo As String
        Dim strSiteId As String
        Dim strCabPos As String
        Dim strProdNo As String
        Dim strNewProdNo As String
        Dim strRstate As String
        Dim strNewRstate As String
        Dim strDesignation As String
        Dim strDate As String
        Dim strNote As String
        Dim strComment As String
        Dim strScannedString As String
        Dim strType As String
        Dim strPos As String
    End Structure

    ''' <summary>
    ''' WithEvents lets handleScan, handleScanModeChange and udtScanner_scanRowEvent receive this
    ''' object's events. It is set only by createScanner, which has to run before any method that
    ''' uses the scanner.
    ''' </summary>
    Private WithEvents udtScanner As Scanner

    ''' <summary>
    ''' Texts written to each row's Mode column by newRow; they are separate from the enum name kept
    ''' in the Type column.
    ''' </summary>
    Public Const STRUCT_COMPL_PARENT As String = "Compl Parent"
    Public Const STRUCT_ADD_PARENT As String = "Add Parent"
    Public Const INVENTORY_START_ITEM As String = "Inv. Start Item"
    Public Const INVENTORY_ITEM As String = "Inventory Item"
    Private Const STRUCT_COMPL_CHILD As String = "Compl Child"
    Private Const STRUCT_ADD_CHILD As String = "Add Child"
    Private Const STRUCT_REMOVE As String = "Remove"
    Private Const TRANSFER_ASSET As String = "Transfer"
    Private Const LEND_ASSET As String = "Lend"
    Private Const REPAIR_ASSET As String = "Repair"
    Private Const CALIBRATE_ASSET As String = "Calibrate"
    Private Const OFF_SITE As String = "Off Site"
    Private Const ERI_ASSET As String = "Eri Asset"
    Private Const SHOW_ASSET As String = "Show"
    Private Const MOVE_ASSET As String = "Move"
    Private Const UPDATE_PRODNO_RSTATE As String = "Upd Prodno/R-state"
    Private Const ASSET_EXT As String = "Ext Asset"
    ''' <summary>
    ''' Status and menu labels: getScanModeText shows the current scan mode, and getMenuModeText
    ''' offers the other one.
    ''' </summary>
    Private Const ONE_TWO_DIM_TEXT As String = "1D + 2D"
    Private Const ONE_DIM_TEXT As String = "1D"
    Private Const TWO_DIM_TEXT As String = "2D"
    Private Const MENU_ONE_TWO_DIM_TEXT As String = "Set 1D + 2D"
    Private Const MENU_TWO_DIM_TEXT As String = "Set 2D"

    ''' <summary>
    ''' Prompts returned by getModeText and getActionText for the UI; several modes share the same
    ''' "Enter Serial No" prompt.
    ''' </summary>
    Private Const MODE_TEXT_USER_ID As String = "USER ID"
    Private Const ACTION_TEXT_USER_ID As String = "Enter User ID"
    Private Const MODE_TEXT_SHOW_ASSET As String = "Show Asset"
    Private Const MODE_TEXT_MOVE_ASSET As String = "Move Asset"
    Private Const ACTION_TEXT_SHOW_ASSET As String = "Enter Serial No"
    Private Const ACTION_TEXT_MOVE_ASSET As String = "Enter Serial No"
    Private Const ACTION_TEXT_MOVE_ASSET_EXT As String = "Enter Serial No"
    Private Const ACTION_TEXT_CURR_SITE_ID As String = "Enter Site ID"
    Private Const MODE_TEXT_STRUCT_COMPLETE As String = "Complete Structure"
    Private Const MODE_TEXT_STRUCT_ADD As String = "Add to Structure"
    Private Const ACTION_TEXT_STRUCT_PARENT As String = "Enter Parent"
    Private Const ACTION_TEXT_STRUCT_CHILD As String = "Enter Child"
    Private Const MODE_TEXT_REMOVE As String = "Remove Child"
    Private Const ACTION_TEXT_REMOVE As String = "Enter Serial No"
    Private Const MODE_TEXT_TRANSFER As String = "Transfer Asset"
    Private Const ACTION_TEXT_TRANSFER As String = "Enter Serial No"
    Private Const MODE_TEXT_LEND As String = "Lend Asset"
    Private Const ACTION_TEXT_LEND As String = "Enter Serial No"
    Private Const MODE_TEXT_REPAIR As String = "Repair Asset"
    Private Const ACTION_TEXT_REPAIR As String = "Enter Serial No"
    Private Const MODE_TEXT_CALIBRATE As String = "Calibrate Asset"
    Private Const ACTION_TEXT_CALIBRATE As String = "Enter Serial No"
    Private Const MODE_TEXT_OFF_SITE As String = "Off Site Asset"
    Private Const ACTION_TEXT_OFF_SITE As String = "Enter Serial No"
    Private Const MODE_TEXT_UPDATE_PRODNO_RSTATE As String = "Update Prodno/R-state"
    Private Const ACTION_TEXT_CHANGE As String = "Enter Serial No"
    Private Const MODE_TEXT_EXT_ASSET As String = "External Asset"
    Private Const MODE_TEXT_ERI_ASSET As String = "Calvalin Asset"
    Private Const ACTION_TEXT_ERI_ASSET As String = "Enter Serial No"
    Private Const ACTION_TEXT_EXT_ASSET As String = "Enter BAMS ID"
    Private Const MODE_TEXT_INVENTORY As String = "Inventory"
    Private Const ACTION_TEXT_INVENTORY_START As String = "Enter inventory start item"
    Private Const ACTION_TEXT_INVENTORY_ITEM As String = "Enter inventory item"

    ''' <summary>
    ''' A raw scan that begins with this text counts as a 2D code; only such scans refresh the
    ''' product columns of an existing row in alreadyExists.
    ''' </summary>
    Private Const TWO_DIM_PREFIX As String = "[)>"

    ''' <summary>
    ''' ID_PREFIX exempts raw strings that begin with "[" from the leading-S removal. POS_START and
    ''' SITE_START mark cabinet position and site labels, and scannedPos and the site handlers strip
    ''' them (three and two characters).
    ''' </summary>
    Private Const ID_PREFIX As String = "["
    Private Const POS_START As String = "20L"
    Private Const SITE_START As String = "1L"
    ''' <summary>
    ''' Written into the PPCInfo status row by addStatusTableRow.
    ''' </summary>
    Private Const FILE_VERSION As String = "1.2.0"
    Private Const PPC_VERSION As String = "5.3.3"
    ''' <summary>
    ''' Length checked by isCalvalinID. IDs of this length are also exempt from the leading-S
    ''' removal in handleScan.
    ''' </summary>
    Private Const CALVALIN_ID_LENGTH As Integer = 10
    ''' <summary>
    ''' Extension of the output file named by createFileName.
    ''' </summary>
    Private Const FILE_ENDING As String = ".unread_SAM_Data"
    ''' <summary>
    ''' handleScan removes a leading S from most IDs; see the exemptions there.
    ''' </summary>
    Private Const ID_START As String = "S"
    ''' <summary>
    ''' Highest position number. Once a child is numbered with this value, newRow keeps reusing it
    ''' and no longer adds one.
    ''' </summary>
    Private Const MAX_POS As Long = 999999999999999

    ''' <summary>
    ''' Holds both PPCInfo and PPCData, so WriteXml and ReadXml save and restore the two tables
    ''' together.
    ''' </summary>
    Public objDataSet As DataSet = Nothing
    ''' <summary>
    ''' PPCData rows. Other code reads cells by index, so the column order set in the constructor
    ''' matters: 0 Type, 1 CalvalinSerialNo, 2 BamsID, 12 SiteID, 13 CabPos, 14 Pos.
    ''' </summary>
    Public dtTable As DataTable = Nothing
    Public dtStatusTable As DataTable = Nothing

    ''' <summary>
    ''' Site and cabinet position stamped on every new row. "[Current in DB]" and "[Blank]" are
    ''' placeholders that changeTextRow turns into null or empty cells before the file is written.
    ''' </summary>
    Private strSiteID As String
    Private strCabPos As String
    ''' <summary>
    ''' Last position number. newRow reads it through getPos and adds one for each structure child.
    ''' </summary>
    Private lngPos As Long
    ''' <summary>
    ''' Filled by createFileName and copied into the status row when saving.
    ''' </summary>
    Private strTimeStamp As String
    Private strUserID As String
    Private strModeText As String
    Private strActionText As String
    ''' <summary>
    ''' Count shown to the user. Most mode methods reset it to 0, removeAllRows sets it to -1, and
    ''' the handlers, undo and rollback raise or lower it.
    ''' </summary>
    Private intNumber As Integer
    ''' <summary>
    ''' Current Mode as an Integer. It selects the branch in handleScan, undo and confirmInsert.
    ''' </summary>
    Private intMode As Integer
    ''' <summary>
    ''' Enum name of the current mode, written to the Type column of each new row.
    ''' </summary>
    Private strType As String
    ''' <summary>
    ''' Full output path for saveToFile; strFileNameMessage holds the same name without the folder.
    ''' </summary>
    Private strFileName As String
    Private strFileNameMessage As String
    ''' <summary>
    ''' Backup path set by saveToTmpFile and deleted by createFileName.
    ''' </summary>
    Private strTmpFileName As String
    ''' <summary>
    ''' True while userID, currSiteID or cabPos has switched the scanner out of 2D. The next mode
    ''' method or ID handler switches it back and clears the flag.
    ''' </summary>
    Private blnScanModeChanged As Boolean

    ''' <summary>
    ''' Set by addData so that handleScan uses the typed data instead of fetching from the scanner;
    ''' handleScan clears it again.
    ''' </summary>
    Private blnManualInput As Boolean
    Private scannedData As ScanInfo
    ''' <summary>
    ''' ID of the current parent or start item; a child or item equal to it is refused.
    ''' </summary>
    Private currentParent As String
    ''' <summary>
    ''' Each scanned child or item is compared with this value. It is cleared when a parent or start
    ''' item is accepted, and by extAsset and removeAllRows.
    ''' </summary>
    Private currentBams As String
    ''' <summary>
    ''' Shared by all instances and overwritten by each constructor. The scanner and the asset
    ''' checks read settings from it.
    ''' </summary>
    Public Shared objTmpSetting As Setting

    ' Events
    Public Event updated()
    ''' <summary>
    ''' Events for the UI: updated after state changes, newRowEvent after table edits,
    ''' closeInputForm and closeCabPosForm when an ID or position has been read, assetData and
    ''' comment to pass scanned values, and alert and alertYesNo for messages.
    ''' </summary>
    Public Event closeInputForm()
    Public Event closeCabPosForm()
    Public Event newRowEvent()
    Public Event assetData(ByVal enuValue As Value, ByVal strValue As String)
    Public Event playsound()
    Public Event scanModeUpdated()
    Public Event alert(ByVal udtText As TEXT)
    Public Event comment(ByVal strValue As String)
    Public Event alertYesNo(ByVal udtText As TEXT)
    Public Event replaceComplete()

    ''' <summary>
    ''' Builds both tables and adds the status row. The scanner is not made here, so createScanner
    ''' has to follow before any mode method. Site and position start as "[Current in DB]".
    ''' </summary>
    Public Sub New(ByVal objSetting As Setting)

        intMode = Mode.Off
        intNumber = 0
        lngPos = 0
        Me.strTimeStamp = String.Empty
        Me.strSiteID = "[Current in DB]"
        Me.strCabPos = "[Current in DB]"
        Me.strUserID = String.Empty
        blnManualInput = False

        objTmpSetting = objSetting

        objDataSet = New DataSet
        ' This single status row is updated in place by changeStatusTableRow, and readFromTmpFile
        ' drops any extra rows.
        dtStatusTable = New DataTable("PPCInfo")
        dtStatusTable.Columns.Add(New DataColumn("PPCVersion"))
        dtStatusTable.Columns.Add(New DataColumn("FileVersion"))
        dtStatusTable.Columns.Add(New DataColumn("TimeStamp"))
        dtStatusTable.Columns.Add(New DataColumn("IDString"))
        objDataSet.Tables.Add(dtStatusTable)
        Me.addStatusTableRow()

        ' The column order here defines the indexes used elsewhere. A column inserted before Pos
        ' would shift the indexes 12 to 14 that other methods read.
        dtTable = New DataTable("PPCData")
        dtTable.Columns.Add(New DataColumn("Type"))
        dtTable.Columns.Add(New DataColumn("CalvalinSerialNo"))
        dtTable.Columns.Add(New DataColumn("BamsID"))
        dtTable.Columns.Add(New DataColumn("AssetID"))
        dtTable.Columns.Add(New DataColumn("OldAssetID"))
        dtTable.Columns.Add(New DataColumn("ManufSerialNo"))
        dtTable.Columns.Add(New DataColumn("FuncDesign"))
        dtTable.Columns.Add(New DataColumn("ProdNo"))
        dtTable.Columns.Add(New DataColumn("R-state"))
        dtTable.Columns.Add(New DataColumn("ManDate"))
        dtTable.Columns.Add(New DataColumn("NewProdNo"))
        dtTable.Columns.Add(New DataColumn("NewR-state"))
        dtTable.Columns.Add(New DataColumn("SiteID"))
        dtTable.Columns.Add(New DataColumn("CabPos"))
        dtTable.Columns.Add(New DataColumn("Pos"))
        dtTable.Columns.Add(New DataColumn("Comment"))
        dtTable.Columns.Add(New DataColumn("Note"))
        ' saveToFile removes Mode before writing the file and adds it back afterwards.
        dtTable.Columns.Add(New DataColumn("Mode"))
        objDataSet.Tables.Add(dtTable)
        currentBams = String.Empty

    End Sub

    Public Sub Dispose()
        udtScanner.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces any earlier scanner. The result of enable shows whether the scanner could be
    ''' loaded; a failure raises UNABLE_TO_LOAD_SCANNER. The scanner is then disabled until a mode
    ''' method enables it.
    ''' </summary>
    Public Sub createScanner()
        If udtScanner IsNot Nothing Then
            udtScanner.Dispose()
        End If
        udtScanner = New Scanner(Me, LogicUnit.objTmpSetting)
        If udtScanner.enable() = False Then
            RaiseEvent alert(TEXT.UNABLE_TO_LOAD_SCANNER)
            udtScanner.Dispose()
        End If
        udtScanner.disable()
    End Sub

    ''' <summary>
    ''' ID entry works outside 2D mode. A 2D scanner is switched, and the flag records the switch so
    ''' that scannedUserID or the next mode method can switch back. currSiteID and cabPos follow the
    ''' same pattern.
    ''' </summary>
    Public Sub userID()
        If udtScanner.getScanMode = Scanner.ScanMode.enu2D Then
            udtScanner.changeScanMode()
            blnScanModeChanged = True
        End If
        intNumber = 0
        setMode(Mode.userId)
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    Public Sub currSiteID()
        If udtScanner.getScanMode = Scanner.ScanMode.enu2D Then
            udtScanner.changeScanMode()
            blnScanModeChanged = True
        End If
        intNumber = 0
        setMode(Mode.siteId)
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    Public Sub cabPos()
        If udtScanner.getScanMode = Scanner.ScanMode.enu2D Then
            udtScanner.changeScanMode()
            blnScanModeChanged = True
        End If
        intNumber = 0
        setMode(Mode.cabPos)
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Sets intMode only; strType keeps the previous name. Scans then go to scannedAssetData, which
    ''' raises assetData events and adds no row.
    ''' </summary>
    Public Sub setAssetDataMode()
        intMode = Mode.assetData
    End Sub

    ''' <summary>
    ''' Writes the values that setAssetDataChange put into scannedData back into row intCount. An
    ''' index outside the table throws.
    ''' </summary>
    Public Sub changeRow(ByVal intCount As Integer)
        dtTable.Rows(intCount).Item("CalvalinSerialNo") = scannedData.strCalvalin
        dtTable.Rows(intCount).Item("BamsID") = scannedData.strBams
        dtTable.Rows(intCount).Item("AssetID") = scannedData.strAsset
        dtTable.Rows(intCount).Item("OldAssetID") = scannedData.strOldAsset
        dtTable.Rows(intCount).Item("ManufSerialNo") = scannedData.strManufSerialNo
        dtTable.Rows(intCount).Item("Pos") = scannedData.strPos
        dtTable.Rows(intCount).Item("Note") = scannedData.strNote
        dtTable.Rows(intCount).Item("Comment") = scannedData.strComment
        dtTable.AcceptChanges()
        RaiseEvent newRowEvent()
    End Sub

    ''' <summary>
    ''' Counterpart of changeRow for the new product number and R-state, with values from
    ''' setNewProdNoRstate.
    ''' </summary>
    Public Sub changeRowProdNoRstate(ByVal intCount As Integer)
        dtTable.Rows(intCount).Item("NewProdNo") = scannedData.strNewProdNo
        dtTable.Rows(intCount).Item("NewR-state") = scannedData.strNewRstate
        dtTable.Rows(intCount).Item("Note") = scannedData.strNote
        dtTable.Rows(intCount).Item("Comment") = scannedData.strComment
        dtTable.AcceptChanges()
        RaiseEvent newRowEvent()
    End Sub

    ''' <summary>
    ''' Writes the note and comment stored by setComment.
    ''' </summary>
    Public Sub changeRowComment(ByVal intCount As Integer)
        dtTable.Rows(intCount).Item("Note") = scannedData.strNote
        dtTable.Rows(intCount).Item("Comment") = scannedData.strComment
        dtTable.AcceptChanges()
        RaiseEvent newRowEvent()
    End Sub

    ''' <summary>
    ''' Starts a structure block. Only the exact text "Complete Struct" selects complete mode. Any
    ''' other text, including MODE_TEXT_STRUCT_ADD as undo passes it, selects add mode. The next
    ''' accepted scan must be a parent.
    ''' </summary>
    Public Sub struct(ByVal strText As String)
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        intNumber = 0
        If strText = "Complete Struct" Then
            setMode(Mode.structComplParent)
            strModeText = MODE_TEXT_STRUCT_COMPLETE
            strActionText = ACTION_TEXT_STRUCT_PARENT
        Else
            setMode(Mode.structAddParent)
            strModeText = MODE_TEXT_STRUCT_ADD
            strActionText = ACTION_TEXT_STRUCT_PARENT
        End If
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Starts an inventory block that waits for a start item; scannedInventoryStartItem then
    ''' switches to item mode.
    ''' </summary>
    Public Sub inventory()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        intNumber = 0
        setMode(Mode.inventoryStartItem)
        strModeText = MODE_TEXT_INVENTORY
        strActionText = ACTION_TEXT_INVENTORY_START
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Copies the editable asset fields into scannedData before changeRow is called; unlike
    ''' setAssetData, it leaves the position number alone.
    ''' </summary>
    Public Sub setAssetDataChange(ByVal struct As ScanInfo)
        scannedData.strCalvalin = struct.strCalvalin
        scannedData.strBams = struct.strBams
        scannedData.strAsset = struct.strAsset
        scannedData.strOldAsset = struct.strOldAsset
        scannedData.strManufSerialNo = struct.strManufSerialNo
        scannedData.strComment = struct.strComment
        scannedData.strNote = struct.strNote
        scannedData.strPos = struct.strPos
    End Sub

    ''' <summary>
    ''' Also sets lngPos from strPos. VB treats an empty string as equal to Nothing, so both give
    ''' -1. Any other text is converted to Long: "12" sets 12, and text that is not a number throws.
    ''' </summary>
    Public Sub setAssetData(ByVal struct As ScanInfo)
        scannedData.strCalvalin = struct.strCalvalin
        scannedData.strBams = struct.strBams
        scannedData.strAsset = struct.strAsset
        scannedData.strOldAsset = struct.strOldAsset
        scannedData.strManufSerialNo = struct.strManufSerialNo
        scannedData.strComment = struct.strComment
        scannedData.strNote = struct.strNote
        scannedData.strPos = struct.strPos
        If scannedData.strPos = Nothing Then
            setPos(-1)
        Else
            setPos(scannedData.strPos)
        End If
    End Sub

    Public Sub setNewProdNoRstate(ByVal struct As ScanInfo)
        scannedData.strNewProdNo = struct.strNewProdNo
        scannedData.strNewRstate = struct.strNewRstate
        scannedData.strComment = struct.strComment
        scannedData.strNote = struct.strNote
    End Sub

    Public Sub setComment(ByVal strComment As String, ByVal strNote As String)
        scannedData.strComment = strComment
        scannedData.strNote = strNote
    End Sub

    Public Function getCalvalinId() As String
        Return scannedData.strCalvalin
    End Function

    Public Function getBamsId() As String
        Return scannedData.strBams
    End Function

    ''' <summary>
    ''' Restores a mode that was read earlier with getOldIntMode, and sets the same two fields as
    ''' setMode.
    ''' </summary>
    Public Sub setOldIntMode(ByVal enuMode As Mode)
        intMode = enuMode
        strType = enuMode.ToString()
    End Sub

    Public Function getOldIntMode() As Integer
        Return intMode
    End Function

    ''' <summary>
    ''' Removes the last row and moves the mode back as needed. A removed parent or start item
    ''' restarts its block with a fresh prompt, while a removed child or item only lowers the count.
    ''' </summary>
    Public Sub undo()
        If dtTable.Rows.Count > 0 Then
            ' An empty Type cell marks a separator row from addEmptyRow, so undo refuses there
            ' instead of reaching into an earlier block.
            If getCellContent(dtTable.Rows.Count - 1, 0) <> String.Empty Then
                Select Case intMode
                    Case Mode.structAddParent
                        removeLastLine()
                        struct(MODE_TEXT_STRUCT_ADD)
                    Case Mode.structComplParent
                        removeLastLine()
                        struct("Complete Struct")
                    Case Mode.inventoryStartItem
                        removeLastLine()
                        Me.inventory()
                    Case Mode.structAddChild
                        ' If the last row is a child, only that row is removed. Otherwise the last
                        ' row is the parent, and removing it restarts the structure in add mode.
                        If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structAddChild.ToString Or getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structComplChild.ToString Then
                            removeLastLine()
                            intNumber -= 1
                        Else
                            removeLastLine()
                            struct(MODE_TEXT_STRUCT_ADD)
                        End If
                    Case Mode.structComplChild
                        If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structAddChild.ToString Or getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structComplChild.ToString Then
                            removeLastLine()
                            intNumber -= 1
                        Else
                            removeLastLine()
                            struct("Complete Struct")
                        End If
                    Case Mode.inventoryItem
                        If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.inventoryItem.ToString Then
                            removeLastLine()
                            intNumber -= 1
                        Else
                            removeLastLine()
                            Me.inventory()
                        End If
                    Case Else
                        removeLastLine()
                        intNumber -= 1
                End Select
            Else
                RaiseEvent alert(TEXT.UNDO_NOT_ALLOWED)
            End If
            ' The count can drop below zero on the decrement paths, for example after a site label
            ' has reset it to 0, so it is clamped.
            If intNumber < 0 Then
                intNumber = 0
            End If
            RaiseEvent updated()
        End If
    End Sub

    ''' <summary>
    ''' Single-asset mode that accepts only Calvalin IDs (scannedEriIndividual). Like the other mode
    ''' methods, it restores the scan mode, resets the count and parent, and enables the scanner.
    ''' </summary>
    Public Sub eriAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_ERI_ASSET
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.calvalinAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Single-asset mode that accepts only BAMS IDs; unlike its siblings, it clears currentBams
    ''' instead of currentParent.
    ''' </summary>
    Public Sub extAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_EXT_ASSET
        strActionText = ACTION_TEXT_EXT_ASSET
        intNumber = 0
        setMode(Mode.externalAsset)
        Me.currentBams = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Show mode. Rows get the Mode text "Show" through scannedIndividual, which takes Calvalin or
    ''' BAMS IDs.
    ''' </summary>
    Public Sub updateAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_SHOW_ASSET
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.showAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Move mode. It follows the same pattern as updateAsset, and rows get "Move".
    ''' </summary>
    Public Sub moveAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_MOVE_ASSET
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.moveAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Remove mode for structure children. The rows are single-asset rows marked "Remove"; they are
    ''' not part of a parent block.
    ''' </summary>
    Public Sub removeStruct()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_REMOVE
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.removeChild)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Transfer mode; rows get "Transfer".
    ''' </summary>
    Public Sub transferAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_TRANSFER
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.transferAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Returns empty for rows outside the table and for DBNull cells, so callers can probe
    ''' Rows.Count - 1 on an empty table (index -1) without a check. Other values are converted to
    ''' String.
    ''' </summary>
    Public Function getCellContent(ByVal intRow As Integer, ByVal intCol As Integer) As String
        If intRow < 0 Then
            Return String.Empty
        ElseIf intRow >= dtTable.Rows.Count Then
            Return String.Empty
        ElseIf dtTable.Rows(intRow)(intCol) IsNot DBNull.Value Then
            Return dtTable.Rows(intRow)(intCol)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Reads Pos as a Long. It returns -1 for missing rows and DBNull cells, which newRow treats as
    ''' having no position. A cell that is not numeric throws on conversion.
    ''' </summary>
    Public Function getCellContentPos(ByVal intRow As Integer, ByVal intCol As Integer) As Long
        If intRow < 0 Then
            Return -1
        ElseIf intRow >= dtTable.Rows.Count Then
            Return -1
        ElseIf dtTable.Rows(intRow)(intCol) IsNot DBNull.Value Then
            Return dtTable.Rows(intRow)(intCol)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Returns the row itself, or Nothing for an index outside the table.
    ''' </summary>
    Public Function getCellContentDataRow(ByVal intRow As Integer) As DataRow
        If intRow < 0 Then
            Return Nothing
        ElseIf intRow >= dtTable.Rows.Count Then
            Return Nothing
        ElseIf dtTable.Rows(intRow) IsNot DBNull.Value Then
            Return dtTable.Rows(intRow)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Lend mode; rows get "Lend".
    ''' </summary>
    Public Sub lendAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_LEND
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.lendAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Repair mode; rows get "Repair".
    ''' </summary>
    Public Sub repairAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_REPAIR
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.repairAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Calibrate mode; rows get "Calibrate".
    ''' </summary>
    Public Sub calibrateAsset()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_CALIBRATE
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.calibrateAsset)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Off-site mode; rows get "Off Site".
    ''' </summary>
    Public Sub offSite()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_OFF_SITE
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.offSite)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' Product update mode. Rows get "Upd Prodno/R-state"; the new values arrive later through
    ''' setNewProdNoRstate and changeRowProdNoRstate.
    ''' </summary>
    Public Sub changeProduct()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strModeText = MODE_TEXT_UPDATE_PRODNO_RSTATE
        strActionText = "Enter Serial No"
        intNumber = 0
        setMode(Mode.updateProdNoRstate)
        Me.currentParent = String.Empty
        udtScanner.enable()
        RaiseEvent updated()
    End Sub

    Public Function getModeText() As String
        Return strModeText
    End Function

    Public Function getActionText() As String
        Return strActionText
    End Function

    Public Function getNumber() As Integer
        Return intNumber
    End Function

    Public Function getSiteID() As String
        Return Me.strSiteID
    End Function

    Public Function getCabPos() As String
        Return Me.strCabPos
    End Function

    Public Function getPos() As Long
        Return Me.lngPos
    End Function

    Public Function getUserID() As String
        Return Me.strUserID
    End Function

    Public Function getScanModeText() As String
        If udtScanner.getScanMode = Scanner.ScanMode.enu1D2D Then
            Return ONE_TWO_DIM_TEXT
        Else
            Return TWO_DIM_TEXT
        End If
    End Function

    ''' <summary>
    ''' Menu label for the scan mode the user can switch to, the opposite of getScanModeText.
    ''' </summary>
    Public Function getMenuModeText() As String
        If udtScanner.getScanMode = Scanner.ScanMode.enu1D2D Then
            Return MENU_TWO_DIM_TEXT
        Else
            Return MENU_ONE_TWO_DIM_TEXT
        End If
    End Function

    ''' <summary>
    ''' Valid only after createFileName.
    ''' </summary>
    Public Function getFilename() As String
        Return strFileName
    End Function

    Public Function getFilenameMessage() As String
        Return strFileNameMessage
    End Function

    ''' <summary>
    ''' Called when the operator answers yes to SAME_ID_INS_YES_NO. scannedData still holds that
    ''' scan, so the child is added without a second duplicate check. Any mode other than
    ''' structAddChild goes to scannedStructComplChild.
    ''' </summary>
    Public Sub confirmInsert()
        If getOldIntMode() = Mode.structAddChild Then
            scannedStructAddChild()
        Else
            scannedStructComplChild()
        End If
    End Sub

    ''' <summary>
    ''' Returns the result of the scanner's own changeScanMode.
    ''' </summary>
    Public Function changeScanMode() As Boolean
        If udtScanner.changeScanMode = False Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function isEmpty() As Boolean
        If dtTable.Rows.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Manual entry. It builds a fresh ScanInfo whose ID and raw string are both the typed text,
    ''' then runs handleScan as if the text had been scanned. Fields not set here stay Nothing
    ''' because struct is a new local value. Example: typing "S4711" reaches the mode handler as
    ''' "4711".
    ''' </summary>
    Public Sub addData(ByVal strData As String)
        Dim struct As ScanInfo

        ' Clears all data.
        struct.strId = strData
        struct.strDesignation = Nothing
        struct.strProdNo = Nothing
        struct.strRstate = Nothing
        struct.strDate = Nothing
        struct.strScannedString = strData
        struct.strMode = Nothing
        struct.strCalvalin = Nothing
        struct.strBams = Nothing
        struct.strAsset = Nothing
        struct.strOldAsset = Nothing
        struct.strManufSerialNo = Nothing
        struct.strSiteId = "[Current in DB]"
        struct.strCabPos = "[Current in DB]"
        struct.strNewProdNo = Nothing
        struct.strNewRstate = Nothing
        struct.strComment = Nothing
        struct.strType = Nothing

        scannedData = struct
        blnManualInput = True
        handleScan()
    End Sub

    ''' <summary>
    ''' Clears PPCData only; PPCInfo keeps its row. The count goes to -1, the mode to Off and the
    ''' scanner is disabled, so a mode method must run before scans are used again.
    ''' </summary>
    Public Sub removeAllRows()
        dtTable.Clear()
        strModeText = String.Empty
        strActionText = String.Empty
        currentBams = String.Empty
        currentParent = String.Empty
        strTimeStamp = String.Empty
        intNumber = -1
        intMode = Mode.Off
        udtScanner.disable()
        RaiseEvent updated()
    End Sub

    ''' <summary>
    ''' False when the last row is a parent that has no children yet. On an empty table the probe of
    ''' row -1 reads empty, so it returns True.
    ''' </summary>
    Public Function okToSave() As Boolean

        If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structComplParent.ToString Or getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structAddParent.ToString Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' ReadXml merges into the existing tables; the backup's own status row is dropped, so PPCInfo
    ''' keeps one row. On failure the operator is asked yes/no.
    ''' </summary>
    Public Sub readFromTmpFile(ByVal strTmpFileName As String)
        Try
            objDataSet.ReadXml(strTmpFileName)
            Do While dtStatusTable.Rows.Count > 1
                dtStatusTable.Rows.RemoveAt(1)
            Loop
        Catch exc As Exception
            RaiseEvent alertYesNo(TEXT.COULD_NOT_READ_FILE)
        End Try
    End Sub

    Public Sub deleteTmpFile(ByVal strTmpFile As String)
        If IO.File.Exists(strTmpFile) Then
            IO.File.Delete(strTmpFile)
        End If
    End Sub

    ''' <summary>
    ''' Writes both tables as XML to a fixed backup path and replaces any earlier backup. A failure
    ''' raises COULD_NOT_CREATE_FILE and goes no further. readFromTmpFile reads this format back.
    ''' </summary>
    Public Sub saveToTmpFile()
        Try
            strTmpFileName = "\Windows\SAM.TMP"
            If IO.File.Exists(strTmpFileName) Then
                IO.File.Delete(strTmpFileName)
            End If
            objDataSet.WriteXml(strTmpFileName)
        Catch exc As Exception
            RaiseEvent alert(TEXT.COULD_NOT_CREATE_FILE)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before saveToFile. It also deletes the backup file and sets the timestamp for the
    ''' status row. Example: site "AB/12" and user "X9" give \My Documents\AB~12_X9_ followed by the
    ''' time as yyyy-MM-dd_HHmmss and then .unread_SAM_Data.
    ''' </summary>
    Public Sub createFileName()
        Dim strTime As String
        Dim objTime As Date = Now()
        If IsDate(objTime) Then
            strTime = Format(objTime, "yyyy-MM-dd_HHmmss")
            Me.strTimeStamp = String.Empty
            strFileNameMessage = String.Empty
            strTimeStamp = Format(objTime, "yyyy-MM-dd HH:mm:ss")


            If IO.File.Exists(strTmpFileName) Then
                IO.File.Delete(strTmpFileName)
            End If

            strFileName = "\My Documents\"
            ' The site part is left out while the site is still the placeholder. The user part is
            ' left out when the user ID is empty, because VB treats "" as equal to Nothing.
            If strSiteID <> "[Current in DB]" Then
                Dim strSiteIDCopy As String = strSiteID
                strSiteIDCopy = strSiteIDCopy.Replace("/", "~")
                strFileName = strFileName & strSiteIDCopy & "_"
                strFileNameMessage = strFileNameMessage & strSiteIDCopy & "_"
            End If
            If strUserID <> Nothing Then
                ' Slashes become ~ so they cannot act as path separators. strUserID itself keeps
                ' the replaced text, and that is the value the status row receives.
                strUserID = strUserID.Replace("/", "~")
                strFileName = strFileName & strUserID & "_"
                strFileNameMessage = strFileNameMessage & strUserID & "_"
            End If
            strFileName = strFileName & strTime & FILE_ENDING
            strFileNameMessage = strFileNameMessage & strTime & FILE_ENDING
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Separator rows go first, walking backwards so that the indexes stay
    ''' valid. Then Mode is dropped so it is not written, the status row and placeholder cells are
    ''' updated, and the file is written. Last, the session is cleared and Mode is added back for
    ''' the next session.
    ''' </summary>
    Public Sub saveToFile()

        For intRowIndex As Integer = dtTable.Rows.Count - 1 To 0 Step -1

            If getCellContent(intRowIndex, 0) = String.Empty Then
                deleteRow(intRowIndex)
            End If

        Next intRowIndex

        dtTable.Columns.Remove("Mode")
        dtTable.AcceptChanges()
        changeStatusTableRow()
        changeTextRow()
        objDataSet.WriteXml(strFileName)
        removeAllRows()
        dtTable.Columns.Add(New DataColumn("Mode"))
        dtTable.AcceptChanges()
    End Sub

    Public Sub startScanner()
        udtScanner.enable()
    End Sub

    Public Sub stopScanner()
        udtScanner.disable()
    End Sub

    ''' <summary>
    ''' Drops a trailing parent row that has no children, lowers the count if it is positive, and
    ''' switches the mode Off with the scanner disabled. In any other case it does nothing.
    ''' </summary>
    Public Sub rollback()

        If dtTable.Rows.Count = 0 Then
            Exit Sub
        ElseIf getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structComplParent.ToString Or getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structAddParent.ToString Then
            If intNumber >= 1 Then
                intNumber -= 1
            End If
            strModeText = String.Empty
            strActionText = String.Empty
            intMode = Mode.Off
            udtScanner.disable()
            deleteRow(dtTable.Rows.Count - 1)
            RaiseEvent updated()
            Exit Sub
        Else
            Exit Sub
        End If
    End Sub

    Public Sub setCurrSiteID(ByVal strID As String)
        Me.strSiteID = strID
    End Sub

    Public Sub setCabPos(ByVal strID As String)
        Me.strCabPos = strID
    End Sub

    ''' <summary>
    ''' Callers also pass Pos strings, which VB converts to Long.
    ''' </summary>
    Public Sub setPos(ByVal lngNum As Long)
        Me.lngPos = lngNum
    End Sub

    Public Sub setUserID(ByVal strID As String)
        Me.strUserID = strID
    End Sub

    Public Function inputAllowed() As Boolean
        If intMode = Mode.Off Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Puts the asset trigram from the settings in front of strId and reports the result as an
    ''' asset ID. strId keeps the prefixed value, so a second call would add the prefix again.
    ''' </summary>
    Public Sub addLabel()

        scannedData.strId = scannedData.strId.Insert(0, LogicUnit.objTmpSetting.getAssetTriGram)
        RaiseEvent assetData(Value.enuAssetId, scannedData.strId)

    End Sub

    ''' <summary>
    ''' Reports the current ID unchanged as an old asset ID or manufacturer serial number.
    ''' </summary>
    Public Sub addOldAssetOrManufSerailNo()
        RaiseEvent assetData(Value.enuOldAssetOrMSN, scannedData.strId)
    End Sub

    ''' <summary>
    ''' Adds a separator row unless the last row already is one (empty Type). On an empty table row
    ''' -1 reads empty, so nothing is added.
    ''' </summary>
    Public Sub addEmptyRow()
        If getCellContent(dtTable.Rows.Count - 1, 0) <> String.Empty Then
            newEmptyRow()
        End If
    End Sub

    Public Function rowCount() As Integer
        Return dtTable.Rows.Count
    End Function

#Region "Private Area"

    ''' <summary>
    ''' Columns 13 and 12 are CabPos and SiteID. This runs only in saveToFile, just before the file
    ''' is written.
    ''' </summary>
    Private Sub changeTextRow()
        ' changeTextItem 1 - In the column named "CabPos" insert null value in row where the value "[Current in DB]" apper.
        ' changeTextItem 2 - In the column named "CabPos" insert string.empty in row where the value "[Blank]" apper.
        ' changeTextItem 3 - In the column named "SiteId" insert null value in row where the value "[Current in DB]" apper.
        ' changeTextItem 4 - In the column named "SiteId" insert null value in row where the value "[Blank]" apper.
        For intRows As Integer = 0 To dtTable.Rows.Count - 1
            If Me.getCellContent(intRows, 13) = "[Current in DB]" Then   ' changeTextItem 1
                dtTable.Rows(intRows).Item("CabPos") = Nothing
            ElseIf Me.getCellContent(intRows, 13) = "[Blank]" Then      ' changeTextItem 2
                dtTable.Rows(intRows).Item("CabPos") = String.Empty
            End If
            If Me.getCellContent(intRows, 12) = "[Current in DB]" Then   ' changeTextItem 3
                dtTable.Rows(intRows).Item("SiteID") = Nothing
            ElseIf Me.getCellContent(intRows, 12) = "[Blank]" Then ' changeTextItem 4
                dtTable.Rows(intRows).Item("SiteID") = Nothing
            End If
        Next
        dtTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Switches the scanner back if userID switched it, stores the ID as scanned and closes the
    ''' input form; handleScan then raises newRowEvent.
    ''' </summary>
    Private Sub scannedUserID()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strUserID = getIDNumber()
        RaiseEvent closeInputForm()
    End Sub

    ''' <summary>
    ''' Uppercases the site and removes "1L": "1lab1" becomes "AB1". handleScan skips S-trimming and
    ''' the length check in this mode. CabPos resets to "[Blank]", so later rows carry no cabinet
    ''' position until one is scanned.
    ''' </summary>
    Private Sub scannedCurrSiteID()
        If blnScanModeChanged = True Then
            udtScanner.changeScanMode()
            blnScanModeChanged = False
        End If
        strSiteID = UCase(getIDNumber())
        ' Begin fix 20030321
        If strSiteID.StartsWith(SITE_START) Then
            strSiteID = strSiteID.Substring(2)
        End If
        ' End fix 20030321
        strCabPos = "[Blank]"
        RaiseEvent closeInputForm()
    End Sub

    ''' <summary>
    ''' A site label scanned inside another mode is parsed the same way, but here the count resets
    ''' to 0 and the display refreshes instead of closing a form.
    ''' </summary>
    Private Sub scannedSiteID()
        intNumber = 0
        strSiteID = UCase(getIDNumber())
        ' Begin fix 20030321
        If strSiteID.StartsWith(SITE_START) Then
            strSiteID = strSiteID.Substring(2)
        End If
        ' End fix 20030321
        strCabPos = "[Blank]"
        RaiseEvent updated()
        RaiseEvent newRowEvent()
    End Sub

    ''' <summary>
    ''' Accepts a Calvalin or BAMS ID as the parent. It adds the parent row with position 0,
    ''' switches to child mode and remembers the parent. VB Or runs both checks, and the one that
    ''' matches fills its field for newRow.
    ''' </summary>
    Private Sub scannedStructComplParent()
        If isCalvalinID(getIDNumber()) Or isBamsID(getIDNumber()) Then
            lngPos = 0
            setPos(lngPos)
            newRow(STRUCT_COMPL_PARENT, getFileString())
            setMode(Mode.structComplChild)
            Me.currentParent = getIDNumber()
            Me.currentBams = String.Empty
            strActionText = ACTION_TEXT_STRUCT_CHILD
            Exit Sub
        End If
        RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
    End Sub

    ''' <summary>
    ''' Same as the structure parent, except that the count also rises by one for the start item.
    ''' </summary>
    Private Sub scannedInventoryStartItem()
        If isCalvalinID(getIDNumber()) Or isBamsID(getIDNumber()) Then
            lngPos = 0
            setPos(lngPos)
            newRow(INVENTORY_START_ITEM, getFileString())
            setMode(Mode.inventoryItem)
            Me.currentParent = getIDNumber()
            Me.currentBams = String.Empty
            intNumber += 1
            strActionText = ACTION_TEXT_INVENTORY_ITEM
            Exit Sub
        End If
        RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
    End Sub

    ''' <summary>
    ''' Add-structure version of scannedStructComplParent, with the same rules and a parent row
    ''' marked "Add Parent".
    ''' </summary>
    Private Sub scannedStructAddParent()
        If isCalvalinID(getIDNumber()) Or isBamsID(getIDNumber()) Then
            lngPos = 0 ' New add 20030422
            setPos(lngPos)
            newRow(STRUCT_ADD_PARENT, getFileString())
            setMode(Mode.structAddChild)
            Me.currentParent = getIDNumber()
            Me.currentBams = String.Empty
            strActionText = ACTION_TEXT_STRUCT_CHILD
            Exit Sub
        End If
        RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
    End Sub

    ''' <summary>
    ''' Checks run in this order: same as the parent, then same as currentBams (an empty ID passes),
    ''' then BAMS or Calvalin row, then position or site label. A BAMS ID has 15 characters and a
    ''' Calvalin ID 10, so at most one of the two newRow calls runs.
    ''' </summary>
    Private Sub scannedStructComplChild()
        ' The counter rises first and every branch that rejects the scan takes it back, so the
        ' count grows only when a row is added.
        intNumber += 1

        If getIDNumber() <> Me.currentParent Then
            ' isDummy lets an empty ID past this test. The ID then fails the BAMS, Calvalin,
            ' position and site checks and is refused below.
            If getIDNumber() <> Me.currentBams Or isDummy() Then
                If isBamsID(getIDNumber()) Then
                    ' The first child after the parent starts from 0, and later children continue
                    ' from the Pos in the last row; newRow adds one. Example: a parent followed by
                    ' two children gives Pos 1 and 2.
                    If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structComplParent.ToString Then
                        setPos(0)
                    Else
                        setPos(getCellContentPos(dtTable.Rows.Count - 1, 14))
                    End If

                    newRow(STRUCT_COMPL_CHILD, getFileString())
                End If

                If isCalvalinID(getIDNumber()) Then
                    If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structComplParent.ToString Then
                        setPos(0)
                    Else
                        setPos(getCellContentPos(dtTable.Rows.Count - 1, 14))
                    End If

                    newRow(STRUCT_COMPL_CHILD, getFileString())
                End If

                ' A position or site label only updates the location for later rows. The counter
                ' raised above is taken back before the label's own counter rule applies.
                If isPosID(getIDNumber()) Then
                    intNumber -= 1
                    scannedPos()
                    Exit Sub
                End If

                If isSiteID(getIDNumber()) Then
                    intNumber -= 1
                    scannedSiteID()
                    Exit Sub
                End If

                ' Any scan that is not a child ID, position or site label is refused.
                If Not isBamsID(getIDNumber()) And Not isCalvalinID(getIDNumber()) Then
                    intNumber -= 1
                    RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
                    Exit Sub
                End If
            Else
                intNumber -= 1
                RaiseEvent alert(TEXT.CHILD_EQUAL_BAMS)
                Exit Sub
            End If
        Else
            intNumber -= 1
            RaiseEvent alert(TEXT.PARENT_EQUAL_CHILD)
            Exit Sub
        End If
        strActionText = ACTION_TEXT_STRUCT_CHILD
    End Sub

    ''' <summary>
    ''' Follows the structure child flow with the inventory alerts. newRow writes no Pos for
    ''' inventory rows, so the position set here is not stored.
    ''' </summary>
    Private Sub scannedInventoryItem()
        intNumber += 1
        If getIDNumber() <> Me.currentParent Then
            If getIDNumber() <> Me.currentBams Or isDummy() Then
                If isBamsID(getIDNumber()) Then
                    If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.inventoryStartItem.ToString Then
                        setPos(0)
                    Else
                        setPos(getCellContentPos(dtTable.Rows.Count - 1, 14))
                    End If

                    newRow(INVENTORY_ITEM, getFileString())
                End If

                If isCalvalinID(getIDNumber()) Then
                    If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.inventoryStartItem.ToString Then
                        setPos(0)
                    Else
                        setPos(getCellContentPos(dtTable.Rows.Count - 1, 14))
                    End If
                    newRow(INVENTORY_ITEM, getFileString())
                End If

                If isPosID(getIDNumber()) Then
                    intNumber -= 1
                    scannedPos()
                    Exit Sub
                End If

                If isSiteID(getIDNumber()) Then
                    intNumber -= 1
                    scannedSiteID()
                    Exit Sub
                End If

                If Not isBamsID(getIDNumber()) And Not isCalvalinID(getIDNumber()) Then
                    intNumber -= 1
                    RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
                    Exit Sub
                End If
            Else
                intNumber -= 1
                RaiseEvent alert(TEXT.INVENTORY_ITEM_EQUAL_BAMS)
                Exit Sub
            End If
        Else
            intNumber -= 1
            RaiseEvent alert(TEXT.INVENTORY_START_ITEM_EQUAL_CHILD)
            Exit Sub
        End If
        strActionText = ACTION_TEXT_INVENTORY_ITEM
    End Sub

    ''' <summary>
    ''' Add-structure twin of scannedStructComplChild, with the same checks, counter rule and
    ''' numbering, and rows marked "Add Child".
    ''' </summary>
    Private Sub scannedStructAddChild()
        intNumber += 1
        If getIDNumber() <> Me.currentParent Then
            If getIDNumber() <> Me.currentBams Or isDummy() Then
                If isBamsID(getIDNumber()) Then
                    If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structAddParent.ToString Then
                        setPos(0)
                    Else
                        setPos(getCellContentPos(dtTable.Rows.Count - 1, 14))
                    End If
                    newRow(STRUCT_ADD_CHILD, getFileString())
                End If

                If isCalvalinID(getIDNumber()) Then
                    If getCellContent(dtTable.Rows.Count - 1, 0) = Mode.structAddParent.ToString Then
                        setPos(0)
                    Else
                        setPos(getCellContentPos(dtTable.Rows.Count - 1, 14))
                    End If
                    newRow(STRUCT_ADD_CHILD, getFileString())
                End If

                If isPosID(getIDNumber()) Then
                    intNumber -= 1
                    scannedPos()
                    Exit Sub
                End If

                If isSiteID(getIDNumber()) Then
                    intNumber -= 1
                    scannedSiteID()
                    Exit Sub
                End If

                If Not isBamsID(getIDNumber()) And Not isCalvalinID(getIDNumber()) Then
                    intNumber -= 1
                    RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
                    Exit Sub
                End If
            Else
                intNumber -= 1
                RaiseEvent alert(TEXT.CHILD_EQUAL_BAMS)
                Exit Sub
            End If
        Else
            intNumber -= 1
            RaiseEvent alert(TEXT.PARENT_EQUAL_CHILD)
            Exit Sub
        End If
        strActionText = ACTION_TEXT_STRUCT_CHILD
    End Sub

    ''' <summary>
    ''' Routes an ID to the asset-data form by kind: BAMS first, then an asset ID if that is
    ''' allowed, then an old asset ID or serial number. With asset control off, isAssetID accepts
    ''' every ID, so the last branch is not reached. VB Or runs both tests in that branch, so
    ''' strOldAsset and strManufSerialNo can both be set.
    ''' </summary>
    Private Sub scannedAssetData()
        If isBamsID(getIDNumber()) Then
            RaiseEvent assetData(Value.enuBamsId, scannedData.strBams)
        ElseIf isAssetID(getIDNumber()) Then
            If isAssetIDAllowed() Then
                RaiseEvent assetData(Value.enuAssetId, scannedData.strId)
            Else
                RaiseEvent alert(TEXT.NOT_ALLOWED_ASSETID)
            End If
        ElseIf isOldAssetID(getIDNumber()) Or isManufSerialNr(getIDNumber()) Then
            RaiseEvent assetData(Value.enuOldAssetOrMSN, scannedData.strId)
        End If
    End Sub

    ''' <summary>
    ''' Calvalin-only single-asset handler. Position and site labels update the location instead of
    ''' adding a row.
    ''' </summary>
    Private Sub scannedEriIndividual(ByVal strText As String)
        If isPosID(getIDNumber()) Then
            scannedPos()
        ElseIf isSiteID(getIDNumber()) Then
            scannedSiteID()
        ElseIf isCalvalinID(getIDNumber()) Then
            newRow(strText, getFileString())
            intNumber += 1
        Else
            RaiseEvent alert(TEXT.NOT_CALVALIN)
        End If
    End Sub

    ''' <summary>
    ''' BAMS-only version of scannedEriIndividual.
    ''' </summary>
    Private Sub scannedExtIndividual(ByVal strText As String)
        If isPosID(getIDNumber()) Then
            scannedPos()
        ElseIf isSiteID(getIDNumber()) Then
            scannedSiteID()
        ElseIf isBamsID(getIDNumber()) Then
            newRow(strText, getFileString())
            intNumber += 1
        Else
            RaiseEvent alert(TEXT.NOT_BAMSID)
        End If
    End Sub

    ''' <summary>
    ''' Accepts Calvalin or BAMS IDs. The is* checks also copy the ID into strCalvalin or strBams,
    ''' which newRow then writes to the row.
    ''' </summary>
    Private Sub scannedIndividual(ByVal strText As String)
        If isPosID(getIDNumber()) Then
            scannedPos()
        ElseIf isSiteID(getIDNumber()) Then
            scannedSiteID()
        ElseIf isCalvalinID(getIDNumber()) Or isBamsID(getIDNumber()) Then
            newRow(strText, getFileString())
            intNumber += 1
        Else
            RaiseEvent alert(TEXT.NOT_CALVALIN_BAMS_ASSET)
        End If
    End Sub

    ''' <summary>
    ''' Position label inside a mode, with "20L" removed: "20L0403" becomes "0403". The count
    ''' becomes 1 if any rows were counted and 0 otherwise.
    ''' </summary>
    Private Sub scannedPos()
        If intNumber > 0 Then
            intNumber = 1
        Else
            intNumber = 0
        End If
        strCabPos = getIDNumber()
        If strCabPos.StartsWith(POS_START) Then
            strCabPos = strCabPos.Substring(3)
        End If
        RaiseEvent updated()
        RaiseEvent newRowEvent()
    End Sub

    ''' <summary>
    ''' Position read in cabPos mode: the count resets to 0 and the position form closes.
    ''' </summary>
    Private Sub scannedPosUpdate()
        intNumber = 0
        strCabPos = getIDNumber()
        If strCabPos.StartsWith(POS_START) Then
            strCabPos = strCabPos.Substring(3)
        End If
        RaiseEvent closeCabPosForm()
    End Sub

    ''' <summary>
    ''' In comment mode the ID text goes to the UI unchecked, because handleScan returns before any
    ''' validation.
    ''' </summary>
    Private Sub scannedComment()
        RaiseEvent comment(getIDNumber())
    End Sub

    ''' <summary>
    ''' Returns True when the scanned ID is already a child or item of the current block, and the
    ''' caller then adds no row. A 2D scan also refreshes the product data of the matching row. An
    ''' empty ID never matches. An ID found only in another structure's child rows raises
    ''' alertYesNo and also returns True, so the row is added only by confirmInsert.
    ''' </summary>
    Private Function alreadyExists(ByVal intIndex As Integer) As Boolean
        ' Begin fix 20030321
        Dim intRowIndex As Integer = -1
        ' End fix 20030321
        Dim i As Integer
        If getIDNumber() = String.Empty Then
            Return False
        End If

        ' Step back to the first child row of the current structure.
        i = intIndex
        Do While getCellContent(i, 0) = Mode.structAddChild.ToString Or getCellContent(i, 0) = Mode.structComplChild.ToString Or getCellContent(i, 0) = Mode.inventoryItem.ToString
            i -= 1
        Loop
        ' i stopped on the parent, start item or separator row, so one step forward is the block's
        ' first child. If the block has none, i equals Rows.Count, which reads empty, and the
        ' loops below end at once.
        i += 1

        ''''Find same serial no or BAMS ID among the completed children
        Do While getCellContent(i, 0) = Mode.structComplChild.ToString
            ' Calvalin IDs are matched against column 1, BAMS IDs against column 2.
            If isCalvalinID(getIDNumber()) Then
                If getIDNumber() = getCellContent(i, 1) Then
                    If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                        updateRow(i)
                    End If
                    intRowIndex = i
                    Exit Do
                End If
            ElseIf isBamsID(getIDNumber()) Then
                If getIDNumber() = getCellContent(i, 2) Then
                    If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                        updateRow(i)
                    End If
                    intRowIndex = i
                    Exit Do
                End If
            End If
            i += 1
        Loop

        ''''See if already exist in structAddChild
        Do While getCellContent(i, 0) = Mode.structAddChild.ToString
            If isCalvalinID(getIDNumber()) Then
                If getIDNumber() = getCellContent(i, 1) Then
                    If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                        updateRow(i)
                    End If
                    intRowIndex = i
                    Exit Do
                End If
            ElseIf isBamsID(getIDNumber()) Then
                If getIDNumber() = getCellContent(i, 2) Then
                    If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                        updateRow(i)
                    End If
                    intRowIndex = i
                    Exit Do
                End If
            End If
            i += 1
        Loop

        ' Inventory items are searched the same way, starting where the previous loop stopped.
        Do While getCellContent(i, 0) = Mode.inventoryItem.ToString
            If isCalvalinID(getIDNumber()) Then
                If getIDNumber() = getCellContent(i, 1) Then
                    If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                        updateRow(i)
                    End If
                    intRowIndex = i
                    Exit Do
                End If
            ElseIf isBamsID(getIDNumber()) Then
                If getIDNumber() = getCellContent(i, 2) Then
                    If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                        updateRow(i)
                    End If
                    intRowIndex = i
                    Exit Do
                End If
            End If
            i += 1
        Loop

        ' Second pass over the whole table. The j <> intRowIndex test keeps the match already
        ' found in the block from being counted again.
        For j As Integer = 0 To dtTable.Rows.Count - 1
            If getCellContent(j, 0) = Mode.structComplChild.ToString Then
                If isCalvalinID(getIDNumber()) Then
                    If getCellContent(j, 1) = getIDNumber() And j <> intRowIndex Then
                        If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                            updateRow(j)
                        End If
                        If intRowIndex = -1 Then
                            RaiseEvent alertYesNo(TEXT.SAME_ID_INS_YES_NO)
                            Return True
                        End If

                    End If
                ElseIf isBamsID(getIDNumber()) Then
                    If getCellContent(j, 2) = getIDNumber() And j <> intRowIndex Then
                        If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                            updateRow(j)
                        End If
                        If intRowIndex = -1 Then
                            RaiseEvent alertYesNo(TEXT.SAME_ID_INS_YES_NO)
                            Return True
                        End If
                    End If
                ElseIf getCellContent(j, 0) = Mode.structAddChild.ToString Then
                    If isCalvalinID(getIDNumber()) Then
                        If getCellContent(j, 1) = getIDNumber() And j <> intRowIndex Then
                            If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                                updateRow(j)
                            End If
                            If intRowIndex = -1 Then
                                RaiseEvent alertYesNo(TEXT.SAME_ID_INS_YES_NO)
                                Return True
                            End If
                        End If
                    ElseIf isBamsID(getIDNumber()) Then
                        If getCellContent(j, 2) = getIDNumber() And j <> intRowIndex Then
                            If getFileString().StartsWith(TWO_DIM_PREFIX) Then
                                updateRow(j)
                            End If
                            If intRowIndex = -1 Then
                                RaiseEvent alertYesNo(TEXT.SAME_ID_INS_YES_NO)
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' Found in the current block: no new row is added, but the UI is told to refresh.
        If intRowIndex = -1 Then
            Return False
        Else
            RaiseEvent newRowEvent()
            Return True

        End If
    End Function

    ''' <summary>
    ''' Replaces scannedData with the scanner's latest data, dropping everything left from the
    ''' previous scan or typed entry.
    ''' </summary>
    Private Function getData() As Boolean
        scannedData = udtScanner.getScannedData()
        Return True
    End Function

    Private Function isCalvalinID(ByVal strID As String) As Boolean
        If strID = String.Empty Then
            Return False
        ElseIf strID.Length <> CALVALIN_ID_LENGTH Then
            Return False
        ElseIf strID.Chars(0) < Chr(65) Or strID.Chars(0) > Chr(90) Then
            Return False
        Else
            Dim i As Integer
            For i = 1 To 9
                If strID.Chars(i) < Chr(48) Or strID.Chars(i) > Chr(57) Then
                    If strID.Chars(i) >= Chr(65) And strID.Chars(i) <= Chr(90) Then
                        If strID.Chars(i) = Chr(73) Or strID.Chars(i) = Chr(79) Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            Next i
            scannedData.strCalvalin = strID
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the setting that permits asset IDs at all.
    ''' </summary>
    Private Function isAssetIDAllowed() As Boolean
        If Not LogicUnit.objTmpSetting.getEnabledAssetId Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' With asset control off, any ID counts, including an empty one. With it on, an ID counts only
    ''' when its fourth character is '-' (ASCII 45), as in "ABC-1234", and the ID is then copied to
    ''' strAsset.
    ''' </summary>
    Private Function isAssetID(ByVal strID As String) As Boolean
        Try
            If Not LogicUnit.objTmpSetting.getEnableAssetControl Then
                Return True
            Else
                If strID = "" Then
                    Return False
                End If
                If strID.Length > 3 Then
                    If strID.Chars(3) = Chr(45) Then
                        scannedData.strAsset = strID
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch exc As Exception
        End Try

    End Function

    ''' <summary>
    ''' Exactly 15 characters beginning with "BAMS-" in capitals, that is "BAMS-" plus ten
    ''' characters. On success the ID is copied to strBams.
    ''' </summary>
    Private Function isBamsID(ByVal strID As String) As Boolean
        Try
            If strID = "" Then
                Return False
            End If
            If strID.Length = 15 And strID.StartsWith("BAMS-") Then
                scannedData.strBams = strID
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
        Finally
            'Nothing to finalize.
        End Try
    End Function

    ''' <summary>
    ''' Only the "20L" prefix is checked. Calvalin and BAMS IDs begin with a letter, so they can
    ''' never match.
    ''' </summary>
    Private Function isPosID(ByVal strID As String) As Boolean
        Try
            If strID = "" Then
                Return False
            End If
            If strID.StartsWith(POS_START) Then
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
        Finally
            'Nothing to finalize.
        End Try
    End Function

    ''' <summary>
    ''' Only the "1L" prefix is checked. In the mode handlers the position test runs first, and a
    ''' "20L" label cannot start with "1L".
    ''' </summary>
    Private Function isSiteID(ByVal strID As String) As Boolean
        Try
            If strID = "" Then
                Return False
            End If
            If strID.StartsWith(SITE_START) Then
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
        Finally
            'Nothing to finalize.
        End Try
    End Function

    ''' <summary>
    ''' True for a non-empty ID that is neither Calvalin, asset nor BAMS. With asset control off
    ''' this is never true, because isAssetID then accepts everything.
    ''' </summary>
    Private Function isOldAssetID(ByVal strID As String) As Boolean
        Try
            If Not isCalvalinID(strID) And Not isAssetID(strID) And Not isDummy() And Not isBamsID(getIDNumber()) Then
                scannedData.strOldAsset = strID
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
        Finally
            'Nothing to finalize.
        End Try
    End Function

    ''' <summary>
    ''' Like isOldAssetID, except that a Calvalin-formatted ID is also accepted as a manufacturer
    ''' serial number.
    ''' </summary>
    Private Function isManufSerialNr(ByVal strID As String) As Boolean
        Try
            If Not isCalvalinID(strID) And Not isAssetID(strID) And Not isDummy() And Not isBamsID(getIDNumber()) Then
                scannedData.strManufSerialNo = strID
                Return True
            ElseIf isCalvalinID(strID) And Not isAssetID(strID) And Not isDummy() And Not isBamsID(getIDNumber()) Then
                scannedData.strManufSerialNo = strID
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
        Finally
            'Nothing to finalize.
        End Try
    End Function

    ''' <summary>
    ''' Refuses IDs longer than 35 characters.
    ''' </summary>
    Private Function validBarcode() As Boolean
        If getIDNumber().Length > 35 And Not isDummy() Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Entry point for every scanner event and for addData. The steps are: fetch the data, take the
    ''' comment-mode short cut, apply S-trimming and the length check (skipped in site ID mode),
    ''' check asset-ID permission, dispatch by intMode, and raise a final updated event.
    ''' </summary>
    Private Sub handleScan() Handles udtScanner.scanEvent
        If blnManualInput = False Then
            If getData() = False Then
                Exit Sub
            End If
        Else
            blnManualInput = False
        End If
        If intMode = Mode.comment Then
            scannedComment()
            Exit Sub
        Else
            If intMode <> Mode.siteId Then
                ' Removes a leading S unless the ID has 10 or 14 characters or the raw string
                ' begins with "[". "S4711" becomes "4711", while "SA12345678" (10 characters) is
                ' kept.
                If getIDNumber.StartsWith(ID_START) And ((getIDNumber.Length <> CALVALIN_ID_LENGTH) And (getIDNumber.Length <> 14)) And (Not getFileString.StartsWith(ID_PREFIX)) Then
                    setIDNumber(getIDNumber.Remove(0, 1))
                End If

                If Not validBarcode() Then
                    RaiseEvent alert(TEXT.INVALID_BARCODE)
                    Exit Sub
                End If
            End If
            ' A matching isAssetID also writes strAsset. With asset control off it returns True
            ' for every ID, so the asset-ID setting alone then decides whether a scan passes this
            ' point.
            If isAssetID(getIDNumber()) And Not isAssetIDAllowed() Then
                RaiseEvent alert(TEXT.NOT_ALLOWED_ID)
                Exit Sub
            End If

            Select Case intMode
                Case Mode.assetData
                    scannedAssetData()
                Case Mode.userId
                    scannedUserID()
                    RaiseEvent newRowEvent()
                Case Mode.siteId
                    scannedCurrSiteID()
                    RaiseEvent newRowEvent()
                Case Mode.cabPos
                    scannedPosUpdate()
                    RaiseEvent newRowEvent()
                Case Mode.structComplParent
                    ' In parent and start modes, position and site labels only update the
                    ' location; any other scan must be a valid parent.
                    If isPosID(getIDNumber()) Then
                        scannedPos()
                        Exit Sub
                    End If
                    If isSiteID(getIDNumber()) Then
                        scannedSiteID()
                        Exit Sub
                    End If
                    scannedStructComplParent()
                Case Mode.structAddParent
                    If isPosID(getIDNumber()) Then
                        scannedPos()
                        Exit Sub
                    End If
                    If isSiteID(getIDNumber()) Then
                        scannedSiteID()
                        Exit Sub
                    End If
                    scannedStructAddParent()
                Case Mode.inventoryStartItem
                    If isPosID(getIDNumber()) Then
                        scannedPos()
                        Exit Sub
                    End If
                    If isSiteID(getIDNumber()) Then
                        scannedSiteID()
                        Exit Sub
                    End If
                    scannedInventoryStartItem()
                Case Mode.structComplChild
                    ' Duplicates are caught before the child handler runs. When alreadyExists asks
                    ' the operator, confirmInsert adds the row later.
                    If Not (alreadyExists(Me.dtTable.Rows.Count - 1)) Then
                        scannedStructComplChild()
                    End If
                Case Mode.structAddChild
                    If Not (alreadyExists(dtTable.Rows.Count - 1)) Then
                        scannedStructAddChild()
                    End If
                Case Mode.inventoryItem
                    If Not (alreadyExists(dtTable.Rows.Count - 1)) Then
                        scannedInventoryItem()
                    End If
                ' The single-asset modes share one handler, and the constant becomes the row's
                ' Mode text.
                Case Mode.showAsset
                    scannedIndividual(SHOW_ASSET)
                Case Mode.moveAsset
                    scannedIndividual(MOVE_ASSET)
                Case Mode.removeChild
                    scannedIndividual(STRUCT_REMOVE)
                Case Mode.transferAsset
                    scannedIndividual(TRANSFER_ASSET)
                Case Mode.lendAsset
                    scannedIndividual(LEND_ASSET)
                Case Mode.repairAsset
                    scannedIndividual(REPAIR_ASSET)
                Case Mode.calibrateAsset
                    scannedIndividual(CALIBRATE_ASSET)
                Case Mode.offSite
                    scannedIndividual(OFF_SITE)
                Case Mode.updateProdNoRstate
                    scannedIndividual(UPDATE_PRODNO_RSTATE)
                Case Mode.calvalinAsset
                    scannedEriIndividual(ERI_ASSET)
                Case Mode.externalAsset
                    scannedExtIndividual(ASSET_EXT)
                ' In Off mode no row is added, though the checks above have already run.
                Case Mode.Off

            End Select
            ' The early exits above skip this, so those paths refresh through their own events or
            ' alerts.
            RaiseEvent updated()
        End If
    End Sub

    Private Sub handleScanModeChange() Handles udtScanner.scanModeEvent
        RaiseEvent scanModeUpdated()
    End Sub

    ''' <summary>
    ''' Commits at once so that no row is left in a pending state.
    ''' </summary>
    Private Sub deleteRow(ByVal intIndex As Integer)
        dtTable.Rows.RemoveAt(intIndex)
        dtTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Here only SiteID, CabPos and Pos are set; the ID and product columns come from scannedData
    ''' as the scanner and the is* checks left it. intIndex -1 appends the row, and any other value
    ''' inserts it at that index.
    ''' </summary>
    Private Sub newRow(ByVal strMode As String, ByVal strFileString As String, Optional ByVal intIndex As Integer = -1)
        Dim dtUdtRow As DataRow = Nothing

        ' Trims the site and position prefixes from strId. The row's columns do not come from
        ' strId, so only later reads of the ID in this scan see the trimmed value.
        If scannedData.strId.StartsWith(SITE_START) Then
            scannedData.strId = scannedData.strId.Substring(1)
        End If

        If scannedData.strId.StartsWith(POS_START) Then
            scannedData.strId = scannedData.strId.Substring(3)
        End If

        ' An empty mode text also blanks strId.
        If strMode = String.Empty Then
            scannedData.strId = String.Empty
        End If
        scannedData.strSiteId = Me.strSiteID
        scannedData.strCabPos = Me.strCabPos

        ' Only structure children are numbered: the value from getPos plus one, held at MAX_POS
        ' once it is reached. Pos stays empty when getPos is -1, which is the case when the row
        ' above has no Pos. Every other row gets no Pos.
        If strMode = STRUCT_COMPL_CHILD Or strMode = STRUCT_ADD_CHILD Then
            lngPos = getPos()
            If lngPos <> -1 Then
                If lngPos = MAX_POS Then
                    scannedData.strPos = lngPos.ToString()
                Else
                    lngPos += 1
                    scannedData.strPos = lngPos.ToString()
                End If
            Else
                scannedData.strPos = Nothing
            End If
        Else
            scannedData.strPos = Nothing
        End If

        dtUdtRow = dtTable.NewRow
        dtUdtRow("Mode") = strMode
        dtUdtRow("CalvalinSerialNo") = scannedData.strCalvalin
        dtUdtRow("BamsID") = scannedData.strBams
        dtUdtRow("FuncDesign") = scannedData.strDesignation
        dtUdtRow("ProdNo") = scannedData.strProdNo
        dtUdtRow("R-state") = scannedData.strRstate
        dtUdtRow("ManDate") = scannedData.strDate
        dtUdtRow("NewProdNo") = scannedData.strNewProdNo
        dtUdtRow("NewR-state") = scannedData.strNewRstate
        dtUdtRow("AssetID") = scannedData.strAsset
        dtUdtRow("OldAssetID") = scannedData.strOldAsset
        dtUdtRow("ManufSerialNo") = scannedData.strManufSerialNo
        dtUdtRow("SiteID") = scannedData.strSiteId
        dtUdtRow("CabPos") = scannedData.strCabPos
        dtUdtRow("Pos") = scannedData.strPos
        dtUdtRow("Note") = scannedData.strNote
        dtUdtRow("Comment") = scannedData.strComment
        ' The enum name from setMode; the undo, duplicate and numbering logic all depend on it.
        dtUdtRow("Type") = strType


        If intIndex = -1 Then
            dtTable.Rows.Add(dtUdtRow)
        Else
            dtTable.Rows.InsertAt(dtUdtRow, intIndex)
        End If
        dtTable.AcceptChanges()
        RaiseEvent newRowEvent()
    End Sub


    ''' <summary>
    ''' Refreshes the product columns of a row from a 2D scan of an ID that is already in the table.
    ''' </summary>
    Private Sub updateRow(ByVal intIndex As Object)
        dtTable.Rows(intIndex).Item("FuncDesign") = scannedData.strDesignation
        dtTable.Rows(intIndex).Item("ProdNo") = scannedData.strProdNo
        dtTable.Rows(intIndex).Item("R-state") = scannedData.strRstate
        dtTable.Rows(intIndex).Item("ManDate") = scannedData.strDate
        dtTable.AcceptChanges()
        RaiseEvent newRowEvent()
    End Sub

    ''' <summary>
    ''' Called once from the constructor. The timestamp and user are still empty then, and
    ''' changeStatusTableRow fills them at save time.
    ''' </summary>
    Private Sub addStatusTableRow()

        Dim dtTableRow As DataRow = Nothing

        dtTableRow = dtStatusTable.NewRow
        dtTableRow("FileVersion") = FILE_VERSION
        dtTableRow("PPCVersion") = PPC_VERSION
        dtTableRow("TimeStamp") = strTimeStamp
        dtTableRow("IDString") = strUserID
        dtStatusTable.Rows.Add(dtTableRow)
        dtStatusTable.AcceptChanges()
    End Sub

    Private Sub changeStatusTableRow()
        dtStatusTable.Rows(0).Item("TimeStamp") = strTimeStamp
        dtStatusTable.Rows(0).Item("IDString") = strUserID
        dtStatusTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Separator row with every cell empty. It also resets the position to 0, so the next block is
    ''' numbered from the start.
    ''' </summary>
    Private Sub newEmptyRow()
        Dim dtTableRow As DataRow = Nothing

        lngPos = 0
        setPos(lngPos)
        dtTableRow = dtTable.NewRow
        dtTable.Rows.Add(dtTableRow)
        dtTable.AcceptChanges()
    End Sub

    Private Function getIDNumber() As String
        Return scannedData.strId
    End Function

    Private Sub setIDNumber(ByVal strIDNr As String)
        scannedData.strId = strIDNr
    End Sub

    Private Function getFileString() As String
        Return scannedData.strScannedString
    End Function

    ''' <summary>
    ''' An empty ID counts as a dummy; this lets it past the currentBams test in the child handlers.
    ''' </summary>
    Private Function isDummy() As Boolean
        If getIDNumber() = String.Empty Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Does nothing on an empty table.
    ''' </summary>
    Private Sub removeLastLine()
        If dtTable.Rows.Count <> 0 Then
            deleteRow(dtTable.Rows.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Passes the scanner's row event on as a sound request.
    ''' </summary>
    Private Sub udtScanner_scanRowEvent() Handles udtScanner.scanRowEvent
        RaiseEvent playsound()
    End Sub

    ' Begin fix 20030515
    Public Sub setMode(ByVal enuMode As Mode)
        intMode = enuMode
        strType = enuMode.ToString()
    End Sub
    ' End fix 20030515

#End Region

End Class
End Namespace

Imports SAM_PPC.Torrebex.Karlstad.SAM

''' <summary>
''' One test for each job of the program, through its own classes as frmInscann joins them.
''' </summary>
Public Class JobTests
    Inherits ScanTest

    ''' <summary>
    ''' The label begins with "[", so the scanner delivers it only while PDF417 is enabled; Job07
    ''' and Job15 expect it to give one row whose columns take the values of its fields.
    ''' </summary>
    Private Const PDF_LABEL As String = "[)>*1E06*1D1PKRC1311234*1D21PR1A*1D22PRADIO*1DSA123456789*1D12D20240115*1D"

    <Fact>
    Public Sub Job01_Start()
        ' Expects the start state of the form: both scan modes on, the menu offering a switch to
        ' 2D alone, and a battery reading of digits followed by "%".
        Dim frm As frmInscann = showMain()
        Assert.Equal("1D + 2D", frm.lblScanModeText.Text)
        Assert.Equal("Set 2D", frm.mnu1D2D.Text)
        Assert.Matches("^\d+%$", frm.mnuPowerStatus.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Job02_Structure()
        ' Six scans give three rows: A is the parent, BAMS child 1 and B child 2; A again is
        ' refused as parent equal to child, XYZ as not allowed, and the repeated B adds neither a
        ' row nor an alert.
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("A123456789")
        scan("BAMS-1234567890")
        scan("B123456789")
        scan("A123456789")
        scan("XYZ")
        scan("B123456789")
        Assert.Equal("structComplParent|structComplChild|structComplChild", column("Type"))
        Assert.Equal("|1|2", column("Pos"))
        Assert.Equal(2, udtLogic.getNumber())
        Assert.Equal(New List(Of LogicUnit.TEXT) From {LogicUnit.TEXT.PARENT_EQUAL_CHILD, LogicUnit.TEXT.NOT_ALLOWED_ID}, lstAlerts)
    End Sub

    <Fact>
    Public Sub Job03_Inventory()
        ' The first scan becomes the start item; the same ID scanned again as an item is refused
        ' with the start-item alert, so two rows remain.
        startMode(AddressOf udtLogic.inventory)
        scan("A123456789")
        scan("BAMS-1234567890")
        scan("A123456789")
        Assert.Equal("Inv. Start Item|Inventory Item", column("Mode"))
        Assert.Equal(2, udtLogic.getNumber())
        Assert.Equal(New List(Of LogicUnit.TEXT) From {LogicUnit.TEXT.INVENTORY_START_ITEM_EQUAL_CHILD}, lstAlerts)
    End Sub

    <Fact>
    Public Sub Job04_SingleAssetRows()
        ' Each mode gets a Calvalin ID, a BAMS ID and the unusable XYZ, so each adds two rows and
        ' one NOT_CALVALIN_BAMS_ASSET alert; startMode puts an empty row between modes.
        Dim actModes() As Action = {AddressOf udtLogic.updateAsset, AddressOf udtLogic.moveAsset, AddressOf udtLogic.removeStruct,
            AddressOf udtLogic.changeProduct, AddressOf udtLogic.transferAsset, AddressOf udtLogic.lendAsset,
            AddressOf udtLogic.repairAsset, AddressOf udtLogic.calibrateAsset, AddressOf udtLogic.offSite}
        For Each actMode As Action In actModes
            startMode(actMode)
            scan("A123456789")
            scan("BAMS-1234567890")
            scan("XYZ")
        Next
        Dim strTypes() As String = {"Show", "Move", "Remove", "Upd Prodno/R-state", "Transfer", "Lend", "Repair", "Calibrate", "Off Site"}
        ' With the separators the column reads "Show|Show||Move|Move||…", two rows per mode in
        ' actModes order; getNumber is expected at 2 after all nine modes, not 18.
        Assert.Equal(String.Join("||", strTypes.Select(Function(s) s & "|" & s)), column("Mode"))
        Assert.Equal(2, udtLogic.getNumber())
        Assert.Equal(Enumerable.Repeat(LogicUnit.TEXT.NOT_CALVALIN_BAMS_ASSET, 9), lstAlerts)
    End Sub

    <Fact>
    Public Sub Job05_CalvalinAndExternalAsset()
        ' The first mode takes only Calvalin IDs and the second only BAMS IDs; each refused scan
        ' leaves its alert and no row, so only the separator lies between the two rows.
        startMode(AddressOf udtLogic.eriAsset)
        scan("A123456789")
        scan("BAMS-1234567890")
        startMode(AddressOf udtLogic.extAsset)
        scan("BAMS-1234567890")
        scan("A123456789")
        Assert.Equal("calvalinAsset||externalAsset", column("Type"))
        Assert.Equal("A123456789||", column("CalvalinSerialNo"))
        Assert.Equal(New List(Of LogicUnit.TEXT) From {LogicUnit.TEXT.NOT_CALVALIN, LogicUnit.TEXT.NOT_BAMSID}, lstAlerts)
    End Sub

    <Fact>
    Public Sub Job06_LocationLabels()
        ' A "1L" label sets the site, upper-cased, and blanks the cabinet position; a "20L" label
        ' then sets the position, and the next asset row carries both.
        Dim frm As frmInscann = showMain()
        frm.btnStruct.PerformClick()
        scan("1Lsto")
        Assert.Equal("STO", frm.lblSiteName.Text)
        Assert.Equal(frmInscann.BLANK, frm.lblCabPosName.Text)
        scan("20L0304")
        Assert.Equal("0304", frm.lblCabPosName.Text)
        scan("A123456789")
        Assert.Equal("STO", column(rows(frm), "SiteID"))
        Assert.Equal("0304", column(rows(frm), "CabPos"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Job07_ScannerInput()
        ' The BAMS scan fills only BamsID of the first row; the PDF label fills the fields of the
        ' second row, and each accepted scan is expected to raise playsound once.
        startMode(AddressOf udtLogic.updateAsset)
        scan("BAMS-1234567890")
        scan(PDF_LABEL)
        Assert.Equal("BAMS-1234567890|", column("BamsID"))
        Assert.Equal("|A123456789", column("CalvalinSerialNo"))
        Assert.Equal("|KRC1311234", column("ProdNo"))
        Assert.Equal("|R1A", column("R-state"))
        Assert.Equal("|RADIO", column("FuncDesign"))
        Assert.Equal("|20240115", column("ManDate"))
        Assert.Equal(2, intSounds)
    End Sub

    <Fact>
    Public Sub Job08_UserSiteCabinetPosition()
        Dim frm As frmInscann = showMain()
        ' whenShown must come before the click, because the click opens the dialog modally and
        ' returns only after it closes; the timer answers from inside that modal loop.
        whenShown("frmInputForm", Sub(f) typeInput(CType(f, frmInputForm), "OP1"))
        frm.mnuUserId.PerformClick()
        Assert.Equal("Set ID String (OP1)", frm.mnuUserId.Text)
        whenShown("frmInputForm", Sub(f) typeInput(CType(f, frmInputForm), "sto"))
        frm.mnuSiteId.PerformClick()
        Assert.Equal("STO", frm.lblSiteName.Text)
        Assert.Equal(frmInscann.BLANK, frm.lblCabPosName.Text)
        whenShown("frmCabPos", Sub(f)
                                   CType(f, frmCabPos).txtInput.Text = "0304"
                                   CType(f, frmCabPos).btnOk.PerformClick()
                               End Sub)
        frm.mnuCabPos.PerformClick()
        Assert.Equal("0304", frm.lblCabPosName.Text)
        ' Choosing the current values from the database sets both the site and the cabinet
        ' position to CURRENT.
        whenShown("frmInputForm", Sub(f)
                                      CType(f, frmInputForm).radCurrentInDb.Checked = True
                                      CType(f, frmInputForm).btnOk.PerformClick()
                                  End Sub)
        frm.mnuSiteId.PerformClick()
        Assert.Equal(frmInscann.CURRENT, frm.lblSiteName.Text)
        Assert.Equal(frmInscann.CURRENT, frm.lblCabPosName.Text)
        ' The open input dialog takes the scanned line as its answer, so the user ID becomes OP2
        ' without typing.
        whenShown("frmInputForm", Sub(f) scan("OP2"))
        frm.mnuUserId.PerformClick()
        Assert.Equal("Set ID String (OP2)", frm.mnuUserId.Text)
        frm.Close()
    End Sub

    ''' <summary>
    ''' Types strText and presses OK, as the user would in the dialog.
    ''' </summary>
    Private Sub typeInput(ByVal frmInput As frmInputForm, ByVal strText As String)
        frmInput.txtInput.Text = strText
        frmInput.btnOk.PerformClick()
    End Sub

    <Fact>
    Public Sub Job09_ManualInput()
        Dim frm As frmInscann = showMain()
        ' The box is modal, so its answer is queued first; with no mode started, manual input is
        ' refused with this message.
        answerBox("OK")
        frm.mnuManualInput.PerformClick()
        Assert.Equal({"No input mode selected"}, lstMessages)
        frm.btnStruct.PerformClick()
        whenShown("frmManualInputForm", Sub(f)
                                            CType(f, frmManualInputForm).txtManualInput.Text = "A123456789"
                                            CType(f, frmManualInputForm).ButtonOK.PerformClick()
                                        End Sub)
        ' After btnStruct the first dialog enters A123456789 as the parent; the second presses OK
        ' with the text left empty and is expected to add no row.
        frm.mnuManualInput.PerformClick()
        whenShown("frmManualInputForm", Sub(f) CType(f, frmManualInputForm).ButtonOK.PerformClick())
        frm.mnuManualInput.PerformClick()
        Assert.Equal("A123456789", column(rows(frm), "CalvalinSerialNo"))
        Assert.Equal("Add Parent", column(rows(frm), "Mode"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Job10_UndoAndRemoveAll()
        ' Undo takes back the BAMS child and leaves the parent row; Remove all is answered Yes,
        ' which empties the grid.
        Dim frm As frmInscann = showMain()
        frm.btnStruct.PerformClick()
        scan("A123456789")
        scan("BAMS-1234567890")
        frm.mnuUndo.PerformClick()
        Assert.Equal("structAddParent", column(rows(frm), "Type"))
        answerBox("Yes")
        frm.mnuRemAll.PerformClick()
        Assert.Equal({"Do you really want to remove all rows?"}, lstMessages)
        Assert.Equal(0, rows(frm).Rows.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Job11_EditRow()
        ' Rows at the end: 0 parent, 1 child, 2 separator, 3 the changeProduct row, 4 separator, 5
        ' the moveAsset row; hence rows 1, 3 and 5 are edited and each expected column has six
        ' entries.
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("A123456789")
        scan("BAMS-1234567890")
        ' As btnEdit_Click: a structure row in the asset data dialog, no row after it.
        udtLogic.setAssetDataMode()
        Dim dlgAssetData As New frmAssetData(objSetting, udtLogic)
        dlgAssetData.setInit(udtLogic.getCellContentDataRow(1), udtLogic.getCellContent(1, 0), False)
        dlgAssetData.Show()
        dlgAssetData.txtOldAssetId.Text = "OLD1"
        dlgAssetData.txtPos.Text = "5"
        dlgAssetData.btnOk.PerformClick()
        Assert.Equal(DialogResult.OK, dlgAssetData.DialogResult)
        ' The dialog only hands back the data; setAssetData and then changeRow(1) write it into
        ' row 1.
        udtLogic.setAssetData(dlgAssetData.getAssetData)
        udtLogic.changeRow(1)
        ' An Upd row in frmUpdate, any other row in frmComment.
        startMode(AddressOf udtLogic.changeProduct)
        scan("B123456789")
        ' The update form is never shown: its text boxes are filled and read back through
        ' getNewProdNoRstate, then changeRowProdNoRstate writes them into row 3.
        Dim frmUpd As New frmUpdate(udtLogic)
        frmUpd.setInit(udtLogic.getCellContentDataRow(3))
        frmUpd.txtProdNo.Text = "KRC1311234"
        frmUpd.txtRstate.Text = "R2A"
        udtLogic.setNewProdNoRstate(frmUpd.getNewProdNoRstate)
        udtLogic.changeRowProdNoRstate(3)
        startMode(AddressOf udtLogic.moveAsset)
        scan("C123456789")
        Dim frmNote As New frmComment
        frmNote.setInit(udtLogic.getCellContentDataRow(5), udtLogic)
        frmNote.Show()
        frmNote.txtComment.Text = "moved"
        frmNote.btnOk.PerformClick()
        ' The comment goes to the Comment column and the "Y" flag to Note, both in row 5.
        udtLogic.setComment(frmNote.getComment, "Y")
        udtLogic.changeRowComment(5)
        Assert.Equal("|OLD1||||", column("OldAssetID"))
        Assert.Equal("|5||||", column("Pos"))
        Assert.Equal("|||KRC1311234||", column("NewProdNo"))
        Assert.Equal("|||R2A||", column("NewR-state"))
        Assert.Equal("|||||moved", column("Comment"))
        Assert.Equal("|||||Y", column("Note"))
    End Sub

    <Fact>
    Public Sub Job12_Save()
        Dim frm As frmInscann = showMain()
        answerBox("OK")
        ' With no rows, the save button only shows "Nothing to save!".
        frm.btnSave.PerformClick()
        Assert.Equal({"Nothing to save!"}, lstMessages)
        frm.Close()
        ' As frmInscann: user and site set, scans, then save after Yes.
        IO.Directory.CreateDirectory("\My Documents")
        udtLogic.setUserID("OP1")
        startMode(AddressOf udtLogic.updateAsset)
        scan("A123456789")
        udtLogic.setCurrSiteID("STO")
        udtLogic.setCabPos(frmInscann.BLANK)
        startMode(AddressOf udtLogic.moveAsset)
        scan("BAMS-1234567890")
        ' The name is built from the site and user current at this call: STO_OP1_, the date, a
        ' six-digit time and the .unread_SAM_Data extension.
        udtLogic.createFileName()
        Assert.True(udtLogic.okToSave())
        udtLogic.saveToFile()
        Dim strFile As String = udtLogic.getFilename()
        Assert.Matches("^\\My Documents\\STO_OP1_\d{4}-\d\d-\d\d_\d{6}\.unread_SAM_Data$", strFile)
        Dim objSaved As New DataSet
        objSaved.ReadXml(strFile)
        IO.File.Delete(strFile)
        Assert.Equal("OP1", objSaved.Tables("PPCInfo").Rows(0)("IDString"))
        Assert.Equal(udtLogic.dtStatusTable.Rows(0)("TimeStamp"), objSaved.Tables("PPCInfo").Rows(0)("TimeStamp"))
        ' The saved data drops the Mode column; the row scanned before a site was set keeps null
        ' SiteID and CabPos, BLANK as cabinet position is saved as an empty string, and the list
        ' is empty after saving.
        Dim dtSaved As DataTable = objSaved.Tables("PPCData")
        Assert.Equal("showAsset|moveAsset", column(dtSaved, "Type"))
        Assert.False(dtSaved.Columns.Contains("Mode"))
        Assert.True(dtSaved.Rows(0).IsNull("SiteID") And dtSaved.Rows(0).IsNull("CabPos"))
        Assert.Equal("STO", dtSaved.Rows(1)("SiteID"))
        Assert.Equal("", dtSaved.Rows(1)("CabPos"))
        Assert.True(udtLogic.isEmpty())
    End Sub

    <Fact>
    Public Sub Job13_Backup()
        ' TMP_FILE lies in this folder; starting a second mode while a row exists writes the
        ' backup, which the next start offers to load.
        IO.Directory.CreateDirectory("\Windows")
        Dim frm As frmInscann = showMain()
        frm.btnStruct.PerformClick()
        scan("A123456789")
        frm.btnStruct.PerformClick()
        Assert.True(IO.File.Exists(frmInscann.TMP_FILE))
        frm.Close()
        ' Yes is queued before showMain because the load question appears while the form starts;
        ' loading brings back the row and a single PPCInfo row.
        answerBox("Yes")
        frm = showMain()
        Assert.Equal("structAddParent", column(rows(frm), "Type"))
        Assert.Equal(1, rows(frm).DataSet.Tables("PPCInfo").Rows.Count)
        ' Exit asks whether to save the scans; No deletes the backup and closes the form.
        answerBox("No")
        frm.mnuExit.PerformClick()
        Assert.Equal("Do you want to load old scanned data?", lstMessages(0))
        Assert.StartsWith("Do you want to save the scans?", lstMessages(1))
        Assert.False(IO.File.Exists(frmInscann.TMP_FILE))
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub Job14_EditSettings()
        ' A temporary copy is edited so that the settings file the other tests read stays as it
        ' is; row 2 of the grid is the asset trigram, read back afterwards as "XYZ-".
        Dim strCopy As String = IO.Path.GetTempFileName()
        IO.File.Copy("SAM_PPC_INI.XML", strCopy, True)
        Dim frm As New frmEditIniFile(strCopy)
        frm.Show()
        CType(frm.grdEditIniFile.DataSource, DataTable).Rows(2)("value") = "XYZ"
        frm.btnSave.PerformClick()
        Assert.True(frm.savedOk())
        ' As frmInscann.mnuIniFile_Click after a saved edit, with 2D enabled.
        objSetting.readXmlFile(strCopy)
        IO.File.Delete(strCopy)
        ' The editing form replaced the synchronization context; without setting it again, the new
        ' scanner would post its reads where scan never runs them.
        useContext()
        udtLogic.createScanner()
        udtLogic.startScanner()
        udtLogic.changeScanMode()
        Assert.Equal("XYZ-", objSetting.getAssetTriGram())
        Assert.Equal("2D", udtLogic.getScanModeText())
    End Sub

    <Fact>
    Public Sub Job15_ScanMode()
        ' In 2D mode the 1D label B is not decoded and leaves no row, the PDF label gives
        ' A123456789, and after switching back C is read again, so B is missing from the column.
        startMode(AddressOf udtLogic.updateAsset)
        ' changeScanMode is expected to return True on each switch, and the menu text then offers
        ' the other mode.
        Assert.True(udtLogic.changeScanMode())
        Assert.Equal("2D", udtLogic.getScanModeText())
        Assert.Equal("Set 1D + 2D", udtLogic.getMenuModeText())
        scan("B123456789")
        scan(PDF_LABEL)
        Assert.True(udtLogic.changeScanMode())
        Assert.Equal("1D + 2D", udtLogic.getScanModeText())
        scan("C123456789")
        Assert.Equal("A123456789|C123456789", column("CalvalinSerialNo"))
    End Sub

    <Fact>
    Public Sub Job16_CharacterSize()
        ' The form is never shown, so it is disposed rather than closed; each click toggles the
        ' grid font between 8.25 and 10 points and the Mode column between 60 and 75 pixels.
        Dim frm As New frmInscann
        frm.mnuChangeCharSize.PerformClick()
        Assert.Equal(10.0F, frm.grdMain.Font.Size)
        Assert.Equal(75, frm.mainTextBoxColumnMode.Width)
        frm.mnuChangeCharSize.PerformClick()
        Assert.Equal(8.25F, frm.grdMain.Font.Size)
        Assert.Equal(60, frm.mainTextBoxColumnMode.Width)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Job17_AboutBatteryExit()
        Dim frm As frmInscann = showMain()
        answerBox("OK")
        frm.mnuAbout.PerformClick()
        Assert.Equal({"SAM Version 5.3.3, Copyright (c) 2009 Torrebex AB"}, lstMessages)
        ' The text is cleared and the timer set to 1 ms, so a percentage seen after the pumped
        ' messages can only come from a timer tick.
        frm.mnuPowerStatus.Text = String.Empty
        frm.Timer1.Interval = 1
        Application.DoEvents()
        Threading.Thread.Sleep(50)
        Application.DoEvents()
        Assert.Matches("^\d+%$", frm.mnuPowerStatus.Text)
        ' No answer is queued here, so with an empty list Exit is expected to close the form
        ' without asking.
        frm.mnuExit.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

End Class

Imports SAM_PPC.Torrebex.Karlstad.SAM

''' <summary>
''' The rules and error paths the jobs rest on, related cases grouped.
''' </summary>
Public Class RuleTests
    Inherits ScanTest

    <Fact>
    Public Sub IdKinds_CalvalinBamsSiteAndPositionLabels()
        startMode(AddressOf udtLogic.updateAsset)
        ' Accepted: A123456789 and Z9Y8X7W6V5 as Calvalin and BAMS-1234567890 as BAMS, one row
        ' each. A12345678I, A12345678O, a123456789, A12345678, 1234567890, BAMS-123456789 and
        ' BAMX-1234567890 are the seven refused; the last two labels set the site and position
        ' with no row.
        For Each strId As String In {"A123456789", "Z9Y8X7W6V5", "A12345678I", "A12345678O", "a123456789", "A12345678",
                                     "1234567890", "BAMS-1234567890", "BAMS-123456789", "BAMX-1234567890", "1Lsto", "20L12"}
            scan(strId)
        Next
        Assert.Equal("A123456789|Z9Y8X7W6V5|", column("CalvalinSerialNo"))
        Assert.Equal("||BAMS-1234567890", column("BamsID"))
        Assert.Equal(Enumerable.Repeat(LogicUnit.TEXT.NOT_CALVALIN_BAMS_ASSET, 7), lstAlerts)
        Assert.Equal("STO", udtLogic.getSiteID())
        Assert.Equal("12", udtLogic.getCabPos())
    End Sub

    <Fact>
    Public Sub LeadingSAndLengthLimit()
        startMode(AddressOf udtLogic.updateAsset)
        ' A leading S is removed from SA123456789 and SBAMS-1234567890, while S123456789 stays a
        ' Calvalin ID of its own; 36 characters give INVALID_BARCODE, and 35 pass that limit but
        ' are refused as no ID.
        scan("SA123456789")
        scan("S123456789")
        scan("SBAMS-1234567890")
        scan(New String("A"c, 36))
        scan(New String("A"c, 35))
        Assert.Equal("A123456789|S123456789|", column("CalvalinSerialNo"))
        Assert.Equal("||BAMS-1234567890", column("BamsID"))
        Assert.Equal(New List(Of LogicUnit.TEXT) From {LogicUnit.TEXT.INVALID_BARCODE, LogicUnit.TEXT.NOT_CALVALIN_BAMS_ASSET}, lstAlerts)
    End Sub

    <Fact>
    Public Sub ChildPositions_AfterParentAndAfterEditedPosition()
        ' A is the parent, B child 1 and C child 2; C is edited to 7, so the next child D gets 8.
        ' Then D's position is cleared, and the following child E gets none: "|1|7||".
        startMode(Sub() udtLogic.struct("Add to Structure"))
        scan("A123456789")
        scan("B123456789")
        scan("C123456789")
        ' As btnEdit_Click with no row after the edited one.
        Dim udtData As LogicUnit.ScanInfo
        udtData.strCalvalin = "C123456789"
        udtData.strPos = "7"
        udtLogic.setAssetData(udtData)
        udtLogic.changeRow(2)
        scan("D123456789")
        Assert.Equal("|1|7|8", column("Pos"))
        udtData.strCalvalin = "D123456789"
        udtData.strPos = Nothing
        udtLogic.setAssetData(udtData)
        udtLogic.changeRow(3)
        scan("E123456789")
        Assert.Equal("|1|7||", column("Pos"))
    End Sub

    <Fact>
    Public Sub Undo_SeparatorRefusedAndParentRestartsStructure()
        ' The separator row that startMode added may not be undone. Undoing child C brings
        ' getNumber to 0, and a second undo takes back parent B and asks for a parent again, so D
        ' becomes the new parent.
        startMode(AddressOf udtLogic.updateAsset)
        scan("A123456789")
        startMode(Sub() udtLogic.struct("Complete Struct"))
        udtLogic.undo()
        Assert.Equal(New List(Of LogicUnit.TEXT) From {LogicUnit.TEXT.UNDO_NOT_ALLOWED}, lstAlerts)
        scan("B123456789")
        scan("C123456789")
        udtLogic.undo()
        Assert.Equal(0, udtLogic.getNumber())
        udtLogic.undo()
        Assert.Equal("Enter Parent", udtLogic.getActionText())
        scan("D123456789")
        Assert.Equal("showAsset||structComplParent", column("Type"))
    End Sub

    <Fact>
    Public Sub RollbackAndOkToSave()
        ' A structure of only a parent is not ready to save; rollback removes it, leaving an empty
        ' list where no input is allowed until a mode starts. A parent with a child is ready, and
        ' rollback then keeps both rows.
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("A123456789")
        Assert.False(udtLogic.okToSave())
        udtLogic.rollback()
        Assert.True(udtLogic.isEmpty())
        Assert.False(udtLogic.inputAllowed())
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("A123456789")
        scan("BAMS-1234567890")
        Assert.True(udtLogic.okToSave())
        udtLogic.rollback()
        Assert.Equal(2, udtLogic.rowCount())
    End Sub

    <Fact>
    Public Sub AssetSettings_RefuseScans()
        ' Switching off asset IDs refuses the trigram label AST-12345 but still takes A123456789;
        ' also switching off asset control refuses B123456789, both with NOT_ALLOWED_ID.
        startMode(AddressOf udtLogic.updateAsset)
        objSetting.setEnabledAssetId("N")
        scan("AST-12345")
        scan("A123456789")
        objSetting.setEnableAssetControl("N")
        scan("B123456789")
        Assert.Equal("A123456789", column("CalvalinSerialNo"))
        Assert.Equal(New List(Of LogicUnit.TEXT) From {LogicUnit.TEXT.NOT_ALLOWED_ID, LogicUnit.TEXT.NOT_ALLOWED_ID}, lstAlerts)
    End Sub

    <Fact>
    Public Sub Setting_ReadXmlFileTrigramDash()
        ' The settings file gives AST-; a two-letter value in row 2 of level comes back as AB,
        ' with no dash added.
        Assert.Equal("AST-", objSetting.getAssetTriGram())
        Dim objIni As New DataSet
        objIni.ReadXml("SAM_PPC_INI.XML")
        objIni.Tables("level").Rows(2)("value") = "AB"
        Dim strCopy As String = IO.Path.GetTempFileName()
        objIni.WriteXml(strCopy)
        objSetting.readXmlFile(strCopy)
        IO.File.Delete(strCopy)
        Assert.Equal("AB", objSetting.getAssetTriGram())
    End Sub

    <Fact>
    Public Sub Structure_IdInAnotherStructureAsksFirst()
        ' The first structure ends with parent A and one BAMS child, and the repeat of that BAMS
        ' adds nothing. In the second, once blnAnswerYes is set, the question is answered with
        ' confirmInsert and the BAMS ID becomes child 1; two questions are recorded in all.
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("A123456789")
        scan("BAMS-1234567890")
        scan("BAMS-1234567890")
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("B123456789")
        scan("BAMS-1234567890")
        blnAnswerYes = True
        scan("BAMS-1234567890")
        Assert.Equal("structComplParent|structComplChild||structComplParent|structComplChild", column("Type"))
        Assert.Equal("|1|||1", column("Pos"))
        Assert.Equal(Enumerable.Repeat(LogicUnit.TEXT.SAME_ID_INS_YES_NO, 2), lstAlerts)
    End Sub

    <Fact>
    Public Sub EditSettings_SaveChecks()
        ' Two saves are refused: a two-letter trigram, then a blank trigram with X in row 0; each
        ' message is answered OK, savedOk is False and the copy keeps the text of the original
        ' file.
        Dim strCopy As String = IO.Path.GetTempFileName()
        IO.File.Copy("SAM_PPC_INI.XML", strCopy, True)
        Dim frm As New frmEditIniFile(strCopy)
        frm.Show()
        Dim dtLevel As DataTable = CType(frm.grdEditIniFile.DataSource, DataTable)
        dtLevel.Rows(2)("value") = "AB"
        answerBox("OK")
        frm.btnSave.PerformClick()
        dtLevel.Rows(2)("value") = ""
        dtLevel.Rows(0)("value") = "X"
        answerBox("OK")
        frm.btnSave.PerformClick()
        Assert.False(frm.savedOk())
        Assert.Equal({"The Asset Trigram value must have either 3 alphanumerics or be blank.",
                      "The Enable Asset ID value must have either Y or N."}, lstMessages)
        Assert.Equal(IO.File.ReadAllText("SAM_PPC_INI.XML"), IO.File.ReadAllText(strCopy))
        IO.File.Delete(strCopy)
        frm.Close()
    End Sub

    <Fact>
    Public Sub AssetData_FormatChecks()
        ' A short BAMS ID gives "Wrong format" and a letter as position gives the numeric message,
        ' with the dialog left open; with position 3 it returns the row's Calvalin ID and the
        ' edited fields.
        startMode(Sub() udtLogic.struct("Complete Struct"))
        scan("A123456789")
        scan("B123456789")
        Dim dlgAssetData As New frmAssetData(objSetting, udtLogic)
        dlgAssetData.setInit(udtLogic.getCellContentDataRow(1), udtLogic.getCellContent(1, 0), False)
        dlgAssetData.Show()
        dlgAssetData.txtBamsId.Text = "BAMS-12"
        answerBox("OK")
        dlgAssetData.btnOk.PerformClick()
        dlgAssetData.txtBamsId.Text = "BAMS-1234567890"
        dlgAssetData.txtPos.Text = "x"
        answerBox("OK")
        dlgAssetData.btnOk.PerformClick()
        Assert.Equal({"Wrong format", "The Postition value has to be numeric."}, lstMessages)
        Assert.NotEqual(DialogResult.OK, dlgAssetData.DialogResult)
        dlgAssetData.txtPos.Text = "3"
        dlgAssetData.btnOk.PerformClick()
        Assert.Equal("B123456789", dlgAssetData.getAssetData.strCalvalin)
        Assert.Equal("BAMS-1234567890", dlgAssetData.getAssetData.strBams)
        Assert.Equal("3", dlgAssetData.getAssetData.strPos)
    End Sub

End Class

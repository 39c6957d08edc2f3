Imports SAM_PPC.Torrebex.Karlstad.SAM
Namespace Torrebex.Karlstad.SAM
Partial Public Class frmAssetData

    ''' <summary>
    ''' objSetting must not be Nothing, because setInit and every validator read it.
    ''' </summary>
    Public Sub New(ByVal objSetting As Setting, ByVal objLogicUnit As LogicUnit)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        objTmpLogic = objLogicUnit
        objTmpSetting = objSetting
    End Sub

    Private Const ERROR_SOUND As String = "Windows\Alarm1.wav"
    Private Const NOTE As String = "Y"
    Private Const NOT_ALLOWED_LABEL As String = "Is this an "
    Private Const LABEL As String = " label?"
    Private Const NOT_ALLOWED_ID As String = "Not an allowed ID, scan again."
    Private Const NOT_ALLOWED_ERI_ID As String = "Not allowed to scan Calvalin ID."
    Private Const APP_NAME As String = "SAM"

    Private strBamsId As String
    Private strAssetId As String
    Private strOldAsset As String
    Private strManufSerialNo As String

    Private blnIsOldAsset As Boolean

    Private strCalvalinId As String
    Private strComment As String
    Private strOldComment As String
    Private strNote As String
    Private strPosition As String

    Private objTmpSetting As Setting

    Private objTmpLogic As LogicUnit

    Private enuText As LogicUnit.Value

    ''' <summary>
    ''' Every result field is reset first, so values from an earlier asset never leak into
    ''' getAssetData. If dtRow has neither a CalvalinSerialNo nor a BamsID, no text box or label is
    ''' changed.
    ''' </summary>
    Public Sub setInit(ByVal dtRow As DataRow, ByVal strMode As String, ByVal blnParent As Boolean)
        strCalvalinId = Nothing
        strBamsId = Nothing
        strAssetId = Nothing
        strOldAsset = Nothing
        strManufSerialNo = Nothing
        strComment = Nothing
        strOldComment = Nothing
        strNote = Nothing
        strPosition = Nothing

        ' Position is offered only for child rows in add-child or complete-child mode.
        If blnParent Then
            txtPos.Visible = False
            lblPos.Visible = False
        ElseIf strMode = LogicUnit.Mode.structAddChild.ToString Or strMode = LogicUnit.Mode.structComplChild.ToString Then
            txtPos.Visible = True
            lblPos.Visible = True
        Else
            txtPos.Visible = False
            lblPos.Visible = False
        End If

        If objTmpSetting.getEnabledAssetId = True Then
            txtAssetId.Visible = True
        Else
            txtAssetId.Visible = False
        End If

        ' Rows with a Calvalin serial keep BAMS editable and hide the manufacturer serial. Rows
        ' with only a BAMS ID lock BAMS and show the manufacturer serial.
        If (dtRow.Item("CalvalinSerialNo") IsNot DBNull.Value) Then
            lblTxtEri.Visible = True
            lblTxtEri.Text = CStr(dtRow.Item("CalvalinSerialNo"))
            If (dtRow.Item("BamsID") IsNot DBNull.Value) Then
                txtBamsId.Text = CStr(dtRow.Item("BamsID"))
            Else
                txtBamsId.Text = Nothing
            End If
            txtBamsId.ReadOnly = False
            txtBamsId.Focus()
            If (dtRow.Item("AssetID") IsNot DBNull.Value) Then
                txtAssetId.Text = CStr(dtRow.Item("AssetID"))
            Else
                txtAssetId.Text = Nothing
            End If
            If (dtRow.Item("OldAssetID") IsNot DBNull.Value) Then
                txtOldAssetId.Text = CStr(dtRow.Item("OldAssetID"))
            Else
                txtOldAssetId.Text = Nothing
            End If

            txtManufSerialNr.Visible = False
            txtManufSerialNr.Text = Nothing

            If (dtRow.Item("Comment") IsNot DBNull.Value) Then
                strOldComment = CStr(dtRow.Item("Comment"))
                strNote = "Y"
            Else
                strOldComment = Nothing
                strNote = Nothing
            End If

            If (dtRow.Item("Pos") IsNot DBNull.Value) Then
                txtPos.Text = CStr(dtRow.Item("Pos"))
            Else
                txtPos.Text = Nothing
            End If

        ElseIf (dtRow.Item("BamsID") IsNot DBNull.Value) Then
            lblTxtEri.Visible = False
            lblTxtEri.Text = Nothing
            txtBamsId.Text = CStr(dtRow.Item("BamsID"))
            txtBamsId.ReadOnly = True
            If (dtRow.Item("AssetID") IsNot DBNull.Value) Then
                txtAssetId.Text = CStr(dtRow.Item("AssetID"))
            Else
                txtAssetId.Text = Nothing
            End If
            If objTmpSetting.getEnabledAssetId = True Then
                txtAssetId.Focus()
            Else
                txtOldAssetId.Focus()
            End If
            If (dtRow.Item("OldAssetID") IsNot DBNull.Value) Then
                txtOldAssetId.Text = CStr(dtRow.Item("OldAssetID"))
            Else
                txtOldAssetId.Text = Nothing
            End If

            txtManufSerialNr.Visible = True
            If (dtRow.Item("ManufSerialNo") IsNot DBNull.Value) Then
                txtManufSerialNr.Text = CStr(dtRow.Item("ManufSerialNo"))
            Else
                txtManufSerialNr.Text = Nothing
            End If

            If (dtRow.Item("Comment") IsNot DBNull.Value) Then
                strOldComment = CStr(dtRow.Item("Comment"))
                strNote = "Y"
            Else
                strOldComment = Nothing
                strNote = Nothing
            End If

            If (dtRow.Item("Pos") IsNot DBNull.Value) Then
                txtPos.Text = CStr(dtRow.Item("Pos"))
            Else
                txtPos.Text = Nothing
            End If
        End If


        ' strComment starts as the stored comment, so it is returned unchanged unless the comment
        ' dialog is confirmed.
        strComment = strOldComment

    End Sub

    ''' <summary>
    ''' Unset fields come back as Nothing. The values are only validated when the dialog closed with
    ''' OK.
    ''' </summary>
    Public Function getAssetData() As LogicUnit.ScanInfo
        Dim strtData As LogicUnit.ScanInfo

        strtData.strCalvalin = strCalvalinId
        strtData.strBams = strBamsId
        strtData.strAsset = strAssetId
        strtData.strOldAsset = strOldAsset
        strtData.strManufSerialNo = strManufSerialNo
        strtData.strComment = strComment
        strtData.strNote = strNote
        strtData.strPos = strPosition

        Return strtData
    End Function

    Public Sub assetData(ByVal enuValue As LogicUnit.Value, ByVal strValue As String)

        ' With asset control off, a scan that does not match the focused field and is not a BAMS
        ' ID is rerouted to the old asset / MSN checks whenever one of those fields or the asset
        ' ID field has focus. For example, a value passed as enuAssetId while Old Asset ID has
        ' focus is checked as an old asset ID. This reads the setting through
        ' LogicUnit.objTmpSetting, not this form's objTmpSetting.
        If LogicUnit.objTmpSetting.getEnableAssetControl = False Then
            If Not (enuValue = enuText) And Not (enuValue = LogicUnit.Value.enuBamsId) Then
                If enuText = LogicUnit.Value.enuAssetId Or enuText = LogicUnit.Value.enuManufSerialNr Or enuText = LogicUnit.Value.enuOldAssetId Or enuText = LogicUnit.Value.enuOldAssetOrMSN Then
                    enuValue = LogicUnit.Value.enuOldAssetOrMSN
                End If
            End If
        End If

        ' enuText is set only by the GotFocus handlers, so the focused field decides where a scan
        ' lands. Values other than these three cases are ignored without any message.
        Select Case enuValue
            Case LogicUnit.Value.enuBamsId
                ' A scanned BAMS ID is accepted only while the BAMS field has focus and is
                ' editable. In the read-only case the scan is dropped silently.
                If (enuValue = enuText) Then
                    If txtBamsId.ReadOnly = False Then
                        txtBamsId.Text = strValue
                        strBamsId = strValue
                        ' Moving focus fires the next GotFocus, which arms enuText for the next
                        ' scan. The chain is BAMS, Asset ID if enabled, Old Asset ID, Manuf.
                        ' Serial No if visible, then OK.
                        If (objTmpSetting.getEnabledAssetId = True) Then
                            txtAssetId.Focus()
                        Else
                            txtOldAssetId.Focus()
                        End If
                    End If
                Else
                    playSound(ERROR_SOUND)
                    MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)
                End If
            Case LogicUnit.Value.enuAssetId
                If (enuValue = enuText) Then
                    txtAssetId.Text = strValue
                    strAssetId = strValue
                    txtOldAssetId.Focus()
                Else
                    playSound(ERROR_SOUND)
                    MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)
                End If
            Case LogicUnit.Value.enuOldAssetOrMSN
                If (enuText = LogicUnit.Value.enuOldAssetId) Then
                    ' A Calvalin ID is refused here. The stored old asset ID is cleared but the
                    ' text box keeps its text selected for rescanning.
                    If (isCalvalinID(strValue)) Then
                        playSound(ERROR_SOUND)
                        MessageBox.Show(NOT_ALLOWED_ERI_ID, APP_NAME)
                        txtOldAssetId.Focus()
                        txtOldAssetId.SelectAll()
                        strOldAsset = Nothing
                    ElseIf (isOldAssetID(strValue)) Then
                        txtOldAssetId.Text = strValue
                        strOldAsset = strValue
                        If (txtManufSerialNr.Visible = True) Then
                            txtManufSerialNr.Focus()
                        Else
                            btnOk.Focus()
                        End If
                    Else
                        playSound(ERROR_SOUND)
                        MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)

                    End If
                ElseIf (enuText = LogicUnit.Value.enuManufSerialNr) Then
                    If (isManufSerialNr(strValue)) Then
                        If (txtManufSerialNr.Visible = True) Then
                            txtManufSerialNr.Text = strValue
                            strManufSerialNo = strValue
                            btnOk.Focus()
                        Else
                            playSound(ERROR_SOUND)
                            MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)
                        End If
                    End If
                ElseIf (enuText = LogicUnit.Value.enuAssetId) Then
                    If (isAssetIdLength(strValue)) Then
                        ' Here a value routed as old asset / MSN arrived while Asset ID has focus.
                        ' The value is never stored. If the user answers Yes, a label is added.
                        ' The default button is No, so an accidental confirm does nothing.
                        If (isAssetIDAllowed() = True) Then
                            Dim Result As DialogResult
                            playSound(ERROR_SOUND)
                            Dim strTmpTrigram As String
                            strTmpTrigram = objTmpSetting.getAssetTriGram
                            ' A blank trigram falls back to the generic name so the question still
                            ' reads sensibly.
                            If strTmpTrigram.Trim = "" Then
                                strTmpTrigram = "Asset ID"
                            End If
                            Result = MessageBox.Show(NOT_ALLOWED_LABEL & strTmpTrigram & LABEL, APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                            If Result = DialogResult.Yes Then
                                objTmpLogic.addLabel()
                            End If
                        Else
                            playSound(ERROR_SOUND)
                            MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)
                        End If
                    Else
                        playSound(ERROR_SOUND)
                        MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)
                    End If
                Else
                    playSound(ERROR_SOUND)
                    MessageBox.Show(NOT_ALLOWED_ID, APP_NAME)
                End If
        End Select
    End Sub

    Private Function isAssetIDAllowed() As Boolean
        If Not objTmpSetting.getEnabledAssetId = True Then
            Return False
        End If

        Return True
    End Function

    Private Function isAssetIdLength(ByVal strID As String) As Boolean
        Try
            Return True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fields are validated top to bottom. The first bad field gets focus and the dialog stays
    ''' open. Empty fields are skipped and keep whatever value was already held.
    ''' </summary>
    Private Sub closeDialog()
        If lblTxtEri.Text.Length > 0 Then
            strCalvalinId = lblTxtEri.Text
        End If

        If txtBamsId.Text.Length > 0 Then
            If isBamsID(txtBamsId.Text) = False Then
                MessageBox.Show("Wrong format", APP_NAME)
                txtBamsId.Focus()
                txtBamsId.SelectAll()
                Return
            Else
                strBamsId = txtBamsId.Text
            End If
        End If

        If txtAssetId.Text.Length > 0 Then
            If isAssetID(txtAssetId.Text) = False Then
                MessageBox.Show("Wrong format", APP_NAME)
                txtAssetId.Focus()
                txtAssetId.SelectAll()
                Return
            Else
                strAssetId = txtAssetId.Text
            End If
        End If

        If txtOldAssetId.Text.Length > 0 Then
            If (isOldAssetID(txtOldAssetId.Text) = False) Then
                MessageBox.Show("Wrong format", APP_NAME)
                txtOldAssetId.Focus()
                txtOldAssetId.SelectAll()
                Return
            Else
                strOldAsset = txtOldAssetId.Text
            End If
        End If

        If txtManufSerialNr.Text.Length > 0 Then
            If isManufSerialNr(txtManufSerialNr.Text) = False Then
                MessageBox.Show("Wrong format", APP_NAME)
                txtManufSerialNr.Focus()
                txtManufSerialNr.SelectAll()
                Return
            Else
                strManufSerialNo = txtManufSerialNr.Text
            End If
        End If

        If txtPos.Text.Length > 0 Then
            ' IsNumeric also accepts signs and decimals, so "2.5" passes and is stored as text.
            If IsNumeric(txtPos.Text) Then
                strPosition = txtPos.Text
            Else
                MessageBox.Show("The Postition value has to be numeric.", APP_NAME)
                txtPos.Focus()
                txtPos.SelectAll()
                Return
            End If
        Else
            strPosition = Nothing
        End If

        DialogResult = DialogResult.OK

        Close()

    End Sub

    Private Function isCalvalinID(ByVal strID As String) As Boolean

        If strID = String.Empty Then
            Return False
        End If

        If strID.Length <> 10 Then
            Return False
        End If
        If (Not (((strID(0) >= Convert.ToChar("A")) And (strID(0) <= Convert.ToChar("Z"))))) Then
            Return False
        End If

        Dim i As Int32 = 1
        Do While (i <= 9)
            If (Not (((strID(i) >= Convert.ToChar("0")) And (strID(i) <= Convert.ToChar("9"))))) Then
                If ((strID(i) >= Convert.ToChar("A")) And (strID(i) <= Convert.ToChar("Z"))) Then
                    'A-Z
                    If (strID(i) = Convert.ToChar("I")) Or (strID(i) = Convert.ToChar("O")) Then
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
            i = i + 1
        Loop

        Return True

    End Function

    Private Function isBamsID(ByVal strID As String) As Boolean
        Try
            If (strID = "") Then
                Return False
            Else
                ' BAMS- plus ten characters makes 15, which matches txtBamsId.MaxLength.
                ' "BAMS-1234567890" passes. An exception or Nothing input returns False.
                If ((strID.Length = 15) And (strID.StartsWith("BAMS-"))) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    Private Function isAssetID(ByVal strID As String) As Boolean
        Try

            ' With asset control off, every value is accepted, including an empty one.
            If Not objTmpSetting.getEnableAssetControl = True Then
                Return True
            Else

                If (strID = "") Then
                    Return False
                Else
                    ' The trigram text itself is never compared. Only a dash at index 3 is
                    ' required, so "ABC-1" and "XYZ-1" both pass. If the trigram is empty, any
                    ' value longer than 3 characters passes.
                    If (strID.Length > 3) AndAlso ((strID.Chars(3) = Convert.ToChar("-")) Or (objTmpSetting.getAssetTriGram = "")) Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If


        Catch ex As Exception

        End Try
    End Function

    Private Function isOldAssetID(ByVal strID As String) As Boolean
        Try
            ' Old asset IDs are defined by exclusion. The value must not be a Calvalin ID or a
            ' BAMS ID, and must not pass isAssetID while asset control is on with a trigram set.
            ' An empty string passes.
            If ((isCalvalinID(strID) = False) And ((isAssetID(strID) = False) Or (objTmpSetting.getEnableAssetControl = False) Or (objTmpSetting.getAssetTriGram = "")) And (isBamsID(strID) = False)) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try
    End Function

    Private Function isManufSerialNr(ByVal strID As String) As Boolean

        Try
            ' Together the two branches accept any value that is not a BAMS ID and is not a valid
            ' asset ID under active asset control with a trigram set. Whether it is a Calvalin ID
            ' does not matter.
            If ((isCalvalinID(strID) = False) And ((isAssetID(strID) = False) Or (objTmpSetting.getEnableAssetControl = False) Or (objTmpSetting.getAssetTriGram = "")) And (isBamsID(strID) = False)) Then
                Return True
            ElseIf ((isCalvalinID(strID) = True) And ((isAssetID(strID) = False) Or (objTmpSetting.getEnableAssetControl = False) Or (objTmpSetting.getAssetTriGram = "")) And (isBamsID(strID) = False)) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try
    End Function
    Private Sub playSound(ByVal strFilepath As String)
        frmInscann.WCE_PlaySound(strFilepath, Nothing, frmInscann.Flags.SND_ASYNC Or frmInscann.Flags.SND_FILENAME)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub


    Private Sub txtOldAssetId_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOldAssetId.GotFocus
        enuText = LogicUnit.Value.enuOldAssetId
    End Sub

    Private Sub txtManufSerialNr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManufSerialNr.GotFocus
        enuText = LogicUnit.Value.enuManufSerialNr
    End Sub

    Private Sub btnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComment.Click
        Dim objCommentDialog As New frmComment
        Dim Result As DialogResult

        ' The dialog is always seeded with the stored comment, not one entered earlier in this
        ' session. On Cancel, strComment and strNote stay as they were.
        objCommentDialog.setInit(strOldComment, objTmpLogic)

        objCommentDialog.ShowDialog()

        Result = objCommentDialog.DialogResult

        If Result = DialogResult.OK Then
            strComment = objCommentDialog.getComment
            strNote = NOTE
        End If
        objCommentDialog.Dispose()

    End Sub

    Private Sub txtBamsId_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBamsId.GotFocus
        enuText = LogicUnit.Value.enuBamsId
    End Sub

    Private Sub txtAssetId_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAssetId.GotFocus
        enuText = LogicUnit.Value.enuAssetId
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        closeDialog()
    End Sub

End Class
End Namespace

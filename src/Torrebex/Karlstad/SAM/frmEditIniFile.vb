' Edits a small XML settings file through a grid. The constructor loads the file into a DataSet
' and binds its "level" table to the grid. Clicking a cell outside the first column lays a text
' box over that cell, and its uppercased text goes back into the table when the box loses focus.
' Save checks four of the first six rows, writes the whole DataSet back to the same path and
' closes the form, and savedOk tells the caller whether that write succeeded.
Namespace Torrebex.Karlstad.SAM
Partial Public Class frmEditIniFile
    Inherits System.Windows.Forms.Form
    Private objSetting As Setting
    Private objDataSet As DataSet
    Private fontGridNormal As System.Drawing.Font = Nothing
    ''' <summary>
    ''' Row and column of the cell being edited, set by a grid click and used by txtGrid_LostFocus
    ''' to put the text back; -1 until the first click.
    ''' </summary>
    Private intRowNum As Integer
    Private intColNum As Integer
    Private strIniFile As String
    Private hasSavedToFile As Boolean
    Const WRITE_INI_FILE As String = "Could not write to SAM_PPC_INI.XML"
    Const APP_NAME = "SAM"

    Sub New(ByVal strCurrIniFile As String)
        MyBase.New()
        InitializeComponent()

        fontGridNormal = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
        intRowNum = -1
        intColNum = -1
        strIniFile = strCurrIniFile
        objDataSet = New DataSet
        objSetting = New Setting
        ' ReadXml builds the tables from the file, so the "level" table must have "settings",
        ' "value" and "format" columns for the grid, Save and the click handler to work.
        objDataSet.ReadXml(strIniFile)
        grdEditIniFile.DataSource = objDataSet.Tables("level")
        grdEditIniFile.RowHeadersVisible = False
        grdEditIniFile.Font = fontGridNormal
        hasSavedToFile = False
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strSettings1 As String
        Dim strSettings2 As String
        Dim strSettings3 As String
        Dim strSettings4 As String
        Dim strSettings5 As String
        Dim strSettings6 As String
        Dim strValue1 As String
        Dim intValue2 As Integer
        Dim strValue3 As String
        Dim strValue4 As String
        Dim strValue5 As String
        Dim strValue6 As String
        Dim intFormat1 As Integer
        Dim intFormat2 As Integer
        Dim intFormat3 As Integer
        Dim intFormat4 As Integer
        Dim intFormat5 As Integer
        Dim intFormat6 As Integer
        hasSavedToFile = False
        ' Rows are read by position, so the file must hold at least six "level" rows in a fixed
        ' order, or these lookups throw.
        strSettings1 = objDataSet.Tables("level").Rows(0)("settings")
        strSettings2 = objDataSet.Tables("level").Rows(1)("settings")
        strSettings3 = objDataSet.Tables("level").Rows(2)("settings")
        strSettings4 = objDataSet.Tables("level").Rows(3)("settings")
        strSettings5 = objDataSet.Tables("level").Rows(4)("settings")
        strSettings6 = objDataSet.Tables("level").Rows(5)("settings")
        strValue1 = objDataSet.Tables("level").Rows(0)("value")
        intValue2 = objDataSet.Tables("level").Rows(1)("value")
        strValue3 = objDataSet.Tables("level").Rows(2)("value")
        strValue4 = objDataSet.Tables("level").Rows(3)("value")
        strValue5 = objDataSet.Tables("level").Rows(4)("value")
        strValue6 = objDataSet.Tables("level").Rows(5)("value")
        intFormat1 = objDataSet.Tables("level").Rows(0)("format")
        ' The limit for row 1 is fixed at 16 and the file's own format value is ignored. For
        ' example, a value of "20" converts to 20, which is more than 16, so Save is refused.
        intFormat2 = 16
        intFormat3 = objDataSet.Tables("level").Rows(2)("format")
        intFormat4 = objDataSet.Tables("level").Rows(3)("format")
        intFormat5 = objDataSet.Tables("level").Rows(4)("format")
        intFormat6 = objDataSet.Tables("level").Rows(5)("format")

        ' Row 2 must be blank or exactly as long as its format. With format 8, "ABCD1234" and ""
        ' pass but "ABC" fails.
        If Not (strValue3.Length = intFormat3 Or strValue3 = String.Empty) Then
            MessageBox.Show("The " & strSettings3 & " value must have either " & CType(intFormat3, String) & " alphanumerics or be blank.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        ' Row 0 must be Y or N and also exactly its format length, so with a format other than 1
        ' even "Y" is rejected.
        If strValue1.Length <> intFormat1 Or (strValue1 <> "Y" And strValue1 <> "N") Then
            MessageBox.Show("The " & strSettings1 & " value must have either Y or N.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        ' Row 3 is checked only for Y or N. Rows 4 and 5 are saved without any check.
        If strValue4 <> "Y" And strValue4 <> "N" Then
            MessageBox.Show("The " & strSettings4 & " value must have either Y or N.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        If intValue2 > intFormat2 Then
            MessageBox.Show("Max " & strSettings2 & " is " & CType(intFormat2, String) & " characters.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            ' The form closes whether or not the write succeeds. A failure shows a message and
            ' leaves hasSavedToFile False for savedOk.
            Try
                objDataSet.WriteXml(strIniFile)
                hasSavedToFile = True
            Catch ex As Exception
                MessageBox.Show(WRITE_INI_FILE, APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End Try
            Me.Close()
        End If
    End Sub

    Private Sub grdEditIniFile_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grdEditIniFile.Paint
        ' Redraws can move cells, so while the box is shown it is placed again over the grid's
        ' current cell.
        If txtGrid.Visible Then
            txtGrid.Left = grdEditIniFile.Left + grdEditIniFile.GetCellBounds(grdEditIniFile.CurrentCell.RowNumber, grdEditIniFile.CurrentCell.ColumnNumber).Left
            txtGrid.Top = grdEditIniFile.Top + grdEditIniFile.GetCellBounds(grdEditIniFile.CurrentCell.RowNumber, grdEditIniFile.CurrentCell.ColumnNumber).Top
            txtGrid.Width = grdEditIniFile.GetCellBounds(grdEditIniFile.CurrentCell.RowNumber, grdEditIniFile.CurrentCell.ColumnNumber).Width
            txtGrid.Focus()
        End If
    End Sub

    Private Sub grdEditIniFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdEditIniFile.Click
        Dim objHitTestInfo As System.Windows.Forms.DataGrid.HitTestInfo
        Dim ptClick As New Point
        Dim recCellBounds As Rectangle

        ' A Click event carries no coordinates, so the mouse position is turned into grid client
        ' coordinates for HitTest. A row or column of -1 means the click was outside the cells.
        ptClick = grdEditIniFile.PointToClient(System.Windows.Forms.Control.MousePosition)
        objHitTestInfo = grdEditIniFile.HitTest(ptClick.X, ptClick.Y)

        If objHitTestInfo.Column > -1 And objHitTestInfo.Row > -1 Then
            intRowNum = objHitTestInfo.Row
            intColNum = objHitTestInfo.Column
            ' Column 0 holds the setting name and is not editable.
            If intColNum <> 0 Then
                txtGrid.Text = UCase(CStr(grdEditIniFile(intRowNum, intColNum)))
                txtGrid.Visible = True
                recCellBounds = grdEditIniFile.GetCellBounds(intRowNum, intColNum)
                ' The grid's own offset is added because the box is placed in its parent's
                ' coordinates, not the grid's.
                txtGrid.Left = grdEditIniFile.Left + recCellBounds.Left
                txtGrid.Top = grdEditIniFile.Top + recCellBounds.Top
                txtGrid.Width = recCellBounds.Width
                ' The row's format value limits how many characters can be typed.
                txtGrid.MaxLength = objDataSet.Tables("level").Rows(intRowNum)("format")
                txtGrid.SelectAll()
                txtGrid.Focus()
            End If
        End If
    End Sub

    Private Sub txtGrid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGrid.LostFocus
        ' The grid row number is used directly as the table row index.
        objDataSet.Tables("level").Rows(intRowNum)(intColNum) = UCase(txtGrid.Text)
        txtGrid.Visible = False
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' True only when the most recent Save wrote the file without an exception.
    ''' </summary>
    Public Function savedOk() As Boolean
        savedOk = hasSavedToFile
    End Function
End Class
End Namespace

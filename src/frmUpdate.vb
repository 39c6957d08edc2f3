' Provides a dialog for editing the product number and R-state of one DataRow, with an optional
' comment entered through frmComment. The caller constructs it with a LogicUnit, calls setInit
' with the row and shows it modally. After checking DialogResult, the caller reads
' getNewProdNoRstate. The fields strComment and strNote carry state from setInit and
' btnComment_Click into that result.
Option Strict On
Option Explicit On

Public Class frmUpdate

    ''' <summary>
    ''' This flag is stored in strNote whenever the row already has a comment or a comment is
    ''' confirmed in frmComment.
    ''' </summary>
    Private Const NOTE As String = "Y"
    Private strComment As String
    Private strOldComment As String
    Private strNote As String
    ''' <summary>
    ''' The LogicUnit is kept only to be passed on to frmComment.setInit.
    ''' </summary>
    Private objTmpLogic As Torrebex.Karlstad.SAM.LogicUnit

    Public Sub New(ByVal objLogicUnit As Torrebex.Karlstad.SAM.LogicUnit)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        objTmpLogic = objLogicUnit
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The row must have the columns ProdNo, R-state, NewProdNo, NewR-state and Comment, otherwise
    ''' Item throws an ArgumentException.
    ''' </summary>
    Public Sub setInit(ByVal dtRow As DataRow)
        strComment = vbNullString
        If dtRow.Item("ProdNo") IsNot DBNull.Value Then
            lblTxtOldProdNo.Text = CStr(dtRow.Item("ProdNo"))
        Else
            lblTxtOldProdNo.Text = vbNullString
        End If
        If dtRow.Item("R-state") IsNot DBNull.Value Then
            lblTxtOldRstate.Text = CStr(dtRow.Item("R-state"))
        Else
            lblTxtOldRstate.Text = vbNullString
        End If
        ' A pending new value takes precedence over the old one. For example, if NewProdNo is null
        ' and ProdNo is "A1", the box shows "A1", and if both are null it is empty.
        If dtRow.Item("NewProdNo") IsNot DBNull.Value Then
            txtProdNo.Text = CStr(dtRow.Item("NewProdNo"))
            txtProdNo.SelectAll()
            txtProdNo.Focus()
        ElseIf dtRow.Item("ProdNo") IsNot DBNull.Value Then
            txtProdNo.Text = CStr(dtRow.Item("ProdNo"))
            txtProdNo.SelectAll()
            txtProdNo.Focus()
        Else
            txtProdNo.Text = vbNullString
            txtProdNo.Focus()
        End If
        If dtRow.Item("NewR-state") IsNot DBNull.Value Then
            txtRstate.Text = CStr(dtRow.Item("NewR-state"))
        ElseIf dtRow.Item("R-state") IsNot DBNull.Value Then
            txtRstate.Text = CStr(dtRow.Item("R-state"))
        Else
            txtRstate.Text = vbNullString
        End If
        ' An existing comment sets the flag, so an unchanged comment is still reported with
        ' strNote = "Y".
        If dtRow.Item("Comment") IsNot DBNull.Value Then
            strOldComment = CStr(dtRow.Item("Comment"))
            strNote = NOTE
        Else
            strOldComment = Nothing
            strNote = Nothing
        End If
        ' The comment starts as the row's comment, so if the Comment button is never used, that
        ' comment is returned unchanged.
        strComment = strOldComment
    End Sub

    ''' <summary>
    ''' A text box left empty leaves its ScanInfo field at Nothing rather than an empty string.
    ''' </summary>
    Public Function getNewProdNoRstate() As Torrebex.Karlstad.SAM.LogicUnit.ScanInfo
        Dim objScanInfo As Torrebex.Karlstad.SAM.LogicUnit.ScanInfo
        If txtProdNo.Text.Length > 0 Then
            objScanInfo.strNewProdNo = txtProdNo.Text
        End If
        If txtRstate.Text.Length > 0 Then
            objScanInfo.strNewRstate = txtRstate.Text
        End If
        objScanInfo.strNote = strNote
        objScanInfo.strComment = strComment
        Return objScanInfo
    End Function

    Private Sub frmUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtProdNo.Focus()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComment.Click
        Dim objComment As New frmComment
        ' This passes the row's original comment, not strComment, so reopening the dialog shows
        ' the original text rather than the last confirmed edit.
        objComment.setInit(strOldComment, objTmpLogic)
        objComment.ShowDialog()
        ' Only OK replaces the comment and sets the flag, so Cancel keeps the previous strComment
        ' and strNote.
        If objComment.DialogResult = Windows.Forms.DialogResult.OK Then
            strComment = objComment.getComment
            strNote = NOTE
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after its result has been read.
        objComment.Dispose()
    End Sub
End Class

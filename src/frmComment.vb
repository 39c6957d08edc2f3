' A comment-entry dialog that shares a LogicUnit with its caller. setInit must run before the form
' is shown, because the Load handler focuses the text box and its GotFocus handler calls the unit.
' While the box has focus, the unit is put in comment mode and the input panel is enabled. Each
' comment event the unit raises appends its text to the box, and losing focus restores the mode
' saved earlier. On OK, non-empty text becomes the value that getComment returns.
Option Strict Off
Option Explicit On
Partial Public Class frmComment

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

        InputPanel1.Enabled = True

	End Sub

    Private WithEvents udtLogUnit As Torrebex.Karlstad.SAM.LogicUnit
    Private strComment As String
    Private intOldMode As Torrebex.Karlstad.SAM.LogicUnit.Mode

    Public Sub setInit(ByVal strOldComment As String, ByVal udtLogicUnit As Torrebex.Karlstad.SAM.LogicUnit)
        txtComment.Text = strOldComment
        Me.udtLogUnit = udtLogicUnit
    End Sub

    Public Sub setInit(ByVal dtRow As DataRow, ByVal udtLogicUnit As Torrebex.Karlstad.SAM.LogicUnit)
        ' A null Comment leaves the box with its existing text. The row must contain a Comment
        ' column, or the lookup throws.
        If dtRow("Comment") Is DBNull.Value = False Then
            Me.txtComment.Text = CType(dtRow("Comment"), String)
        End If
        Me.udtLogUnit = udtLogicUnit
    End Sub

    Public Function getComment() As String
        Return strComment
    End Function

    Private Sub frmComment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtComment.Focus()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = DialogResult.OK
        ' Empty text leaves strComment unchanged, Nothing on first use, so a caller can tell that
        ' no comment was entered even though the result is OK.
        If Me.txtComment.Text.Length > 0 Then
            strComment = Me.txtComment.Text
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtComment_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.GotFocus
        ' The mode is saved from getOldIntMode, not from the current mode, and LostFocus restores
        ' exactly that value.
        intOldMode = Me.udtLogUnit.getOldIntMode
        udtLogUnit.setMode(Torrebex.Karlstad.SAM.LogicUnit.Mode.comment)
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtComment_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.LostFocus
        udtLogUnit.setMode(intOldMode)
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Text from the unit is always added at the end of the box, regardless of where the cursor is.
    ''' </summary>
    Private Sub udtLogUnit_comment(ByVal strValue As String) Handles udtLogUnit.comment
        Me.txtComment.Text = Me.txtComment.Text & strValue
    End Sub
End Class

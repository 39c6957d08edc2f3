''' <summary>
''' Shows a modal menu where each action button records its own caption and closes the dialog with
''' OK, so the caller runs ShowDialog and then reads getMenuClickName to learn the choice. The Close
''' button clears the choice and closes without setting OK. The Next button opens a second menu, and
''' if that menu ends with OK, its choice is passed up as if it came from this menu.
''' </summary>
Public Class frmMenu1
    Private arrListButton(10) As Button
    Private strMenuClickName As String
    ''' <summary>
    ''' One second-menu instance is created with this form and reused on every Next click, which
    ''' works because a form shown with ShowDialog is hidden, not disposed, when closed.
    ''' </summary>
    Private frmMenu As New frmMenu2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Funktioner"
    ''' <summary>
    ''' Returns Nothing if no button was ever clicked, String.Empty after Close, otherwise the
    ''' caption of the chosen button.
    ''' </summary>
    Public Function getMenuClickName() As String
        Return strMenuClickName
    End Function
#End Region

    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        arrListButton(0) = Me.btnCompleteStruct
        arrListButton(1) = Me.btnAddStruct
        arrListButton(2) = Me.btnRemoveChild
        arrListButton(3) = Me.btnUpdateProdNoRstate
        arrListButton(4) = Me.btnShowAsset
        arrListButton(5) = Me.btnMoveAsset
        arrListButton(6) = Me.btnEriAsset
        arrListButton(7) = Me.btnExternalAsset
        arrListButton(8) = Me.btnClose
    End Sub

    Private Sub btnStructComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompleteStruct.Click
        ' The caption text itself is the value handed back, so renaming a button changes what the
        ' caller receives.
        strMenuClickName = btnCompleteStruct.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' DialogResult is left unset here, so WinForms reports Cancel for this modal close.
        strMenuClickName = String.Empty
        Me.Close()
    End Sub

    Private Sub btnStructAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddStruct.Click
        strMenuClickName = btnAddStruct.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnStructRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveChild.Click
        strMenuClickName = btnRemoveChild.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnChangeProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateProdNoRstate.Click
        strMenuClickName = btnUpdateProdNoRstate.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnUpdateAsset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAsset.Click
        strMenuClickName = btnShowAsset.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnMoveAsset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveAsset.Click
        strMenuClickName = btnMoveAsset.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnEriAsset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEriAsset.Click
        strMenuClickName = btnEriAsset.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnExternalAsset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExternalAsset.Click
        strMenuClickName = btnExternalAsset.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Me.frmMenu.ShowDialog()
        ' If the second menu is cancelled, this menu stays open and keeps its earlier choice.
        If Me.frmMenu.DialogResult = Windows.Forms.DialogResult.OK Then
            strMenuClickName = Me.frmMenu.getMenuClickName()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class

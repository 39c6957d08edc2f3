' A menu dialog that reports which action the user picked. Each action button stores its own
' caption in strMenuClickName, sets DialogResult to OK and closes the form, and the caller then
' reads getMenuClickName. Back returns Cancel and Close returns OK, both with an empty name, so a
' caller must check the name as well as the result to tell Close from an action.
Partial Public Class frmMenu2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The bound of 7 gives eight slots, but Load fills only indices 0 to 6, so index 7 stays
    ''' Nothing and btnInventory is not in the array.
    ''' </summary>
    Private arrListButton(7) As Button
    ''' <summary>
    ''' This stays Nothing until a button handler assigns it.
    ''' </summary>
    Private strMenuClickName As String

    ''' <summary>
    ''' Read this after the dialog closes. It holds the button's Text, so editing a caption changes
    ''' the value the caller compares against.
    ''' </summary>
    Public Function getMenuClickName() As String
        Return strMenuClickName
    End Function

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        strMenuClickName = String.Empty
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        strMenuClickName = String.Empty
        ' Close differs from Back only in returning OK rather than Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmMenu2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        arrListButton(0) = btnTransferAsset
        arrListButton(1) = btnLendAsset
        arrListButton(2) = btnRepair
        arrListButton(3) = btnCalibrate
        arrListButton(4) = btnOffSite
        arrListButton(5) = btnBack
        arrListButton(6) = btnClose
    End Sub

    Private Sub btnRepair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRepair.Click
        strMenuClickName = btnRepair.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibrate.Click
        strMenuClickName = btnCalibrate.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handles btnOffSite and returns that button's caption.
    ''' </summary>
    Private Sub btnOutOfOffice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffSite.Click
        strMenuClickName = btnOffSite.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub btnTransferAsset_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransferAsset.Click
        strMenuClickName = btnTransferAsset.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnLendAsset_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLendAsset.Click
        strMenuClickName = btnLendAsset.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' btnInventory closes the dialog like the other action buttons even though Load does not add
    ''' it to arrListButton.
    ''' </summary>
    Private Sub btnInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInventory.Click
        strMenuClickName = btnInventory.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class

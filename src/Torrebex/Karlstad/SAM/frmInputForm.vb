' Shows a caption and an editable value, and reports the result through events. On OK it raises
' buttonOkEvent with the entered text, the caption and whether radValue is checked, then closes.
' Cancel closes the form without raising any event.
Option Strict On
Option Explicit On

Namespace Torrebex.Karlstad.SAM
Public Class frmInputForm

    Public Sub New(ByVal strName As String, ByVal strNumber As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The caption comes back as the strName argument of buttonOkEvent, so a handler can tell
        ' which value was edited.
        lblName.Text = strName
        txtInput.Text = strNumber
        ' Pre-selecting the default value means typing replaces it rather than appending to it.
        txtInput.SelectAll()
        strId = strNumber

        'Add any initialization after the InitializeComponent() call

        If strName = "Set ID String" Then
            radValue.Visible = False
            radCurrentInDb.Visible = False
        Else
            radValue.Visible = True
            radCurrentInDb.Visible = True
        End If
    End Sub

    Private strId As String

    Event buttonOkEvent(ByVal strValue As String, ByVal strName As String, ByVal blnValue As Boolean)
    Event buttonCancelEvent(ByVal strValue As String, ByVal strName As String)

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim blnValue As Boolean
        ' The Boolean is True only when radValue is checked, so radCurrentInDb being checked gives
        ' False.
        If radValue.Checked Then
            blnValue = True
        Else
            blnValue = False
        End If
        ' The event is raised before Close, while the form and its controls are still open.
        RaiseEvent buttonOkEvent(txtInput.Text, lblName.Text, blnValue)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub InputForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtInput.Focus()
    End Sub
End Class
End Namespace

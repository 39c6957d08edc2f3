' A dialog that shows a name with an editable prefilled number, and on OK records which of three
' radio choices was picked: the typed text, a blank marker or a keep-the-database-value marker.
' Callers read getCabPos and getState after the dialog closes. Cancel leaves both results at their
' defaults.
Option Strict Off
Option Explicit On

Namespace Torrebex.Karlstad.SAM
Partial Public Class frmCabPos

	Public Sub New(ByVal strName As String, ByVal strNumber As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		Me.lblName.Text = strName
		Me.txtInput.Text = strNumber
		' Selecting the prefilled number means the first keystroke replaces it rather than
		' appending to it.
		Me.txtInput.SelectAll()
        Me.strId = strNumber
	End Sub

	Private strCabPos As String
	Private strId As String
	Public Enum state
		value
		blank
		currentInDb
	End Enum
	''' <summary>
	''' Defaults to state.value (the zero member), so getState reports value even after Cancel,
	''' while getCabPos returns Nothing.
	''' </summary>
	Private enumValue As state

    Public Function getCabPos() As String
        Return strCabPos
    End Function

    Public Function getState() As state
        Return enumValue
    End Function

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = DialogResult.OK

        ' If no radio button is checked, neither result changes, although DialogResult is already
        ' OK.
        If Me.radValue.Checked = True Then
            strCabPos = Me.txtInput.Text
            enumValue = frmCabPos.state.value
        ElseIf Me.radBlank.Checked = True Then
            ' The bracketed texts are display strings only; callers should branch on the state
            ' returned by getState, not on this text.
            strCabPos = "[Blank]"
            enumValue = frmCabPos.state.blank
        ElseIf Me.radCurrentInDb.Checked = True Then
            strCabPos = "[Current in DB]"
            enumValue = frmCabPos.state.currentInDb
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmCabPos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtInput.Focus()
    End Sub
End Class
End Namespace

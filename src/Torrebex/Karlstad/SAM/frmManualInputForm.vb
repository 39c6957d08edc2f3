' Dialog for typing text by hand. OK raises manualInputEvent only when the text is non-empty and
' then closes, and Cancel closes without raising it.
Namespace Torrebex.Karlstad.SAM
Public Class frmManualInputForm

#Region "Event definitions"

	Public Event manualInputEvent(ByVal strInputText As String)

#End Region

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
		Me.Close()
	End Sub

	Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
		If txtManualInput.Text.Length > 0 Then
			RaiseEvent manualInputEvent(txtManualInput.Text)
		End If
		Me.Close()
	End Sub

	Private Sub ManualInputForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Typing can start at once.
		txtManualInput.Focus()
	End Sub


End Class
End Namespace

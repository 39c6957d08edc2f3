' Stand-in for the handheld's soft keyboard (Microsoft.WindowsCE.Forms.InputPanel). A desktop has a
' real keyboard, so Enabled only records whether the panel would be shown.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Public Enabled As Boolean
    End Class

End Namespace

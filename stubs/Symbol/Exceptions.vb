' Stand-in for the exceptions of the handheld's barcode-scanner library (Symbol.Exceptions).
Namespace Symbol.Exceptions

    Public Class InvalidRequestException
        Inherits Exception
        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class OperationFailureException
        Inherits Exception
        Public Result As Integer
    End Class

    Public Class UnimplementedFunctionException
        Inherits Exception
    End Class

    Public Class InvalidIndexerException
        Inherits Exception
    End Class

End Namespace

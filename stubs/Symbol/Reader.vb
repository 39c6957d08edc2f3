' Stand-in for the handheld's barcode-scanner library (Symbol.Barcode), with only the members
' that SAM PPC calls. The trigger is standard input: each line is one label under the scanner.
' A line completes a pending read (enabled, Read submitted, not flushed); ReadNotify is raised on
' the thread that created the Reader. A line with no read pending waits for the next read.
Imports System.Collections.Generic
Imports System.Threading

Namespace Symbol.Barcode

    Public Enum ReaderDataTypes
        Text
    End Enum

    Public Enum DecoderTypes
        CODE39
        CODE128
        PDF417
    End Enum

    Public Enum Results
        SUCCESS = 0
        E_SYM_TRIM_FAILURE = 1
        E_FEATURE_DISABLED = 2
    End Enum

    Public Class ReaderData
        Public Text As String
        Public Result As Results

        ''' <summary>
        ''' Both arguments are ignored here and Text starts as Nothing; the library's ReaderData
        ''' uses them to set up a buffer of that type and size for the decoded label.
        ''' </summary>
        Public Sub New(ByVal enuType As ReaderDataTypes, ByVal intBufferSize As Integer)
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

    Public Class Reader
        ' Lines read from standard input that no read has taken yet, shared by all readers.
        Private Shared queLines As New Queue(Of String)
        Private Shared lstReaders As New List(Of Reader)
        Private Shared thrInput As Thread

        Public ReadOnly Actions As ReaderActions
        Public ReadOnly Decoders As New ReaderDecoders
        Public ReadOnly Parameters As New ReaderParameters
        Friend blnEnabled As Boolean
        Friend objPending As ReaderData
        Private objLastData As ReaderData
        Private objContext As SynchronizationContext
        Public Event ReadNotify As EventHandler

        Public Sub New()
            Actions = New ReaderActions(Me)
            objContext = SynchronizationContext.Current
            If objContext Is Nothing Then objContext = New SynchronizationContext
            SyncLock queLines
                lstReaders.Add(Me)
                If thrInput Is Nothing Then
                    thrInput = New Thread(AddressOf readInput)
                    thrInput.IsBackground = True
                    thrInput.Start()
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Returns the same object on every call, and Nothing before the first completed read; the
        ''' library's GetNextReaderData instead takes the next entry from the reader's queue of
        ''' completed reads.
        ''' </summary>
        Public Function GetNextReaderData() As ReaderData
            Return objLastData
        End Function

        Public Sub Dispose()
            SyncLock queLines
                lstReaders.Remove(Me)
            End SyncLock
        End Sub

        Private Shared Sub readInput()
            Dim strLine As String = Console.In.ReadLine()
            Do While strLine IsNot Nothing
                SyncLock queLines
                    queLines.Enqueue(strLine)
                    For Each objReader As Reader In lstReaders
                        objReader.postDeliver()
                    Next
                End SyncLock
                strLine = Console.In.ReadLine()
            Loop
        End Sub

        Friend Sub postDeliver()
            objContext.Post(AddressOf deliver, Nothing)
        End Sub

        ' Runs on the creating thread: hands the next decodable line to the pending read.
        Private Sub deliver(ByVal objState As Object)
            Do While blnEnabled And objPending IsNot Nothing
                Dim strLine As String
                SyncLock queLines
                    If queLines.Count = 0 Then Exit Sub
                    strLine = queLines.Dequeue()
                End SyncLock
                Dim blnDecoded As Boolean
                If strLine.StartsWith("[") Then
                    blnDecoded = Decoders.isEnabled(DecoderTypes.PDF417)
                Else
                    blnDecoded = Decoders.isEnabled(DecoderTypes.CODE128) Or Decoders.isEnabled(DecoderTypes.CODE39)
                End If
                If blnDecoded Then
                    objLastData = objPending
                    objPending = Nothing
                    objLastData.Text = strLine
                    objLastData.Result = Results.SUCCESS
                    RaiseEvent ReadNotify(Me, EventArgs.Empty)
                    Exit Sub
                End If
                Console.Error.WriteLine("Scanner: label not decoded, its decoders are disabled: " & strLine)
            Loop
        End Sub
    End Class

    Public Class ReaderActions
        Private objReader As Reader

        Friend Sub New(ByVal objOwner As Reader)
            objReader = objOwner
        End Sub

        Public Sub Enable()
            objReader.blnEnabled = True
        End Sub

        Public Sub Disable()
            Flush()
            objReader.blnEnabled = False
        End Sub

        Public Sub Read(ByVal objData As ReaderData)
            If Not objReader.blnEnabled Then
                Throw New Symbol.Exceptions.InvalidRequestException("Read on a disabled reader")
            End If
            objReader.objPending = objData
            objReader.postDeliver()
        End Sub

        Public Sub Flush()
            objReader.objPending = Nothing
        End Sub
    End Class

    Public Class ReaderDecoders
        Private lstEnabled As New List(Of DecoderTypes)

        Public Sub DisableAll()
            lstEnabled.Clear()
        End Sub

        Public Sub SetEnabled(ByVal enuType As DecoderTypes, ByVal blnEnabled As Boolean)
            lstEnabled.Remove(enuType)
            If blnEnabled Then lstEnabled.Add(enuType)
        End Sub

        Friend Function isEnabled(ByVal enuType As DecoderTypes) As Boolean
            Return lstEnabled.Contains(enuType)
        End Function
    End Class

    Public Class ReaderParameters
        Public ReadOnly Feedback As New ReaderFeedback
    End Class

    Public Class ReaderFeedback
        Public ReadOnly Success As New FeedbackSettings
    End Class

    Public Class FeedbackSettings
        Public BeepTime As Integer
    End Class

End Namespace

' Drives a Symbol barcode reader and turns each scan into field strings. enable builds the reader
' and text buffer on first use, picks decoders from the Setting flags and queues one read. Each
' ReadNotify callback parses the text into shared fields, queues the next read and raises
' scanEvent, after which callers pull the fields with getScannedData. disable flushes reads,
' changeScanMode stops, swaps decoders and restarts, and Dispose tears the reader down.
Imports Symbol
Imports Symbol.Barcode
Imports Symbol.Exceptions

Namespace Torrebex.Karlstad.SAM
	Public Class Scanner

		''' <summary>
		''' Stored in intScanMode; enu1D is set only by initScanner when 2D scanning is off in the
		''' settings, and changeScanMode never returns to it.
		''' </summary>
		Public Enum ScanMode
			enu1D2D = 0
			enu2D = 1
			enu1D = 2
		End Enum
		''' <summary>
		''' scanRowEvent fires as soon as a read succeeds, before parsing; scanEvent fires after the
		''' fields are updated and the next read is queued; scanModeEvent fires after a successful
		''' changeScanMode.
		''' </summary>
		Public Event scanModeEvent()
		Public Event scanEvent()
		Public Event scanRowEvent()

		Private Const BUFFER_SIZE As Integer = 1024

		Private objLogic As LogicUnit
		Private objSetting As Setting
		Private intScanMode As Integer
		Private strID As String
		Private strProdNr As String
		Private strRState As String
		Private strDesign As String
		Private strWeek As String
		Private strNewWeek As String
		Private strManuf As String
		Private strDate As String
		Private strBarcodeString As String
		''' <summary>
		''' getSubstring matches each prefix only directly after a 0x1D separator, so a short prefix
		''' such as S cannot match inside another field's identifier.
		''' </summary>
		Private Const PROD_NR_PREFIX As String = "1P"
        Private Const DESIGN_PREFIX As String = "22P"
        Private Const WEEK_PREFIX As String = "6D"
        Private Const RSTATE_PREFIX As String = "21P"
        Private Const MANUF_PREFIX As String = "1V"
        Private Const NEWWEEK_PREFIX As String = "11D"
		Private Const DATE_PREFIX As String = "12D"
		Private Const ID_PREFIX As String = "S"
		Private Const PDF_START As String = "["

		Private symReader As Symbol.Barcode.Reader
		Private symReaderData As Symbol.Barcode.ReaderData
		Private readNotifyHandler As EventHandler

		Public Sub New(ByVal objLogicUnit As LogicUnit, ByVal objTmpSetting As Setting)
			objLogic = objLogicUnit
			objSetting = objTmpSetting
			intScanMode = ScanMode.enu1D2D
			symReader = Nothing
			symReaderData = Nothing
			readNotifyHandler = Nothing
		End Sub
		Public Sub Dispose()
			termScanner()
		End Sub
		''' <summary>
		''' The date comes from 12D first, then 6D, then 11D. Unset fields are Nothing, which VB
		''' compares equal to String.Empty, so after a plain barcode strDate ends up Nothing. Site
		''' and cabinet position carry a placeholder, and the caller fills the rest.
		''' </summary>
		Public Function getScannedData() As LogicUnit.ScanInfo
			With getScannedData
				.strId = strID
				.strDesignation = strDesign
				.strProdNo = strProdNr
				.strRstate = strRState
				If strDate <> String.Empty Then
					.strDate = strDate
				ElseIf strWeek <> String.Empty Then
					.strDate = strWeek
				ElseIf strNewWeek <> String.Empty Then
					.strDate = strNewWeek
				Else
					.strDate = Nothing
				End If
				.strScannedString = strBarcodeString
				.strCalvalin = Nothing
				.strBams = Nothing
				.strAsset = Nothing
				.strOldAsset = Nothing
				.strManufSerialNo = Nothing
				.strSiteId = "[Current in DB]"
				.strCabPos = "[Current in DB]"
				.strNewProdNo = Nothing
				.strNewRstate = Nothing
				.strNote = Nothing
				.strComment = Nothing
				.strType = Nothing
			End With
		End Function

		Public Function getScanMode() As Integer
			getScanMode = intScanMode
		End Function

		Public Function disable() As Boolean
			disable = stopScanner()
		End Function

		''' <summary>
		''' initScanner returns False when the reader already exists, and that result is ignored
		''' here, so re-enabling after disable reuses the reader and only re-queues a read.
		''' </summary>
		Public Function enable() As Boolean
			initScanner()
			If Not startScanner() Then
				Return False
			Else
				Return True
			End If
		End Function

		''' <summary>
		''' Toggles between PDF417 only and PDF417 plus Code 39 and Code 128, and from enu1D it goes
		''' to the combined set. If stopping fails, including when no reader exists, nothing is
		''' changed.
		''' </summary>
		Public Function changeScanMode() As Boolean
			If Not stopScanner() Then
				Return False
			Else
				If intScanMode = ScanMode.enu1D2D Then
					symReader.Decoders.DisableAll()
					symReader.Decoders.SetEnabled(DecoderTypes.PDF417, True)
					intScanMode = ScanMode.enu2D
				Else
					symReader.Decoders.DisableAll()
					symReader.Decoders.SetEnabled(DecoderTypes.PDF417, True)
					symReader.Decoders.SetEnabled(DecoderTypes.CODE39, True)
					symReader.Decoders.SetEnabled(DecoderTypes.CODE128, True)
					intScanMode = ScanMode.enu1D2D
				End If

				If Not startScanner() Then
					Return False
				Else
					RaiseEvent scanModeEvent()
					Return True
				End If
			End If
		End Function

		''' <summary>
		''' On a library exception it shows the message, tears down whatever was created and returns
		''' False.
		''' </summary>
		Private Function initScanner() As Boolean
			If Not (symReader Is Nothing) Then
				' the scanner is already initialized
				Return False
			End If

			Try
				symReader = New Reader

				If symReader Is Nothing Then
					Return False
				End If

				symReaderData = New ReaderData(ReaderDataTypes.Text, BUFFER_SIZE)

				If symReaderData Is Nothing Then
					Return False
				End If

				symReader.Actions.Enable()
				' The setting 2D Y with button state A gives all three decoders (enu1D2D), Y with
				' any other state gives PDF417 only (enu2D), and anything but Y gives the 1D pair
				' (enu1D). The comparisons are case-sensitive.
				If objSetting.getEnable2DScanner = "Y" Then
					symReader.Decoders.DisableAll()
					If objSetting.getEnable2DButtonState = "A" Then
						symReader.Decoders.SetEnabled(DecoderTypes.PDF417, True)
						symReader.Decoders.SetEnabled(DecoderTypes.CODE39, True)
						symReader.Decoders.SetEnabled(DecoderTypes.CODE128, True)
						intScanMode = ScanMode.enu1D2D
					Else
						symReader.Decoders.SetEnabled(DecoderTypes.PDF417, True)
						intScanMode = ScanMode.enu2D
					End If
				Else
					symReader.Decoders.DisableAll()
					symReader.Decoders.SetEnabled(DecoderTypes.CODE128, True)
					symReader.Decoders.SetEnabled(DecoderTypes.CODE39, True)
					intScanMode = ScanMode.enu1D
				End If

				initReadParams()


				' Create an object of EventHandler
				readNotifyHandler = New EventHandler(AddressOf scannerReadNotify)
			Catch ex As Symbol.Exceptions.InvalidRequestException
				MessageBox.Show("InitScanner\r\nInvalid Operation\n" & ex.Message)
				termScanner()
				Return False
			Catch ex As OperationFailureException
				MessageBox.Show("InitScanner\r\nOperation Failure" & ex.Message)
				termScanner()
				Return False
			Catch ex As UnimplementedFunctionException
				MessageBox.Show("InitScanner\r\nUnimplemented Function" & ex.Message)
				termScanner()
				Return False
			End Try
			Return True
		End Function

		Private Sub initReadParams()
			' A zero beep time silences the reader's own success beep.
			symReader.Parameters.Feedback.Success.BeepTime = 0
		End Sub

		''' <summary>
		''' Each Read queues a single request, so scannerReadNotify calls this again after every
		''' good scan to keep listening. InvalidRequestException returns False without a message.
		''' </summary>
		Private Function startScanner() As Boolean
			If Not (symReader Is Nothing And symReaderData Is Nothing) Then
				Try
					'Install the data event handler, once: the handler of the last read is removed first.
					RemoveHandler symReader.ReadNotify, readNotifyHandler
					AddHandler symReader.ReadNotify, readNotifyHandler
					symReader.Actions.Read(symReaderData)

				Catch ex1 As UnimplementedFunctionException
					MessageBox.Show("startScannerUnimplemented Function\n" & ex1.Message)
					Return False
				Catch ex1 As InvalidIndexerException
					MessageBox.Show("startScannerInvalid Indexer\r\n" & ex1.Message)
					Return False
				Catch ex1 As OperationFailureException
					MessageBox.Show("startScannerOperation Failure\r\nResult = 0x" & ex1.Result.ToString("X8") & "\n" & ex1.Message)
					Return False
				Catch ex1 As InvalidRequestException
					Return False
				End Try
			Else
				' No reader: initScanner failed to create it.
				Return False
			End If
			Return True
		End Function

		''' <summary>
		''' Fails when no reader exists or when detaching or flushing throws; the reader object
		''' stays alive for a later startScanner.
		''' </summary>
		Private Function stopScanner() As Boolean
			If (symReader Is Nothing) Then
				Return False
			End If
			Try
				'Cancel all the read requests and uninstall the data event handler.
				RemoveHandler symReader.ReadNotify, readNotifyHandler
				symReader.Actions.Flush()

			Catch ex1 As UnimplementedFunctionException
				MessageBox.Show("stopScanner Unimplemented Function\r\n" & ex1.Message)
				Return False

			Catch ex2 As InvalidRequestException
				MessageBox.Show("stopScanner Invalid Request\r\n" & ex2.Message)
				Return False
			Catch ex1 As OperationFailureException
				MessageBox.Show("stopScannerOperation Failure\r\nResult = 0x" & ex1.Result.ToString("X8") & "\n" & ex1.Message)
				Return False
			End Try
			Return True
		End Function
		''' <summary>
		''' The Finally block disposes the data buffer even if reader teardown throws. After a clean
		''' teardown both fields are Nothing, so a later enable builds a fresh reader.
		''' </summary>
		Private Sub termScanner()
			If Not (symReader Is Nothing) Then
				stopScanner()
				Try
					symReader.Actions.Disable()
					symReader.Dispose()
					symReader = Nothing
				Catch ex As InvalidRequestException
					MessageBox.Show("TermScanner: Invalid Operation\r\n" & ex.Message)
				Catch ex As OperationFailureException
					MessageBox.Show("TermScanner: Operation Failure\r\n" & ex.Message)
				Catch ex As UnimplementedFunctionException
					MessageBox.Show("TermScanner: Unimplemented Function\r\n" & ex.Message)
				Finally
					If Not (symReaderData Is Nothing) Then
						symReaderData.Dispose()
						symReaderData = Nothing
					End If
				End Try
			End If
		End Sub

		''' <summary>
		''' Returns the text between the first 0x1D plus prefix and the next 0x1D. For example, with
		''' "[x" GS "1PABC" GS, 1P is found at 2, start = 2+2+1 = 5, the next GS is at 8, and length
		''' 3 gives ABC. A missing prefix gives String.Empty. A field with no closing GS makes the
		''' length negative, so Substring throws and String.Empty is returned.
		''' </summary>
		Private Function getSubstring(ByVal strData As String, ByVal strPrefix As String) As String
			Dim intStartPos As Integer
			Dim intLength As Integer
			Try
				If strData.IndexOf(Chr(&H1D) & strPrefix) <> -1 Then
					intStartPos = strData.IndexOf(Chr(&H1D) & strPrefix) + strPrefix.Length + 1
					intLength = strData.IndexOf(Chr(&H1D), intStartPos) - intStartPos
					Return strData.Substring(intStartPos, intLength)
				Else
					Return String.Empty
				End If
			Catch ex As ArgumentNullException
				Return String.Empty
			Catch ex As ArgumentOutOfRangeException
				Return String.Empty
			End Try
		End Function
		Private Sub scannerReadNotify(ByVal objSender As [Object], ByVal objEventArgs As EventArgs)
			Dim strReadError As String
			' GetNextReaderData returns the buffer of the read request that just completed.
			Dim readData As ReaderData = symReader.GetNextReaderData()
			Dim strBarcode As String
			strBarcode = readData.Text

			' -------------------------------------------------------
			' Check if a scanning is ok (extern event)
            ' -------------------------------------------------------

            If ((readData.Result = Results.SUCCESS) Or (readData.Result = Results.E_SYM_TRIM_FAILURE)) Then

                ' Trim failures are accepted like successes. Listeners of scanRowEvent still see
                ' the previous scan's fields.
                RaiseEvent scanRowEvent()
                ' Text starting with [ is parsed as a structured record. The literal *1D and *1E
                ' escapes become control characters, and 0x1E is folded into 0x1D so getSubstring
                ' needs only one separator.
                If strBarcode.StartsWith("[") Then
                    strBarcode = strBarcode.Replace("*1D", Chr(&H1D))
                    strBarcode = strBarcode.Replace("*1E", Chr(&H1E))
                    strBarcode = strBarcode.Replace(Chr(&H1E), Chr(&H1D))
                    strProdNr = getSubstring(strBarcode, PROD_NR_PREFIX)
                    strID = getSubstring(strBarcode, ID_PREFIX)
                    strRState = getSubstring(strBarcode, RSTATE_PREFIX)
                    strDesign = getSubstring(strBarcode, DESIGN_PREFIX)
                    strWeek = getSubstring(strBarcode, WEEK_PREFIX)
                    strManuf = getSubstring(strBarcode, MANUF_PREFIX)
                    strDate = getSubstring(strBarcode, DATE_PREFIX)
                    strNewWeek = getSubstring(strBarcode, NEWWEEK_PREFIX)
                    strBarcodeString = strBarcode
                Else
                    ' Any other barcode is taken whole as the ID, and all other fields are cleared
                    ' so nothing from an earlier structured scan reaches getScannedData.
                    strID = strBarcode
                    strProdNr = Nothing
                    strRState = Nothing
                    strDesign = Nothing
                    strWeek = Nothing
                    strManuf = Nothing
                    strDate = Nothing
                    strNewWeek = Nothing
                    strBarcodeString = strBarcode
                End If
                ' The read is re-queued before scanEvent so the reader is listening again while
                ' listeners handle the result.
                startScanner()
                RaiseEvent scanEvent()
            Else
                ' E_FEATURE_DISABLED is ignored. Other failures show the code as 8 hex digits, and
                ' no new read is queued.
                If readData.Result <> Results.E_FEATURE_DISABLED Then
                    strReadError = "Read Failed\r\nResult = " & CInt(readData.Result).ToString("X8")
                    MessageBox.Show(strReadError, "ReadNotify")
                End If
            End If
		End Sub
	End Class
End Namespace

Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports SAM_PPC.Torrebex.Karlstad.SAM

' The scanner reads one standard input, so the tests take turns.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: standard input is the scanner's trigger as in the program, this test's
''' thread stands for the form's thread, and dialogs and message boxes are answered when shown.
''' A LogicUnit is made as frmInscann's constructor and OnLoad make it.
''' </summary>
Public MustInherit Class ScanTest
    Implements IDisposable

    Private Shared objFeed As New ScanFeed
    Private objContext As New FormThreadContext
    Private objOldContext As SynchronizationContext = SynchronizationContext.Current
    Private blnIniCopied As Boolean
    Protected objSetting As New Setting
    Protected WithEvents udtLogic As LogicUnit
    Protected lstAlerts As New List(Of LogicUnit.TEXT)
    Protected lstMessages As New List(Of String)
    Protected blnAnswerYes As Boolean
    Protected intSounds As Integer

    Shared Sub New()
        Console.SetIn(objFeed)
    End Sub

    Protected Sub New()
        useContext()
        objSetting.readXmlFile("SAM_PPC_INI.XML")
        udtLogic = New LogicUnit(objSetting)
        udtLogic.createScanner()
    End Sub

    ' Forms made on this thread put Mono's own context in place; scanners made after this call
    ' post their reads to this test's thread again.
    Protected Sub useContext()
        SynchronizationContext.SetSynchronizationContext(objContext)
    End Sub

    ''' <summary>
    ''' One line on standard input under the trigger; then this thread runs what the scanner
    ''' posted, as the form's message loop does.
    ''' </summary>
    Protected Sub scan(ByVal strLine As String)
        objFeed.add(strLine)
        objFeed.waitTaken()
        objContext.run()
    End Sub

    ''' <summary>
    ''' The main form started as the program starts it, with the settings file in the device
    ''' folder \Application (MONO_IOMAP=all).
    ''' </summary>
    Protected Function showMain() As frmInscann
        If Not IO.File.Exists(frmInscann.INI_FILE_SYMBOL) Then
            IO.Directory.CreateDirectory("\Application")
            IO.File.Copy("SAM_PPC_INI.XML", frmInscann.INI_FILE_SYMBOL)
            blnIniCopied = True
        End If
        Dim frm As New frmInscann
        useContext()
        frm.Show()
        Return frm
    End Function

    Protected Function rows(ByVal frm As frmInscann) As DataTable
        Return CType(frm.grdMain.DataSource, DataTable)
    End Function

    ''' <summary>
    ''' A column of every row, joined by "|", null as empty.
    ''' </summary>
    Protected Function column(ByVal dtTable As DataTable, ByVal strColumn As String) As String
        Return String.Join("|", dtTable.Rows.Cast(Of DataRow).Select(Function(r) r(strColumn).ToString()))
    End Function

    Protected Function column(ByVal strColumn As String) As String
        Return column(udtLogic.dtTable, strColumn)
    End Function

    ''' <summary>
    ''' As frmInscann.menuClick starts a scan mode.
    ''' </summary>
    Protected Sub startMode(ByVal actMode As Action)
        udtLogic.rollback()
        udtLogic.addEmptyRow()
        actMode()
        udtLogic.startScanner()
    End Sub

    ''' <summary>
    ''' Runs actAnswer on the next form of that type once it shows, from within its modal loop.
    ''' </summary>
    Protected Sub whenShown(ByVal strFormType As String, ByVal actAnswer As Action(Of Form))
        Dim tmrWait As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler tmrWait.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                         If frmOpen.GetType().Name = strFormType And frmOpen.Visible Then
                                             tmrWait.Stop()
                                             actAnswer(frmOpen)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrWait.Start()
    End Sub

    ''' <summary>
    ''' Notes the text of the next message box and presses its button strButton.
    ''' </summary>
    Protected Sub answerBox(ByVal strButton As String)
        whenShown("MessageBoxForm", Sub(frmBox)
                                        lstMessages.Add(CStr(field(frmBox, "msgbox_text")))
                                        For Each btnBox As Button In CType(field(frmBox, "buttons"), Button())
                                            If btnBox IsNot Nothing AndAlso btnBox.Text = strButton Then btnBox.PerformClick()
                                        Next
                                    End Sub)
    End Sub

    Private Function field(ByVal objForm As Form, ByVal strName As String) As Object
        Return objForm.GetType().GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm)
    End Function

    ' frmInscann's handlers show these; here they are noted, and Yes is given when asked for.
    Private Sub handleAlert(ByVal udtText As LogicUnit.TEXT) Handles udtLogic.alert
        lstAlerts.Add(udtText)
    End Sub

    Private Sub handleAlertYesNo(ByVal udtText As LogicUnit.TEXT) Handles udtLogic.alertYesNo
        lstAlerts.Add(udtText)
        If blnAnswerYes Then udtLogic.confirmInsert()
    End Sub

    Private Sub handleSound() Handles udtLogic.playsound
        intSounds += 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        udtLogic.Dispose()
        If blnIniCopied Then IO.File.Delete(frmInscann.INI_FILE_SYMBOL)
        SynchronizationContext.SetSynchronizationContext(objOldContext)
    End Sub

    ''' <summary>
    ''' Standard input of the test run: lines given by add. The scanner asks for the next line only
    ''' after it has posted the last one.
    ''' </summary>
    Private Class ScanFeed
        Inherits IO.TextReader

        Private colLines As New BlockingCollection(Of String)
        Private intAdded As Integer
        Private intAsked As Integer

        Public Sub add(ByVal strLine As String)
            intAdded += 1
            colLines.Add(strLine)
        End Sub

        Public Sub waitTaken()
            Dim datEnd As Date = Now.AddSeconds(5)
            Do While Thread.VolatileRead(intAsked) <= intAdded And Now < datEnd
                Thread.Sleep(2)
            Loop
        End Sub

        Public Overrides Function ReadLine() As String
            Interlocked.Increment(intAsked)
            Return colLines.Take()
        End Function
    End Class

    ''' <summary>
    ''' The queue of the form's thread: what is posted runs when run is called on the test thread.
    ''' </summary>
    Private Class FormThreadContext
        Inherits SynchronizationContext

        Private queWork As New ConcurrentQueue(Of Action)

        Public Overrides Sub Post(ByVal d As SendOrPostCallback, ByVal state As Object)
            queWork.Enqueue(Sub() d(state))
        End Sub

        Public Sub run()
            Dim actWork As Action = Nothing
            Do While queWork.TryDequeue(actWork)
                actWork()
            Loop
        End Sub
    End Class

End Class

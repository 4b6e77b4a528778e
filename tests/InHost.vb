Imports System.Net
Imports System.Net.Sockets
Imports PowerPoint

''' <summary>
''' Runs a test's steps in the stand-in PowerPoint, in an AppDomain of their own as the host runs
''' the add-in, so that each test starts with the add-in's shared state new.
''' </summary>
Module InHost
    Public ReadOnly SampleDeck As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/sample-deck.txt"))

    ''' <summary>Runs steps with data, which they may read and change as AppDomain data "data".</summary>
    Function Run(steps As CrossAppDomainDelegate, Optional deck As String = Nothing, Optional data As Object = Nothing) As Object
        Dim domain As AppDomain = AppDomain.CreateDomain("host", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            domain.SetData("deck", If(deck, SampleDeck))
            domain.SetData("steps", steps)
            domain.SetData("data", data)
            domain.DoCallBack(AddressOf RunSteps)
            Dim failure As String = CStr(domain.GetData("failure"))
            If failure IsNot Nothing Then Throw New Xunit.Sdk.XunitException(failure)
            Return domain.GetData("data")
        Finally
            AppDomain.Unload(domain)
        End Try
    End Function

    Private Sub RunSteps()
        Try
            CType(AppDomain.CurrentDomain.GetData("steps"), CrossAppDomainDelegate)()
        Catch ex As Exception
            AppDomain.CurrentDomain.SetData("failure", ex.ToString())
        End Try
    End Sub

    ''' <summary>Opens the deck that Run was given, as PowerPoint.exe DECK does.</summary>
    Function Open() As HostWindow
        Dim w As New HostWindow(CStr(AppDomain.CurrentDomain.GetData("deck")))
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    Function AddIn(w As HostWindow) As jalveVo.ThisAddIn
        Return CType(w.AddIn, jalveVo.ThisAddIn)
    End Function

    Function Find(Of T As Control)(w As Control, name As String) As T
        Return CType(w.Controls.Find(name, True).Single(), T)
    End Function

    Private answerFailure As Exception

    ''' <summary>
    ''' Clicks a control of the window; a dialog that it opens is answered by WhenShown. Dialogs
    ''' still open after 30 seconds are closed, and the click fails.
    ''' </summary>
    Sub Click(w As Form, name As String)
        Dim watchdog As New Timer With {.Interval = 30000}
        AddHandler watchdog.Tick, Sub()
                                      watchdog.Stop()
                                      answerFailure = New TimeoutException("Dialogs left open: " & String.Join(", ", Modals().Select(Function(f) f.Text & If(f.GetType().Name = "MessageBoxForm", ": " & MessageText(f), ""))))
                                      Modals().ForEach(Sub(f) f.Close())
                                  End Sub
        watchdog.Start()
        Find(Of Button)(w, name).PerformClick()
        watchdog.Stop()
        Dim failure = answerFailure
        answerFailure = Nothing
        If failure IsNot Nothing Then Throw New Exception("Answering the dialog failed", failure)
    End Sub

    Sub WaitFor(condition As Func(Of Boolean), what As String, Optional seconds As Double = 5)
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > until Then Throw New TimeoutException("Waited in vain for " & what)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Answers the next form shown whose type is named typeName, from a timer on this UI thread. If
    ''' the answer fails, every open dialog is closed and the next Click throws the failure.
    ''' </summary>
    Sub WhenShown(typeName As String, answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.GetType().Name = typeName AndAlso o.Visible)
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   Try
                                       answer(f)
                                   Catch ex As Exception
                                       answerFailure = If(answerFailure, ex)
                                       Modals().ForEach(Sub(o) o.Close())
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Function Modals() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
    End Function

    ''' <summary>The text of a message box, which Mono draws rather than puts in a label.</summary>
    Function MessageText(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Clicks the dialog's button that reads text, as a user does.</summary>
    Sub Press(f As Form, text As String)
        Descendants(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Function Descendants(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(d) {d}.Concat(Descendants(d)))
    End Function

    ''' <summary>A receiver on the stand-in LAN, on the port the add-in broadcasts to.</summary>
    Function Listen() As UdpClient
        Dim listener As New UdpClient()
        listener.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Client.Bind(New IPEndPoint(IPAddress.Any, 60000))
        listener.Client.ReceiveTimeout = 3000
        Return listener
    End Function

    ''' <summary>The next packet that matches, read with the add-in's own NotesTx.ParsePacket.</summary>
    Function Receive(listener As UdpClient, match As Func(Of jalveVo.NotesTx, Boolean)) As jalveVo.NotesTx
        Dim until As Date = Now.AddSeconds(5)
        While Now < until
            Dim from As IPEndPoint = Nothing
            Dim packet As New jalveVo.NotesTx
            Assert.Equal(jalveVo.NotesTx.ParseResult.Success, packet.ParsePacket(listener.Receive(from)))
            If match(packet) Then Return packet
        End While
        Throw New TimeoutException("No matching packet")
    End Function

    ''' <summary>Waits until what was on its way has come, then asserts that nothing more comes.</summary>
    Sub AssertSilent(listener As UdpClient)
        Threading.Thread.Sleep(300)
        While listener.Available > 0
            listener.Receive(Nothing)
        End While
        Dim timeout As Integer = listener.Client.ReceiveTimeout
        listener.Client.ReceiveTimeout = 1000
        Assert.Throws(Of SocketException)(Function() listener.Receive(Nothing))
        listener.Client.ReceiveTimeout = timeout
    End Sub
End Module

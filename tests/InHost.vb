Imports System.Net
Imports System.Net.Sockets
Imports PowerPoint

''' <summary>
''' Runs a test's steps in the stand-in PowerPoint, in an AppDomain of their own as the host runs
''' the add-in, so that each test starts with the add-in's shared state new.
''' </summary>
Module InHost
    Public ReadOnly SampleDeck As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/sample-deck.txt"))

    Sub Run(steps As CrossAppDomainDelegate, Optional deck As String = Nothing)
        Dim domain As AppDomain = AppDomain.CreateDomain("host", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            domain.SetData("deck", If(deck, SampleDeck))
            domain.SetData("steps", steps)
            domain.DoCallBack(AddressOf RunSteps)
            Dim failure As String = CStr(domain.GetData("failure"))
            If failure IsNot Nothing Then Throw New Xunit.Sdk.XunitException(failure)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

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

    Function Find(Of T As Control)(w As Form, name As String) As T
        Return CType(w.Controls.Find(name, True).Single(), T)
    End Function

    Sub Click(w As Form, name As String)
        Find(Of Button)(w, name).PerformClick()
    End Sub

    Sub WaitFor(condition As Func(Of Boolean), what As String, Optional seconds As Double = 5)
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > until Then Throw New TimeoutException("Waited in vain for " & what)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Answers the next modal form of type T with answer, from a timer on this UI thread.</summary>
    Sub WhenShown(Of T As Form)(answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If f Is Nothing OrElse Not f.Visible Then Return
                                   timer.Stop()
                                   answer(f)
                               End Sub
        timer.Start()
    End Sub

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
End Module

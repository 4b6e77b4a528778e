Imports jalveVo
Imports State = jalveVo.NotesTx.State

''' <summary>The add-in started, broadcasting and shut down in the stand-in PowerPoint.</summary>
Public Class HostTests
    Const Expired As String = "Your 30 day trial of zalbeRia Add-in for PowerPoint has expired. Please visit www.vendor.example to purchase."

    <Fact>
    Public Sub Start()
        InHost.Run(AddressOf StartSteps)
    End Sub

    ''' <summary>
    ''' With no trial days left, the ribbon shows the expired text and an Activate button, yet
    ''' broadcasting still starts as Running and the toggle reads Enabled.
    ''' </summary>
    Shared Sub StartSteps()
        Dim w = Open()
        Dim a = AddIn(w)
        Assert.Equal("Your trial has expired. Visit www.vendor.example to purchase a key.", a.trialMessage)
        Assert.Equal("Activate", a.trialButton)
        Assert.Contains(ThisAddIn.Log, Function(l) l.EndsWith("Validation: No days remaining on trial"))
        Assert.Equal(ThisAddIn.Status.Running, a.BroadcastStatus)
        Assert.Equal("Enabled", Find(Of Button)(w, "tbtnEnabled").Text)
        Assert.Equal("zalbeRia", Find(Of Label)(w, "Tab1").Text)
        w.Close()
    End Sub

    <Fact>
    Public Sub Broadcast()
        InHost.Run(AddressOf BroadcastSteps)
    End Sub

    Shared Sub BroadcastSteps()
        Using listener = Listen()
            Dim w = Open()
            Dim channel As Integer = CInt(Find(Of ComboBox)(w, "ddChannel").SelectedItem)
            Click(w, "FromBeginning")
            ' Packets sent before the show began are skipped; the first one in show state must
            ' carry the deck, its 4 slides, slide 1 and the dropdown's channel.
            Dim p = Receive(listener, Function(n) n.ShowState = State.Connected_Show)
            Assert.Equal("sample-deck.txt", p.Name)
            Assert.Equal(4, p.Count)
            Assert.Equal(1, p.Position)
            Assert.Equal(channel, p.Channel)
            Assert.Equal(Expired, p.Text)
            Click(w, "NextSlide")
            ' Matching on Position <> 1 skips packets that still report slide 1, so this waits for
            ' the move instead of failing on a repeat.
            Assert.Equal(2, Receive(listener, Function(n) n.Position <> 1).Position)
            ' Without its notes placeholder, a notes page still holds the slide image, which has no text.
            w.PowerPoint.ActivePresentation.Slides(3).NotesPage.Shapes.RemoveAll(Function(s) s.Name.StartsWith("Notes Placeholder"))
            ' Moving onto slide 3, whose notes page now holds only a shape without text, must
            ' still broadcast position 3.
            Click(w, "NextSlide")
            Assert.Equal(3, Receive(listener, Function(n) n.Position <> 2).Position)
            Click(w, "EndShow")
            ' Ending the show is seen as a packet whose state returns to connected without a show.
            Receive(listener, Function(n) n.ShowState = State.Connected_No_Show)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ShutDown()
        InHost.Run(AddressOf ShutDownSteps)
    End Sub

    Shared Sub ShutDownSteps()
        Using listener = Listen()
            Dim w = Open()
            ' Any packet proves broadcasting had started before the window closes.
            Receive(listener, Function(n) True)
            w.Close()
            ' After closing, the status is Quitting, and AssertSilent then requires a full second
            ' with no packets.
            Assert.Equal(ThisAddIn.Status.Quitting, AddIn(w).BroadcastStatus)
            AssertSilent(listener)
        End Using
    End Sub
End Class

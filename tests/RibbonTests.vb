Imports System.IO
Imports jalveVo

''' <summary>Each control of the ribbon tab, clicked in the stand-in PowerPoint.</summary>
Public Class RibbonTests
    ' What Copy all notes and Export all notes make of the sample deck; slide 3 has no notes.
    Shared ReadOnly SampleNotes As String = String.Join(vbCrLf, {
        "[SLIDE 1]", "Good morning, and thank you for coming.", "Today we look at three things:", "Where we are", "Where we are going", "and how fast", "",
        "[SLIDE 2]", "Measure the current state", "Costs", "Delays", "Agree on targets", "Ask the room for questions before moving on.", "",
        "[SLIDE 3]", "",
        "[SLIDE 4]", "Contact details are on the handout", "", ""})

    ''' <summary>
    ''' The About box's licence text box must show the same wording that the ribbon shows in
    ''' HostTests.
    ''' </summary>
    Const ExpiredMessage As String = "Your trial has expired. Visit www.vendor.example to purchase a key."

    ''' <summary>
    ''' InHost.Run returns whatever is stored here, so values must be able to cross AppDomains; that
    ''' is why strings and string arrays are used.
    ''' </summary>
    Shared Sub SetData(value As Object)
        AppDomain.CurrentDomain.SetData("data", value)
    End Sub

    <Fact>
    Public Sub Enabled()
        InHost.Run(AddressOf EnabledSteps)
    End Sub

    Shared Sub EnabledSteps()
        Using listener = Listen()
            Dim w = Open()
            Dim toggle = Find(Of Button)(w, "tbtnEnabled")
            ' Clicks in the first half second are dropped, as are those within 500 ms of the last.
            Threading.Thread.Sleep(600)
            ' The first click turns broadcasting off: the label becomes Disabled, the status
            ' Stopped, and starting the show then sends nothing.
            Click(w, "tbtnEnabled")
            Assert.Equal("Disabled", toggle.Text)
            Assert.Equal(ThisAddIn.Status.Stopped, AddIn(w).BroadcastStatus)
            Click(w, "FromBeginning")
            AssertSilent(listener)
            ' AssertSilent alone takes at least 1.3 seconds (a 300 ms sleep plus a 1 second
            ' receive timeout), so this click lies well outside the 500 ms window and turns
            ' broadcasting back on.
            Click(w, "tbtnEnabled")
            Assert.Equal("Enabled", toggle.Text)
            Assert.Equal(ThisAddIn.Status.Running, AddIn(w).BroadcastStatus)
            Receive(listener, Function(n) True)
            ' This click follows the previous one closely enough to be dropped, so the label and
            ' status stay unchanged.
            Click(w, "tbtnEnabled")
            Assert.Equal("Enabled", toggle.Text)
            Assert.Equal(ThisAddIn.Status.Running, AddIn(w).BroadcastStatus)
            w.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Channel()
        ' Each run has its own AppDomain, so the add-in's shared state starts new; equal values
        ' therefore show that the channel was saved and restored.
        Dim chosen = InHost.Run(AddressOf ChooseChannelSteps)
        Assert.Equal(chosen, InHost.Run(AddressOf ChannelAfterRestartSteps))
    End Sub

    Shared Sub ChooseChannelSteps()
        Using listener = Listen()
            Dim w = Open()
            Dim dd = Find(Of ComboBox)(w, "ddChannel")
            Assert.Equal({"1", "2", "3", "4", "5", "6", "7", "8"}, dd.Items.Cast(Of String)())
            Dim saved As Integer = Receive(listener, Function(n) True).Channel
            Assert.Equal(saved.ToString(), dd.SelectedItem)
            ' The next channel wraps from 8 back to 1: a saved 3 gives 3 Mod 8 + 1 = 4, and a
            ' saved 8 gives 0 + 1 = 1. The index is chosen - 1 because the items run "1" to "8".
            Dim chosen As Integer = saved Mod 8 + 1
            dd.SelectedIndex = chosen - 1
            Assert.Contains(ThisAddIn.Log, Function(l) l.EndsWith("UDP Broadcaster: Channel set to: " & chosen))
            Receive(listener, Function(n) n.Channel = chosen)
            ' The channel is stored as a string so it equals the dropdown's SelectedItem that the
            ' second run returns.
            SetData(chosen.ToString())
            w.Close()
        End Using
    End Sub

    Shared Sub ChannelAfterRestartSteps()
        Dim w = Open()
        SetData(Find(Of ComboBox)(w, "ddChannel").SelectedItem)
        w.Close()
    End Sub

    <Fact>
    Public Sub Log()
        InHost.Run(AddressOf LogSteps)
    End Sub

    Shared Sub LogSteps()
        Dim w = Open()
        Dim shown As String() = Nothing
        Dim closedWith As DialogResult
        WhenShown("dlgLog", Sub(f)
                                ' Blank lines are dropped before the comparison with
                                ' ThisAddIn.Log.
                                shown = Find(Of TextBox)(f, "tbLog").Lines.Where(Function(l) l <> "").ToArray()
                                ' This sends a key-down message (&H100) for Escape, as a user
                                ' pressing Escape would; the dialog is expected to close with OK,
                                ' and it is closed directly otherwise so that Click does not wait
                                ' for its watchdog.
                                f.PreProcessMessage(Message.Create(f.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
                                closedWith = f.DialogResult
                                If closedWith = DialogResult.None Then f.Close()
                            End Sub)
        Click(w, "btnLog")
        Assert.Equal(ThisAddIn.Log, shown)
        Assert.Equal(DialogResult.OK, closedWith)
        w.Close()
    End Sub

    <Fact>
    Public Sub Network()
        InHost.Run(AddressOf NetworkSteps)
    End Sub

    Shared Sub NetworkSteps()
        Dim w = Open()
        Dim shown As New List(Of String)
        Dim answer = Sub(f As Form)
                         shown.AddRange(Descendants(f).Select(Function(c) c.Text))
                         Find(Of Button)(f, "btn_Close").PerformClick()
                     End Sub
        WhenShown("dlgNetwork", answer)
        Click(w, "btnNetwork")
        Assert.Contains("lan0", shown)
        Assert.Contains("10.203.0.1", shown)
        Assert.Contains("255.255.255.0", shown)
        shown.Clear()
        ' Without its one adapter, the stand-in LAN leaves the machine with none.
        Ip("link set lan0 down")
        Try
            WhenShown("dlgNetwork", answer)
            Click(w, "btnNetwork")
            ' With no adapter up, the dialog shows only its no-networks text.
            Assert.Contains("No networks found - please check your configuration", shown)
            Assert.DoesNotContain("lan0", shown)
        Finally
            Ip("link set lan0 up")
            ' Runs in Finally so a failed assertion still restores lan0, and waits up to 5 seconds
            ' for the kernel's operstate to read up before the next test.
            WaitFor(Function() File.ReadAllText("/sys/class/net/lan0/operstate").Trim() = "up", "lan0 up")
            w.Close()
        End Try
    End Sub

    Shared Sub Ip(args As String)
        ' UseShellExecute False runs ip directly; any non-zero exit fails the test.
        Using p = Process.Start(New ProcessStartInfo("ip", args) With {.UseShellExecute = False})
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub CopyAllNotes()
        InHost.Run(AddressOf CopySteps)
        ' GetTempFileName creates an empty file, which serves as a deck with nothing in it, so
        ' copying reports that there is nothing to copy.
        Dim empty As String = Path.GetTempFileName()
        InHost.Run(AddressOf NothingToCopySteps, empty)
        File.Delete(empty)
    End Sub

    Shared Sub CopySteps()
        Dim w = Open()
        ' Seeding the clipboard means a copy that writes nothing leaves "before" behind and fails
        ' the comparison.
        Clipboard.SetText("before")
        ' The progress dialog copies as it loads and then closes itself.
        Click(w, "btn_CopyAllNotes")
        Assert.Equal(SampleNotes, Clipboard.GetText())
        w.Close()
    End Sub

    Shared Sub NothingToCopySteps()
        Dim w = Open()
        Dim message As String = Nothing
        WhenShown("MessageBoxForm", Sub(f)
                                        message = MessageText(f)
                                        Press(f, "OK")
                                    End Sub)
        Click(w, "btn_CopyAllNotes")
        Assert.Equal("Nothing to copy", message)
        w.Close()
    End Sub

    <Fact>
    Public Sub ExportAllNotes()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Try
            ' A copy named Talk.txt in a fresh folder lets the test check the proposed name
            ' Talk-notes.txt and the folder's exact contents.
            File.Copy(SampleDeck, Path.Combine(folder, "Talk.txt"))
            InHost.Run(AddressOf ExportSteps, Path.Combine(folder, "Talk.txt"))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    Shared Sub ExportSteps()
        Dim folder As String = Path.GetDirectoryName(CStr(AppDomain.CurrentDomain.GetData("deck")))
        Dim w = Open()
        Dim proposed As String = Nothing
        Dim save = Sub(name As String, button As String)
                       WhenShown("DialogForm", Sub(f)
                                                   ' The file name box is the combo box ending in .txt
                                                   ' without a wildcard, which excludes any combo box
                                                   ' showing a pattern such as a file-type filter.
                                                   Dim fileName = Descendants(f).OfType(Of ComboBox)().Single(Function(c) c.Text.EndsWith(".txt") AndAlso Not c.Text.Contains("*"))
                                                   proposed = fileName.Text
                                                   If name IsNot Nothing Then fileName.Text = name
                                                   Press(f, button)
                                               End Sub)
                       Click(w, "btn_Export")
                   End Sub
        ' Cancelling must write nothing, so only the deck remains in the folder.
        save(Nothing, "Cancel")
        Assert.Equal("Talk-notes.txt", proposed)
        Assert.Equal({"Talk.txt"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)))

        save(Nothing, "Save")
        Assert.Equal(SampleNotes, File.ReadAllText(Path.Combine(folder, "Talk-notes.txt")))

        Dim message As String = Nothing
        WhenShown("MessageBoxForm", Sub(f)
                                        message = MessageText(f)
                                        Press(f, "OK")
                                    End Sub)
        ' New files cannot be created under /proc, so saving fails and the add-in must report it
        ' in a message box.
        save("/proc/notes.txt", "Save")
        Assert.StartsWith("Couldn't save profile ", message)
        w.Close()
    End Sub

    <Fact>
    Public Sub About()
        InHost.Run(AddressOf AboutSteps)
    End Sub

    Shared Sub AboutSteps()
        Dim w = Open()
        Dim launcherOpened As Boolean
        WhenShown("AboutBox1", Sub(f)
                                   launcherOpened = True
                                   Press(f, "OK")
                               End Sub)
        ' The status launcher button must open the same About box.
        Click(w, "gpStatusLauncher")
        Assert.True(launcherOpened)

        WhenShown("AboutBox1", Sub(f)
                                   Assert.Equal("About zalbeRia Add-in for PowerPoint", f.Text)
                                   Assert.Equal("zalbeRia Add-in for PowerPoint", Find(Of Label)(f, "LabelProductName").Text)
                                   Assert.Equal("Version 1.0.0.0", Find(Of Label)(f, "LabelVersion").Text)
                                   Dim licence = Find(Of TextBox)(f, "TextBox1")
                                   Assert.Equal(ExpiredMessage, licence.Text)
                                   Assert.Equal("Activate", Find(Of Button)(f, "btn_Activate").Text)

                                   ' The box shows the licence state again when the wizard exits.
                                   licence.Text = ""
                                   Find(Of Button)(f, "btn_Activate").PerformClick()
                                   WaitFor(Function() licence.Text <> "", "the wizard to exit", 20)
                                   Assert.Equal(ExpiredMessage, licence.Text)
                                   Assert.Equal("Activate", Find(Of Button)(f, "btn_Activate").Text)

                                   ' Mono here opens no web address (it finds no opener); the box carries on.
                                   Find(Of Button)(f, "btn_Website").PerformClick()
                                   ' Pressing OK closes the box, which lets Click on btnAbout
                                   ' return.
                                   Press(f, "OK")
                               End Sub)
        Click(w, "btnAbout")
        w.Close()
    End Sub

    <Fact>
    Public Sub AutoActivate()
        ' The first run returns the confirmation prompt together with the box's final state.
        Assert.Equal({"Enabling this option will prompt zalbeRia to attempt a license reactivation on startup, if one is available. Avoid using this feature if you expect to move licenses between machines.", "True"}, InHost.Run(AddressOf AutoActivateSteps))
        ' The choice was saved; unchecking it asks nothing and saves it again.
        Assert.Equal({"True", "False"}, InHost.Run(AddressOf AutoActivateAfterRestartSteps))
    End Sub

    Shared Sub AutoActivateSteps()
        Dim w = Open()
        WhenShown("AboutBox1", Sub(f)
                                   Dim box = Find(Of CheckBox)(f, "cb_autoactivate")
                                   ' Unchecking the box first makes the next assignment of True a
                                   ' real change, which is what raises the prompt.
                                   box.Checked = False
                                   Dim prompt As String = Nothing
                                   ' The answer is armed before checking the box, because the
                                   ' modal prompt blocks until the timer presses Cancel.
                                   WhenShown("MessageBoxForm", Sub(m)
                                                                   prompt = MessageText(m)
                                                                   Press(m, "Cancel")
                                                               End Sub)
                                   box.Checked = True
                                   ' Cancelling must undo the check.
                                   Assert.False(box.Checked)
                                   WhenShown("MessageBoxForm", Sub(m) Press(m, "OK"))
                                   box.Checked = True
                                   SetData({prompt, box.Checked.ToString()})
                                   Press(f, "OK")
                               End Sub)
        Click(w, "btnAbout")
        w.Close()
    End Sub

    Shared Sub AutoActivateAfterRestartSteps()
        Dim w = Open()
        WhenShown("AboutBox1", Sub(f)
                                   Dim box = Find(Of CheckBox)(f, "cb_autoactivate")
                                   ' No prompt answer is armed here, so if unchecking asked
                                   ' anything, Click's 30-second watchdog would close the prompt
                                   ' and fail the test.
                                   Dim saved As String = box.Checked.ToString()
                                   box.Checked = False
                                   SetData({saved, box.Checked.ToString()})
                                   Press(f, "OK")
                               End Sub)
        Click(w, "btnAbout")
        w.Close()
    End Sub
End Class

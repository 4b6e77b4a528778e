' Builds a PowerPoint add-in that checks the licensing state at startup and then broadcasts the
' running slide show over UDP to the directed broadcast address of each local IPv4 adapter. Slide
' show events and a one-second poll fill the shared NotesTx instance N with the show name, slide
' count, position and the notes text of the current slide. Each update queues N.CreatePacket() on
' BroadcastQ. A 100 ms timer takes at most one queued packet per tick and resends the last packet
' when the queue is empty. BroadcastStatus gates the slide show handlers, so nothing is queued
' once it is Stopped. The licensing result passes from CheckIsActivated into UpdateActivation,
' which sets the trial text, the button caption and N.isActivated.
Imports System.Net
Imports System.Net.Sockets
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Core = Microsoft.Office.Core
Imports System.Timers
Imports System.Windows.Forms

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    ''' <summary>
    ''' Broadcaster lifecycle. Shutdown sets Quitting before calling StopBroadcast, so the
    ''' BroadcastStopped handler can tell a normal stop from the add-in closing.
    ''' </summary>
    Public Enum Status
        Initing
        Running
        Stopped
        Quitting
    End Enum

    ''' <summary>
    ''' Shared log that the UI thread and both timer threads write to, so entries are only added
    ''' through AddLog, which locks on the list.
    ''' </summary>
    Public Shared Log As New List(Of String)
    Public TA As wyDay.TurboActivate.TurboActivate

    ''' <summary>
    ''' The order matters here: the licensing object must exist before CheckIsActivated runs, and
    ''' StartBroadcast must run before the poll timer starts queuing packets.
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        TA = New wyDay.TurboActivate.TurboActivate("YOUR-TURBOACTIVATE-VERSION-GUID", Nothing)

        'Check isactivated
        CheckIsActivated()

        StartBroadcast()
        ' While a show is connected, this timer rebuilds and queues the current slide state once a
        ' second through the same path as SlideShowNextSlide.
        timerSlideNumberCheck = New System.Timers.Timer(1000)
        AddHandler timerSlideNumberCheck.Elapsed, AddressOf timerCheckSlideNumber
        timerSlideNumberCheck.Enabled = True
        state_justloaded = False
    End Sub
    Public Shared Sub AddLog(newlogentry As String)
        SyncLock Log
            ' Now is formatted with the current culture, so the timestamp layout depends on the
            ' machine's regional settings.
            Log.Add("[" & Now & "] " & newlogentry)
        End SyncLock
    End Sub
    ''' <summary>
    ''' The poll timer is disposed first so it stops touching N. Quitting is set before
    ''' StopBroadcast so that BroadcastHasStopped keeps it.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        My.Settings.Save()
        timerSlideNumberCheck.Dispose()
        BroadcastStatus = Status.Quitting
        StopBroadcast()
    End Sub

    ''' <summary>
    ''' With no valid key, the trial is started or queried, and any failure leaves daysLeft at 0,
    ''' which UpdateActivation treats as expired. With a key, the activation is read and then
    ''' checked for being genuine. Every path ends in UpdateActivation.
    ''' </summary>
    Public Sub CheckIsActivated()
        Dim isGenuine As wyDay.TurboActivate.IsGenuineResult

        If Not (TA.IsProductKeyValid()) Then
            isActivated = False

            Try
                TA.UseTrial(trialFlags, Nothing)
                daysLeft = TA.TrialDaysRemaining(trialFlags)
            Catch ex As Exception
                daysLeft = 0
            End Try
            ' The notice only appears when runonce is still set and the trial reports exactly 30
            ' days. runonce is then cleared and saved, so the notice is shown once. A first run
            ' that reports 29 days shows nothing and leaves runonce set.
            If My.Settings.runonce And daysLeft = 30 Then
                My.Settings.runonce = False
                My.Settings.Save()
                MsgBox("Your 30 day trial of zalbeRia Add-in for PowerPoint has started. Purchase an activation key to use this application beyond 30 days.", MsgBoxStyle.OkOnly, "zalbeRia Add-in for PowerPoint")
            End If
            UpdateActivation()
            Exit Sub
        Else
            ' So we've got a license key, but is it real genuine?

            AddLog("Validation: Product key is valid")

            Try
                ' If this check fails, the user is told, activation is treated as off, and the
                ' genuine check is skipped.
                isActivated = TA.IsActivated()
            Catch ex As wyDay.TurboActivate.TurboActivateException
                AddLog("Validation: Failed to check if activated: " & ex.Message)
                MsgBox("Failed to check if activated: " & ex.Message & vbCrLf & "You might need to reinstall this add-in.", MsgBoxStyle.Exclamation, "zalbeRia Add-in : Error validating zalbeRia")
                isActivated = False
                UpdateActivation()
                Exit Sub
            End Try

            ' Check if it's genuine!
            Try
                isGenuine = TA.IsGenuine()
                Select Case isGenuine
                    ' InternetError is grouped with the genuine results, so an offline machine
                    ' keeps the isActivated value read above.
                    Case wyDay.TurboActivate.IsGenuineResult.Genuine, wyDay.TurboActivate.IsGenuineResult.GenuineFeaturesChanged, wyDay.TurboActivate.IsGenuineResult.InternetError
                        AddLog("Validation: Activation is genuine")

                        ' All OK  
                    Case wyDay.TurboActivate.IsGenuineResult.NotGenuine, wyDay.TurboActivate.IsGenuineResult.NotGenuineInVM
                        Try
                            isActivated = False
                            If My.Settings.autoactivate Then
                                Try
                                    ' The computer name is passed to Activate. IsActivated is then
                                    ' read again. If it is still false and nothing was thrown,
                                    ' control falls through to the "deactivated" message below.
                                    TA.Activate(SystemInformation.ComputerName.ToString)
                                    If TA.IsActivated Then
                                        AddLog("Validation: Product key re-activated")
                                        Debug.WriteLine("Validation: Product key re-activated")
                                        isActivated = True
                                        UpdateActivation()
                                        Exit Sub
                                    End If
                                Catch ex As Exception
                                    AddLog("Validation: Product key re-activation failed. Check license pool.")
                                    MsgBox("Validation: Product key re-activation failed. Check license pool availability." & vbNewLine & "To stop seeing this message either uninstall zalbeRia or deselect auto-activation option in zalbeRia Help|About.", MsgBoxStyle.Exclamation, "zalbeRia Add-in : Re-activation failed")
                                    Debug.WriteLine("Validation: Product key re-activation failed. Check license pool.")

                                    UpdateActivation()
                                    Exit Sub
                                End Try
                            End If

                            ' Reached when auto-activation is off or when Activate returned
                            ' without the product becoming activated.
                            MsgBox("Product key has been deactivated.", MsgBoxStyle.Exclamation, "zalbeRia Add-in : Activation not geniune")
                            AddLog("Validation: Activation not genuine")
                        Catch ex As Exception
                            Debug.WriteLine(ex.Message)
                        End Try
                End Select

            Catch ex As Exception
                AddLog("Validation: IsGenuine error - " & ex.Message)
            End Try

            UpdateActivation()
        End If
    End Sub
    ''' <summary>
    ''' Turns isActivated and daysLeft into UI strings and N.isActivated. A trial with days left
    ''' still sets N.isActivated to True, so packets mark a running trial the same as an activation.
    ''' For example, not activated with daysLeft 12 gives "Your trial expires in 12 days." and
    ''' N.isActivated True; daysLeft 0 gives the expired text and False.
    ''' </summary>
    Public Sub UpdateActivation()
        If isActivated = False Then
            trialButton = "Activate"
            AddLog("Validation: Trial mode active")

            If daysLeft = 0 Then
                AddLog("Validation: No days remaining on trial")
                trialMessage = "Your trial has expired. Visit www.vendor.example to purchase a key."
                N.isActivated = False
            Else
                AddLog("Validation: " & daysLeft & " trial days remaining")
                trialMessage = "Your trial expires in " & daysLeft & " days."
                N.isActivated = True
            End If
        Else
            N.isActivated = isActivated
            trialMessage = "Your product is activated."
            trialButton = "Deactivate"
        End If
    End Sub


    ''' <summary>
    ''' Runs on a timer thread and passes the presentation stored at SlideShowBegin. Exceptions are
    ''' dropped so that one failed poll has no effect on later ticks.
    ''' </summary>
    Private Sub timerCheckSlideNumber(sender As Object, e As ElapsedEventArgs)
        Try
            If N.ShowState = NotesTx.State.Connected_Show Then
                Application_SlideShowNextSlide(N.pres.SlideShowWindow)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Application_PresentationNewSlide(Sld As PowerPoint.Slide) Handles Application.PresentationNewSlide
    End Sub

    Private Sub Application_PresentationOpen(Pres As PowerPoint.Presentation) Handles Application.AfterPresentationOpen
    End Sub

    Private Sub Application_PresentationClose(Pres As PowerPoint.Presentation) Handles Application.PresentationClose
    End Sub

    Private Sub Application_PresentationCloseFinal(Pres As PowerPoint.Presentation) Handles Application.PresentationCloseFinal
    End Sub
    ''' <summary>
    ''' Saves the show metadata and the presentation reference that the poll timer uses. Setting
    ''' Connected_Show is what turns polling on.
    ''' </summary>
    Private Sub Application_SlideShowBegin(Wn As PowerPoint.SlideShowWindow) Handles Application.SlideShowBegin
        If BroadcastStatus = Status.Stopped Then
            Exit Sub
        End If

        N.ShowState = NotesTx.State.Connected_Show
        N.Name = Wn.Presentation.Name
        N.Count = Wn.Presentation.Slides.Count
        N.Position = Wn.View.CurrentShowPosition
        N.pres = Wn.Presentation

        BroadcastQ.Enqueue(N.CreatePacket())
        AddLog("PowerPoint: Started show " & N.Name)
    End Sub

    ''' <summary>
    ''' Changing the state stops the polling. Name and Count are left as they were, so the closing
    ''' packet still carries the last show.
    ''' </summary>
    Private Sub Application_SlideShowEnd(Pres As PowerPoint.Presentation) Handles Application.SlideShowEnd
        If BroadcastStatus = Status.Stopped Then
            Exit Sub
        End If

        N.ShowState = NotesTx.State.Connected_No_Show

        BroadcastQ.Enqueue(N.CreatePacket())
        AddLog("PowerPoint: Stopped show " & N.Name)
    End Sub

    ''' <summary>
    ''' Called by PowerPoint and by the poll timer on another thread, so N is filled only while its
    ''' monitor is held.
    ''' </summary>
    Private Sub Application_SlideShowNextSlide(Wn As PowerPoint.SlideShowWindow) Handles Application.SlideShowNextSlide
        If BroadcastStatus = Status.Stopped Then
            Exit Sub
        End If

        ' The one-second timer calls this on another thread; the lock keeps the two from filling N
        ' at once.
        Threading.Monitor.Enter(N)
        Try
            Dim currentpos As Integer
            currentpos = Wn.View.CurrentShowPosition

            ' Text is cleared first so that a slide without a notes page sends empty text instead
            ' of the previous slide's notes.
            N.Text = String.Empty
            N.Position = currentpos

            Dim currentslide As PowerPoint.Slide = Wn.View.Slide
            If currentslide.HasNotesPage = False Then
                ' This slide has no notes page, so a packet with the position only is sent. The
                ' Exit Sub still runs the Finally block and releases the lock.
                BroadcastQ.Enqueue(N.CreatePacket())
                Exit Sub
            End If
            N.Text = ProcessNotesShapes(currentslide)
            BroadcastQ.Enqueue(N.CreatePacket())
        Catch ex As Exception

        Finally
            Threading.Monitor.Exit(N)
        End Try
    End Sub
    ''' <summary>
    ''' First pass: only shapes whose names start with "Notes Placeholder" are used, and their text
    ''' is joined in shape order. If no such shape exists, a second pass takes every text shape
    ''' except the slide number placeholder. Shapes are chosen by name, so renaming a shape changes
    ''' whether it is picked.
    ''' </summary>
    Private Function ProcessNotesShapes(slide As PowerPoint.Slide) As String
        Dim txt As String = ""
        Dim NotesPage As PowerPoint.SlideRange = slide.NotesPage
        Dim foundnotesplaceholder As Boolean = False
        For Each shape As PowerPoint.Shape In NotesPage.Shapes
            If ShapeIsNotesPlaceholder(shape) Then
                foundnotesplaceholder = True
                If shape.TextFrame.HasText Then
                    txt += GetFormattedShapeText(shape)
                End If
            End If
        Next
        If Not foundnotesplaceholder Then
            For Each shape As PowerPoint.Shape In NotesPage.Shapes ' try again and process slide number shapes
                ' The slide number placeholder is left out so its digits do not appear in the
                ' notes text.
                If shape.HasTextFrame AndAlso shape.TextFrame.HasText And (Not ShapeIsSlideNumberPlaceholder(shape)) Then
                    txt += GetFormattedShapeText(shape)
                End If
            Next
        End If
        Return txt
    End Function

    ''' <summary>
    ''' Turns a shape's text into plain lines with spaces for indentation and bullet markers, one
    ''' vbCr after each paragraph. The indent is (IndentLevel - 1) * 5 spaces, so a level 3
    ''' unnumbered paragraph starts with ten spaces and "- ".
    ''' </summary>
    Private Function GetFormattedShapeText(shape As PowerPoint.Shape) As String
        Dim txt As String = ""
        Dim textrange As PowerPoint.TextRange = shape.TextFrame.TextRange

        For Each para As PowerPoint.TextRange In textrange.Paragraphs(-1, -1)
            Dim indentstring As String = ""
            Dim bulletstring As String = ""

            ' PadLeft on an empty string gives that many spaces, which is none at level 1.
            indentstring = indentstring.PadLeft((para.IndentLevel - 1) * 5)

            ' The two extra spaces only affect paragraphs without bullets and lines that follow a
            ' soft break.
            If para.IndentLevel > 1 Then bulletstring = "  "

            Select Case para.ParagraphFormat.Bullet.Type
                Case PowerPoint.PpBulletType.ppBulletNumbered
                    ' The number itself is left-padded to the indent width. Number 3 becomes "3. "
                    ' at level 1 and four spaces plus "3. " at level 2. Paragraphs of at most one
                    ' character get no marker.
                    If para.Length > 1 Then txt += para.ParagraphFormat.Bullet.Number.ToString.PadLeft((para.IndentLevel - 1) * 5) & ". "
                Case PowerPoint.PpBulletType.ppBulletUnnumbered
                    If para.Length > 1 Then txt += indentstring & "- "
                Case Else
                    txt += indentstring & bulletstring ' indent only
            End Select

            ' Runs(-1, -1) returns every run in the paragraph. The runs are then fetched one at a
            ' time and joined in order.
            Dim numberofwords As Integer = para.Runs(-1, -1).Count
            For runcount As Integer = 1 To numberofwords
                Dim opentags As String = ""
                Dim closetags As String = ""

                Dim wordtext As String = para.Runs(runcount, -1).Text
                ' CR and LF are removed because the end of each paragraph is written at the end of
                ' the loop, and each tab becomes five spaces. ChrW(11), PowerPoint's soft line
                ' break, becomes a CR plus the paragraph's indent, so wrapped lines stay aligned.
                wordtext = wordtext.Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "     ")
                wordtext = wordtext.Replace(ChrW(11), vbCr & indentstring & bulletstring)

                txt += opentags
                txt += wordtext
                txt += closetags

            Next
            txt += vbCr
        Next
        Return txt
    End Function
    Private Function ShapeIsNotesPlaceholder(shape As PowerPoint.Shape) As Boolean
        Dim placeholdertext As String = "Notes Placeholder"
        ' The length check keeps Substring from throwing on shorter names. A name such as "Notes
        ' Placeholder 2" matches the prefix.
        If shape.Name.Length >= placeholdertext.Length Then
            If shape.Name.Substring(0, placeholdertext.Length) = placeholdertext Then
                Return True
            End If
        End If
        Return False
    End Function
    Private Function ShapeIsSlideNumberPlaceholder(shape As PowerPoint.Shape) As Boolean
        Dim placeholdertext As String = "Slide Number Placeholder"
        If shape.Name.Length >= placeholdertext.Length Then
            If shape.Name.Substring(0, placeholdertext.Length) = placeholdertext Then
                Return True
            End If
        End If
        Return False
    End Function

#Region "UDP Handling"
    Public Const MAXCHANNELS As Integer = 8
    Private udp_client As UdpClient
    Private BroadcastTimer As System.Timers.Timer
    ''' <summary>
    ''' The send interval in milliseconds, which gives ten sends per second to each endpoint.
    ''' </summary>
    Private Const UDP_SLICE As Integer = 100
    ''' <summary>
    ''' Sends go out from local port 60001 to port 60000 on each broadcast address.
    ''' </summary>
    Private Const UDP_LOCAL_PORT As Integer = 60001
    Private Const UDP_REMOTE_PORT As Integer = 60000
    ''' <summary>
    ''' Written by the slide show handlers and the poll timer, and read by OnTimerElapsed on the
    ''' broadcast timer's thread.
    ''' </summary>
    Public BroadcastQ As New Concurrent.ConcurrentQueue(Of Byte())
    Public BroadcastStatus As Status = Status.Initing
    Private broadcastLastError As String

    ''' <summary>
    ''' The last packet taken from the queue. It is resent on every tick until a newer one arrives.
    ''' </summary>
    Private packet() As Byte
    Private broadcastEndpoints As List(Of IPEndPoint)
    ''' <summary>
    ''' UpdateIPlist can refresh this list, but broadcastEndpoints is only computed in
    ''' StartBroadcast, so a refresh takes effect at the next start.
    ''' </summary>
    Public Shared localAdapters As List(Of IPProperties)
    Public state_justloaded As Boolean = True
    Public N As NotesTx = New NotesTx
    ''' <summary>
    ''' Stays True until CheckIsActivated runs.
    ''' </summary>
    Public isActivated As Boolean = True
    Public daysLeft As Integer = 0
    Public trialMessage As String = ""
    Public trialButton As String = ""
    Dim trialFlags As wyDay.TurboActivate.TA_Flags = wyDay.TurboActivate.TA_Flags.TA_SYSTEM Or wyDay.TurboActivate.TA_Flags.TA_VERIFIED_TRIAL
    Private timerSlideNumberCheck As System.Timers.Timer

    Public Event BroadcastStarted()
    Public Event BroadcastStopped()
    Public Event BroadcastError(ex As Exception)

    ''' <summary>
    ''' Takes at most one packet per tick, so queued updates drain at ten per second. Five queued
    ''' packets take about 500 ms before the newest one goes out. A send failure on one endpoint
    ''' raises BroadcastError and the loop moves on to the remaining endpoints.
    ''' </summary>
    Private Sub OnTimerElapsed(sender As Object, e As ElapsedEventArgs)
        Dim b() As Byte = Nothing

        If (BroadcastQ.TryDequeue(b)) Then
            packet = DirectCast(b.Clone(), Byte())
        End If

        If (packet IsNot Nothing AndAlso broadcastEndpoints IsNot Nothing) Then
            For Each EndPoint As IPEndPoint In broadcastEndpoints
                Try
                    udp_client.Send(packet, packet.Length, EndPoint)
                Catch ex As Exception
                    RaiseEvent BroadcastError(ex)
                End Try
            Next
        End If

    End Sub

    Public Sub StartBroadcast()
        Try
            udp_client = New UdpClient()
            udp_client.EnableBroadcast = True
            ' ReuseAddress is set before Bind so that another socket can also bind port 60001.
            udp_client.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            Dim ep As New IPEndPoint(IPAddress.Any, UDP_LOCAL_PORT)
            udp_client.Client.Bind(ep)

            '## populate IPV4 interfaces and calculate broadcast address
            localAdapters = NetworkHelpers.GetIPV4List()
            broadcastEndpoints = New List(Of IPEndPoint)()
            For Each props As IPProperties In localAdapters
                ' Translation from C#
                ' https://stackoverflow.com/questions/664873/best-way-to-send-udp-broadcast-from-wp7-emulator-manually-determine-broadcast-ad

                Dim ip() As Byte
                Dim subnet() As Byte
                Dim broadcast() As Byte

                ip = props.IP.GetAddressBytes()
                subnet = props.SubnetMask.GetAddressBytes()
                broadcast = New Byte(3) {}

                For i = 0 To 4 - 1
                    broadcast(i) = (ip(i) And subnet(i)) Or (Not subnet(i))
                Next

                Dim broadcastAddress = New System.Net.IPAddress(broadcast)
                broadcastEndpoints.Add(New IPEndPoint(broadcastAddress, UDP_REMOTE_PORT))
            Next
            ' Raised before the timer starts. The handler sets Running and refreshes the ribbon.
            RaiseEvent BroadcastStarted()

        Catch ex As Exception
            ' When setup fails, the timer is never created and nothing is sent. The Stopped status
            ' also makes the slide show handlers skip queuing.
            RaiseEvent BroadcastError(ex)
            RaiseEvent BroadcastStopped()
            Return
        End Try

        ' create a bogus N packet and queue it to overwrite the initial "starting..." screen
        Dim blankNPacket = N.CreatePacket()
        BroadcastQ.Enqueue(blankNPacket)

        packet = DirectCast(blankNPacket.Clone(), Byte()) ' fallback for first couple of packets
        BroadcastTimer = New System.Timers.Timer(UDP_SLICE)
        AddHandler BroadcastTimer.Elapsed, AddressOf OnTimerElapsed
        BroadcastTimer.AutoReset = True
        BroadcastTimer.Start()
    End Sub

    ''' <summary>
    ''' References are set to Nothing, so a second call skips the cleanup steps but still raises
    ''' BroadcastStopped.
    ''' </summary>
    Public Sub StopBroadcast()
        If (BroadcastTimer IsNot Nothing) Then
            BroadcastTimer.Stop()
            RemoveHandler BroadcastTimer.Elapsed, AddressOf OnTimerElapsed
            BroadcastTimer.Dispose()
            BroadcastTimer = Nothing
        End If

        If (udp_client IsNot Nothing) Then
            udp_client.Close()
            udp_client = Nothing
        End If

        RaiseEvent BroadcastStopped()
    End Sub

    ''' <summary>
    ''' Runs on the thread that raised the event, which is the caller of StartBroadcast.
    ''' </summary>
    Public Sub BroadcastHasStarted() Handles Me.BroadcastStarted
        BroadcastStatus = Status.Running
        Globals.Ribbons.Ribbon1.UpdateEnabledButton()
        AddLog("UDP Broadcaster: Started")
    End Sub

    Public Sub BroadcastHasStopped() Handles Me.BroadcastStopped
        ' During shutdown Quitting is kept and nothing is logged.
        If BroadcastStatus = Status.Quitting Then
            Exit Sub
        End If
        BroadcastStatus = Status.Stopped
        AddLog("UDP Broadcaster: Stopped")
    End Sub

    Public Sub BroadcastHasError(ex As Exception) Handles Me.BroadcastError
        ' An error is logged only when its text differs from the last logged one, so a send that
        ' fails on every tick logs once instead of ten times a second.
        If ex.ToString <> broadcastLastError Then
            AddLog("UDP Broadcaster: Error - " & ex.ToString & vbNewLine & ex.Message)
            broadcastLastError = ex.ToString
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the adapter list only. broadcastEndpoints is left unchanged.
    ''' </summary>
    Public Shared Sub UpdateIPlist()
        localAdapters = NetworkHelpers.GetIPV4List()
    End Sub
#End Region

#Region "VSTO generated code"

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Friend WithEvents Application As Microsoft.Office.Interop.PowerPoint.Application

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Factory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' The PowerPoint Application object is fetched from the host here. Its events are bound
        ' through WithEvents to the handlers above.
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.PowerPoint.Application)(GetType(Microsoft.Office.Interop.PowerPoint.Application), "Application")
        Globals.ThisAddIn = Me

        System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Protected Overrides Sub FinishInitialization()
        ' Raises Startup, which runs ThisAddIn_Startup.
        Me.OnStartup
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Protected Overrides Sub InitializeDataBindings()
        Me.BeginInitialization
        Me.BindToData
        Me.EndInitialization
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub InitializeCachedData()
        If (Not (Me.DataHost) Is Nothing) Then
            If Me.DataHost.IsCacheInitialized Then
                Me.DataHost.FillCachedData(Me)
            End If
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub BeginInitialization()
        Me.BeginInit
        Me.CustomTaskPanes.BeginInit
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit
        Me.EndInit
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
    Protected Overrides Sub OnShutdown()
        ' Task panes are disposed before the base shutdown runs.
        Me.CustomTaskPanes.Dispose
        MyBase.OnShutdown
    End Sub

    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection
#End Region

End Class

Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports PowerPointApp = Microsoft.Office.Interop.PowerPoint.Application

''' <summary>
''' Stand-in PowerPoint's window. It opens the deck, loads the add-in as Office's runtime does and
''' shows the add-in's ribbon tabs, the current slide and the slide-show buttons. Closing it shuts
''' the add-in down.
''' </summary>
Public Class HostWindow
    Inherits Form

    Public ReadOnly PowerPoint As New PowerPointApp
    Public ReadOnly AddIn As AddInBase
    Private ReadOnly _refreshers As New List(Of Action)
    ''' <summary>
    ''' Ribbon changes the add-in makes from code show only on the next 200 ms tick or after a click
    ''' here, whereas under VSTO a property set from code updates Office's ribbon right away.
    ''' </summary>
    Private ReadOnly _refreshTimer As New Timer With {.Interval = 200}

    Public Sub New(deckPath As String)
        PowerPoint.ActivePresentation = Deck.Open(PowerPoint, deckPath)
        Text = PowerPoint.ActivePresentation.Name & " - PowerPoint"
        Size = New Size(1000, 600)

        AddIn = New jalveVo.ThisAddIn(New Factory, New Services(PowerPoint))
        Dim entry As IAddInEntryPoint = AddIn
        entry.Initialize()
        entry.InitializeDataBindings()
        Dim ribbons As List(Of RibbonBase) = entry.CreateRibbons()
        entry.FinishInitialization()
        For Each ribbon As RibbonBase In ribbons
            ribbon.PerformLoad()
        Next

        Dim ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 110, .WrapContents = False}
        For Each tab As RibbonTab In ribbons.SelectMany(Function(r) r.Tabs)
            ' Every tab becomes a label in one bar, whereas in Office a tab whose ControlId type
            ' is Office adds its groups to that built-in tab.
            ribbonBar.Controls.Add(New Label With {.Name = tab.Name, .Text = tab.Label, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold)})
            For Each group As RibbonGroup In tab.Groups
                ribbonBar.Controls.Add(GroupBoxFor(group))
            Next
        Next

        Dim slide As New Label With {.Name = "SlideLabel", .Dock = DockStyle.Top, .AutoSize = True}
        Dim notes As New TextBox With {.Name = "NotesText", .Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .TabStop = False, .ScrollBars = ScrollBars.Vertical}
        _refreshers.Add(Sub()
                            Dim pres = PowerPoint.ActivePresentation
                            If pres.Slides.Count = 0 Then
                                slide.Text = pres.Name & ": no slides"
                                Return
                            End If
                            Dim running = pres.SlideShowWindow
                            ' With no show running, the first slide is always shown, whereas
                            ' PowerPoint's normal view shows whichever slide is selected.
                            Dim number As Integer = If(running Is Nothing, 1, running.View.CurrentShowPosition)
                            slide.Text = String.Format("{0}: slide {1} of {2}{3}", pres.Name, number, pres.Slides.Count, If(running Is Nothing, "", " (slide show)"))
                            ' Set only on a change, so the timer keeps the reader's place in the notes.
                            Dim text As String = pres.Slides(number).NotesPage.Shapes(2).TextFrame.TextRange.Text.Replace(vbCr, vbCrLf)
                            If notes.Text <> text Then notes.Text = text
                        End Sub)

        Dim show As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        show.Controls.Add(ShowButton("FromBeginning", "From Beginning", Sub() PowerPoint.ActivePresentation.SlideShowSettings.Run()))
        ' Next, Previous and End Show do nothing while no show runs.
        show.Controls.Add(ShowButton("NextSlide", "Next", Sub() PowerPoint.ActivePresentation.SlideShowWindow?.View.Next()))
        show.Controls.Add(ShowButton("PreviousSlide", "Previous", Sub() PowerPoint.ActivePresentation.SlideShowWindow?.View.Previous()))
        show.Controls.Add(ShowButton("EndShow", "End Show", Sub() PowerPoint.ActivePresentation.SlideShowWindow?.View.Exit()))

        Controls.Add(notes)
        Controls.Add(slide)
        Controls.Add(ribbonBar)
        Controls.Add(show)
        RefreshControls()
        ' The add-in changes its controls from code too; the window shows their current state.
        AddHandler _refreshTimer.Tick, Sub() RefreshControls()
        _refreshTimer.Start()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        _refreshTimer.Stop()
        ' No PresentationClose or PresentationCloseFinal is raised for the open deck before the
        ' add-in shuts down, whereas PowerPoint raises them when it closes a presentation.
        CType(AddIn, IAddInEntryPoint).Shutdown()
        MyBase.OnFormClosed(e)
    End Sub

    Public Sub RefreshControls()
        For Each refresher As Action In _refreshers
            refresher()
        Next
    End Sub

    Private Function ShowButton(name As String, label As String, action As Action) As Button
        Dim b As New Button With {.Name = name, .Text = label, .AutoSize = True}
        AddHandler b.Click, Sub() Perform(action)
        Return b
    End Function

    Private Function GroupBoxFor(group As RibbonGroup) As GroupBox
        Dim box As New GroupBox With {.Name = group.Name, .Text = group.Label}
        Dim items As New FlowLayoutPanel With {.Location = New Point(6, 18), .AutoSize = True, .WrapContents = False}
        box.Controls.Add(items)
        For Each item As RibbonControl In group.Items
            items.Controls.Add(ControlFor(item))
        Next
        If group.DialogLauncher IsNot Nothing Then
            Dim launcher As New Button With {.Name = group.Name & "Launcher", .Text = "...", .Width = 30}
            AddHandler launcher.Click, Sub() Perform(AddressOf group.PerformDialogLauncherClick)
            items.Controls.Add(launcher)
        End If
        box.Size = items.PreferredSize + New Size(12, 24)
        Return box
    End Function

    Private Function ControlFor(item As RibbonControl) As Control
        If TypeOf item Is RibbonDropDown Then
            Dim dd As RibbonDropDown = item
            Dim box As New FlowLayoutPanel With {.Size = New Size(140, 64)}
            Dim caption As New Label With {.AutoSize = True, .Text = dd.Label}
            Dim combo As New ComboBox With {.Name = item.Name, .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 60}
            Dim syncing As Boolean
            _refreshers.Add(Sub()
                                syncing = True
                                caption.Text = dd.Label
                                If Not combo.Items.Cast(Of String)().SequenceEqual(dd.Items.Select(Function(i) i.Label)) Then
                                    combo.Items.Clear()
                                    combo.Items.AddRange(dd.Items.Select(Function(i) i.Label).ToArray())
                                End If
                                If dd.SelectedItemIndex < combo.Items.Count Then combo.SelectedIndex = dd.SelectedItemIndex
                                syncing = False
                            End Sub)
            AddHandler combo.SelectedIndexChanged, Sub()
                                                       If Not syncing Then Perform(Sub() dd.PerformSelect(combo.SelectedIndex))
                                                   End Sub
            box.Controls.Add(caption)
            box.Controls.Add(combo)
            Return box
        End If

        Dim b As New Button With {.Name = item.Name, .Size = New Size(100, 64), .TextImageRelation = TextImageRelation.ImageAboveText, .FlatStyle = FlatStyle.Flat}
        Dim toggle = TryCast(item, RibbonToggleButton)
        _refreshers.Add(Sub()
                            b.Text = item.Label
                            b.Image = If(item.ShowImage, item.Image, Nothing)
                            ' A pressed toggle is shown highlighted.
                            b.BackColor = If(toggle IsNot Nothing AndAlso toggle.Checked, Color.LightSkyBlue, SystemColors.Control)
                        End Sub)
        If toggle IsNot Nothing Then
            AddHandler b.Click, Sub() Perform(AddressOf toggle.PerformClick)
        Else
            AddHandler b.Click, Sub() Perform(AddressOf CType(item, RibbonButton).PerformClick)
        End If
        Return b
    End Function

    Private Sub Perform(action As Action)
        action()
        RefreshControls()
    End Sub

    ''' <summary>Hands the add-in the host's objects, as Office's runtime does.</summary>
    Private Class Services
        Implements IServiceProvider
        Private ReadOnly _application As PowerPointApp

        Public Sub New(application As PowerPointApp)
            _application = application
        End Sub

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(serviceType Is GetType(PowerPointApp), _application, Nothing)
        End Function
    End Class
End Class

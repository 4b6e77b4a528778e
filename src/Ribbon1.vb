' Builds the PowerPoint ribbon tab for the add-in and routes its controls to the add-in's
' broadcast state, settings and dialogs. The Enabled toggle starts or stops the broadcast through
' Globals.ThisAddIn and is re-synced from BroadcastStatus by UpdateEnabledButton. The channel
' drop-down is filled on Load from 1 to ThisAddIn.MAXCHANNELS and shows the saved channel.
' Changing it stores the channel in My.Settings, sets it on ThisAddIn.N and queues a fresh packet
' on BroadcastQ. The Export button writes the notes text of every slide to a text file, and the
' other buttons open modal dialogs.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports System.Text
Imports System.IO

Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chains to the parameterless constructor first so the ribbon is fully built before it is
        ' registered, and registering lets the container dispose the ribbon along with its other
        ' components.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base class needs the ribbon factory before InitializeComponent runs, because every
        ' control is created through Me.Factory.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base ribbon is disposed even when disposing the
        ' component list throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        Dim RibbonDialogLauncherImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.gpStatus = Me.Factory.CreateRibbonGroup
        Me.tbtnEnabled = Me.Factory.CreateRibbonToggleButton
        Me.btnLog = Me.Factory.CreateRibbonButton
        Me.btnNetwork = Me.Factory.CreateRibbonButton
        Me.gpSettings = Me.Factory.CreateRibbonGroup
        Me.ddChannel = Me.Factory.CreateRibbonDropDown
        Me.gpMisc = Me.Factory.CreateRibbonGroup
        Me.btn_CopyAllNotes = Me.Factory.CreateRibbonButton
        Me.btn_Export = Me.Factory.CreateRibbonButton
        Me.gp_help = Me.Factory.CreateRibbonGroup
        Me.btnAbout = Me.Factory.CreateRibbonButton
        Me.Tab1.SuspendLayout()
        Me.gpStatus.SuspendLayout()
        Me.gpSettings.SuspendLayout()
        Me.gpMisc.SuspendLayout()
        Me.gp_help.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.Groups.Add(Me.gpStatus)
        Me.Tab1.Groups.Add(Me.gpSettings)
        Me.Tab1.Groups.Add(Me.gpMisc)
        Me.Tab1.Groups.Add(Me.gp_help)
        Me.Tab1.Label = "zalbeRia"
        Me.Tab1.Name = "Tab1"
        '
        'gpStatus
        '
        Me.gpStatus.DialogLauncher = RibbonDialogLauncherImpl1
        Me.gpStatus.Items.Add(Me.tbtnEnabled)
        Me.gpStatus.Items.Add(Me.btnLog)
        Me.gpStatus.Items.Add(Me.btnNetwork)
        Me.gpStatus.Label = "Status"
        Me.gpStatus.Name = "gpStatus"
        '
        'tbtnEnabled
        '
        Me.tbtnEnabled.Checked = True
        Me.tbtnEnabled.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.tbtnEnabled.Image = Global.jalveVo.My.Resources.Resources.dnotesserver2
        Me.tbtnEnabled.Label = "Enabled"
        Me.tbtnEnabled.Name = "tbtnEnabled"
        Me.tbtnEnabled.ShowImage = True
        '
        'btnLog
        '
        Me.btnLog.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnLog.Image = Global.jalveVo.My.Resources.Resources.log
        Me.btnLog.Label = "Log"
        Me.btnLog.Name = "btnLog"
        Me.btnLog.ShowImage = True
        '
        'btnNetwork
        '
        Me.btnNetwork.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnNetwork.Image = Global.jalveVo.My.Resources.Resources.network_connection
        Me.btnNetwork.Label = "Network"
        Me.btnNetwork.Name = "btnNetwork"
        Me.btnNetwork.ShowImage = True
        '
        'gpSettings
        '
        Me.gpSettings.Items.Add(Me.ddChannel)
        Me.gpSettings.Label = "Settings"
        Me.gpSettings.Name = "gpSettings"
        '
        'ddChannel
        '
        Me.ddChannel.Label = "Channel:"
        Me.ddChannel.Name = "ddChannel"
        Me.ddChannel.SizeString = "xxx"
        '
        'gpMisc
        '
        Me.gpMisc.Items.Add(Me.btn_CopyAllNotes)
        Me.gpMisc.Items.Add(Me.btn_Export)
        Me.gpMisc.Label = "Misc."
        Me.gpMisc.Name = "gpMisc"
        '
        'btn_CopyAllNotes
        '
        Me.btn_CopyAllNotes.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btn_CopyAllNotes.Image = CType(resources.GetObject("btn_CopyAllNotes.Image"), System.Drawing.Image)
        Me.btn_CopyAllNotes.Label = "Copy all notes"
        Me.btn_CopyAllNotes.Name = "btn_CopyAllNotes"
        Me.btn_CopyAllNotes.ShowImage = True
        '
        'btn_Export
        '
        Me.btn_Export.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btn_Export.Image = Global.jalveVo.My.Resources.Resources.export
        Me.btn_Export.Label = "Export all notes"
        Me.btn_Export.Name = "btn_Export"
        Me.btn_Export.ShowImage = True
        '
        'gp_help
        '
        Me.gp_help.Items.Add(Me.btnAbout)
        Me.gp_help.Label = "Help"
        Me.gp_help.Name = "gp_help"
        '
        'btnAbout
        '
        Me.btnAbout.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAbout.Image = Global.jalveVo.My.Resources.Resources.about
        Me.btnAbout.Label = "About"
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.ShowImage = True
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = "Microsoft.PowerPoint.Presentation"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.gpStatus.ResumeLayout(False)
        Me.gpStatus.PerformLayout()
        Me.gpSettings.ResumeLayout(False)
        Me.gpSettings.PerformLayout()
        Me.gpMisc.ResumeLayout(False)
        Me.gpMisc.PerformLayout()
        Me.gp_help.ResumeLayout(False)
        Me.gp_help.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' These controls are created and placed by InitializeComponent, and WithEvents lets the
    ''' Handles clauses below bind their Click and SelectionChanged events.
    ''' </summary>
    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents gpStatus As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents tbtnEnabled As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents btnLog As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnNetwork As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents gpSettings As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ddChannel As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents gpMisc As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btn_CopyAllNotes As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btn_Export As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents gp_help As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnAbout As Microsoft.Office.Tools.Ribbon.RibbonButton

    Private Sub Ribbon1_Load(sender As Object, e As RibbonUIEventArgs) Handles MyBase.Load
        ' Item labels are the channel numbers as text, and ddChannel_SelectionChanged parses them
        ' back into numbers, so labels must stay plain integers.
        For i As Integer = 1 To ThisAddIn.MAXCHANNELS
            ddChannel.Items.Add(Me.Factory.CreateRibbonDropDownItem())
            ' Each new item is the last one in the list, so Items.Last is the item just added.
            ddChannel.Items.Last.Label = i.ToString
        Next

        'Select the last-selected channel
        ddChannel.SelectedItemIndex = My.Settings.channel - 1
    End Sub

    ''' <summary>
    ''' Brings the toggle's label, checked state and image back in line with the actual broadcast
    ''' status, whatever the user last clicked.
    ''' </summary>
    Public Sub UpdateEnabledButton()
        If Globals.ThisAddIn.BroadcastStatus = ThisAddIn.Status.Running Then
            tbtnEnabled.Label = "Enabled"
            tbtnEnabled.Checked = True
            tbtnEnabled.Image = My.Resources.dnotesserver2
        Else
            tbtnEnabled.Label = "Disabled"
            tbtnEnabled.Checked = False
            tbtnEnabled.Image = My.Resources.dnotesserver2grey
        End If
    End Sub

    Dim LastClickedEnable As Date = Now 'Time when the Enable button was last clicked
    ''' <summary>
    ''' A checked toggle after the click means the user turned broadcasting on, so the handler
    ''' follows the new Checked value rather than the old status.
    ''' </summary>
    Private Sub tbtnEnabled_Click(sender As Object, e As RibbonControlEventArgs) Handles tbtnEnabled.Click
        ' Clicks that come within 500 ms of the last handled click are dropped, and the toggle is
        ' set back to the broadcast's state. LastClickedEnable starts at construction time, so
        ' clicks in the first half second are dropped too.
        If LastClickedEnable + TimeSpan.FromMilliseconds(500) > Now Then
            ' A rejected click has already flipped Checked, so the toggle is reset from
            ' BroadcastStatus instead of being left out of step with the broadcast.
            UpdateEnabledButton()
            Exit Sub
        End If
        If tbtnEnabled.Checked Then
            tbtnEnabled.Label = "Enabled"
            Globals.ThisAddIn.StartBroadcast()
            tbtnEnabled.Image = My.Resources.dnotesserver2
        Else
            tbtnEnabled.Label = "Disabled"
            Globals.ThisAddIn.StopBroadcast()
            tbtnEnabled.Image = My.Resources.dnotesserver2grey
        End If

        ' The timestamp is updated only for clicks that were acted on, so rejected clicks do not
        ' extend the 500 ms window.
        LastClickedEnable = Now
    End Sub

    Private Sub ddChannel_SelectionChanged(sender As Object, e As RibbonControlEventArgs) Handles ddChannel.SelectionChanged
        ' The same label is parsed as Integer for the saved setting and as Short for N.Channel;
        ' with the Load code, label "3" is stored as 3 and shown again at index 2 next time.
        My.Settings.channel = CInt(ddChannel.SelectedItem.Label)
        Globals.ThisAddIn.N.Channel = CShort(ddChannel.SelectedItem.Label)
        ' Saving here keeps the choice across sessions, and Ribbon1_Load reads it back as
        ' SelectedItemIndex = channel - 1.
        My.Settings.Save()

        ' AddLog is called on the type, not on Globals.ThisAddIn.
        ThisAddIn.AddLog("UDP Broadcaster: Channel set to: " & ddChannel.SelectedItem.Label)

        'Send an update
        Globals.ThisAddIn.BroadcastQ.Enqueue(Globals.ThisAddIn.N.CreatePacket)
    End Sub

    ''' <summary>
    ''' The Status group's dialog launcher opens the same About box as btnAbout.
    ''' </summary>
    Private Sub gpStatus_DialogLauncherClick(sender As Object, e As RibbonControlEventArgs) Handles gpStatus.DialogLauncherClick
        Dim ab As New AboutBox1
        ab.ShowDialog()
    End Sub

    Private Sub btnLog_Click(sender As Object, e As RibbonControlEventArgs) Handles btnLog.Click
        Dim l As New dlgLog
        l.ShowDialog()
    End Sub

    Private Sub btnNetwork_Click(sender As Object, e As RibbonControlEventArgs) Handles btnNetwork.Click
        Dim n As New dlgNetwork
        n.ShowDialog()
    End Sub

    ''' <summary>
    ''' Goes through each shape on the slide of the current selection and shows one message box per
    ''' shape naming its kind; groups also list each member's name and type, and linked objects also
    ''' show their source path.
    ''' </summary>
    Private Sub determineshapetype(sender As Object, e As RibbonControlEventArgs)
        Dim TempStr As String
        Dim slidenumber As Short
        Dim groupitemcounter As Integer
        ' The slide number is read from the selection even though only the shapes are used below.
        slidenumber = CShort(Globals.ThisAddIn.Application.ActiveWindow.Selection.SlideRange.SlideNumber)

        For j As Integer = 1 To Globals.ThisAddIn.Application.ActiveWindow.Selection.SlideRange.Shapes.Count ' go through all shapes on current slide
            With Globals.ThisAddIn.Application.ActiveWindow.Selection.SlideRange.Shapes(j)

                Select Case .Type
                    Case MsoShapeType.msoAutoShape
                        TempStr = "an AutoShape. Type : " & .Type
                    Case MsoShapeType.msoCallout
                        TempStr = "a Callout. Type : " & .Type
                    Case MsoShapeType.msoChart
                        TempStr = "a Chart. Type : " & .Type
                    Case MsoShapeType.msoComment
                        TempStr = "a Comment. Type : " & .Type
                    Case MsoShapeType.msoFreeform
                        TempStr = "a Freeform. Type : " & .Type
                    Case MsoShapeType.msoGroup
                        TempStr = "a Group. Type : " & .Type

                        TempStr = TempStr & vbCrLf & "Comprised of..."
                        For groupitemcounter = 1 To .GroupItems.Count
                            TempStr = TempStr & vbCrLf & .GroupItems(groupitemcounter).Name & ". Type:" & .GroupItems(groupitemcounter).Type
                        Next groupitemcounter

                    Case MsoShapeType.msoEmbeddedOLEObject
                        TempStr = "an Embedded OLE Object. Type : " & .Type
                    Case MsoShapeType.msoFormControl
                        TempStr = "a Form Control. Type : " & .Type
                    Case MsoShapeType.msoLine
                        TempStr = "a Line. Type : " & .Type
                    Case MsoShapeType.msoLinkedOLEObject
                        TempStr = "a Linked OLE Object. Type : " & .Type
                        With .LinkFormat
                            TempStr = TempStr & vbCrLf & "My Source: " & .SourceFullName
                        End With
                    Case MsoShapeType.msoLinkedPicture
                        TempStr = "a Linked Picture. Type : " & .Type
                        With .LinkFormat
                            TempStr = TempStr & vbCrLf & "My Source: " & .SourceFullName
                        End With
                    Case MsoShapeType.msoOLEControlObject
                        TempStr = "an OLE Control Object. Type : " & .Type
                    Case MsoShapeType.msoPicture
                        TempStr = "a embedded picture. Type : " & .Type
                    Case MsoShapeType.msoPlaceholder
                        TempStr = "a text placeholder (title or regular text--not a standard textbox) object.Type : " & .Type
                    Case MsoShapeType.msoTextEffect
                        TempStr = "a WordArt (Text Effect). Type : " & .Type
                    Case MsoShapeType.msoMedia
                        ' For media, the slide view's player is fetched by the shape's Id, and its
                        ' position and state are shown in a separate message box before the
                        ' shape's own one.
                        Dim TempPlayer As Microsoft.Office.Interop.PowerPoint.Player
                        TempStr = "a Media object .. sound, etc. Type : " & .Type
                        TempStr = TempStr & vbCrLf & " My Source: " & .Name & " "
                        TempPlayer = Globals.ThisAddIn.Application.ActiveWindow.View.Player(.Id)
                        MsgBox(TempPlayer.CurrentPosition & TempPlayer.State.ToString)
                    Case MsoShapeType.msoTextBox
                        TempStr = "a Text Box."

                    Case MsoShapeType.msoScriptAnchor
                        TempStr = " a ScriptAnchor. Type : " & .Type
                    Case MsoShapeType.msoTable
                        TempStr = " a Table. Type : " & .Type
                    Case MsoShapeType.msoCanvas
                        TempStr = " a Canvas. Type : " & .Type
                    Case MsoShapeType.msoInk
                        TempStr = " a Diagram. Type : " & .Type
                    Case MsoShapeType.msoInkComment
                        TempStr = " an InkComment. Type : " & .Type
                    Case MsoShapeType.msoShapeTypeMixed
                        TempStr = "a Mixed object (whatever that might be).Type : " & .Type
                    Case Else
                        TempStr = "a mystery!? An undocumented object type? Haven't found one of these yet!"
                End Select
                ' Every shape gets its own modal box, so a slide with five shapes needs five
                ' clicks.
                MsgBox("I'm " & TempStr)
            End With
        Next
    End Sub

    ''' <summary>
    ''' The copy work is done in dlgCopy, and this handler only shows it modally.
    ''' </summary>
    Private Sub btn_CopyAllNotes_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_CopyAllNotes.Click
        Dim f As New dlgCopy
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Writes the notes text of each slide as "[SLIDE n]" followed by the longest text on its notes
    ''' page, using a save dialog to choose the file.
    ''' </summary>
    Private Sub btn_Export_Click(sender As Object, e As RibbonControlEventArgs) Handles btn_Export.Click
        Dim Pres As Microsoft.Office.Interop.PowerPoint.Presentation
        Pres = Globals.ThisAddIn.Application.ActivePresentation

        Dim sb As New StringBuilder

        Dim numWords As Integer = 0
        Dim notesPage As Microsoft.Office.Interop.PowerPoint.SlideRange
        Dim TempNotes As String = Nothing
        Dim longestTextLength As Integer

        Dim sd As New SaveFileDialog
        With sd
            .Title = "Save profile..."
            .DefaultExt = ".txt"
            .Filter = "Text file (*.txt)|*.txt"

            'By default, sets the same name as the presentation
            If Path.HasExtension(Pres.FullName) Then 'Presentation has already been saved
                .InitialDirectory = Path.GetDirectoryName(Pres.FullName)
                ' Cutting at LastIndexOf(".") drops only the last extension, so "a.b.pptx" becomes
                ' "a.b-notes.txt".
                .FileName = Path.GetFileName(Pres.FullName).Substring(0, Path.GetFileName(Pres.FullName).LastIndexOf(".")) & "-notes.txt"
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                .FileName = Pres.FullName & "-notes.txt"
            End If


            .AddExtension = True


        End With

        If sd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                For i As Integer = 1 To Pres.Slides.Count
                    ' Slides without a notes page get no entry at all, not even a header.
                    If Pres.Slides(i).HasNotesPage() Then

                        ' Reset for each slide so that a notes page with no text leaves the length
                        ' at 0 and goes to the no-notes branch, even though TempNotes still holds
                        ' the previous slide's text.
                        longestTextLength = 0
                        notesPage = Pres.Slides(i).NotesPage

                        ' The longest text shape is taken as the notes body; the slide number
                        ' placeholder usually holds only a short number and loses to real notes.
                        For Each shp As Microsoft.Office.Interop.PowerPoint.Shape In notesPage.Shapes
                            With shp
                                If .HasTextFrame Then
                                    If .TextFrame.HasText Then

                                        If .TextFrame.TextRange.Text.Length > longestTextLength Then
                                            TempNotes = .TextFrame.TextRange.Text
                                            longestTextLength = .TextFrame.TextRange.Text.Length

                                        End If

                                    End If
                                End If

                            End With
                        Next

                        sb.Append("[SLIDE " & Pres.Slides(i).SlideNumber & "]" & vbCrLf)

                        ' If the only text is the slide number, for example "4" on slide 4, only
                        ' "[SLIDE 4]" and a blank line are written.
                        If longestTextLength > 0 And TempNotes <> Pres.Slides(i).SlideNumber.ToString Then
                            'Since the notes string includes a slide marker, only show the notes if 
                            'there's actual text that's not a standard slide marker

                            Dim s As String = TempNotes.Replace(vbCr, vbCrLf)
                            ' PowerPoint separates paragraphs with a bare CR, so they are widened
                            ' to CRLF for the text file.
                            sb.Append(s & vbCrLf & vbCrLf)

                            'Determine number of words
                            s = s.Replace(vbCrLf, " ")
                            ' Splitting on single spaces counts the empty entries between repeated
                            ' spaces, so "a  b" counts as 3 words.
                            Dim words As String() = s.Split(New Char() {" "c})
                            numWords += words.Count

                        Else 'There are no notes; add a marker
                            sb.Append(vbCrLf)
                        End If

                    End If

                Next
            Catch ex As Exception
                ' Any read error ends the export before the file is written, so no partial file is
                ' left.
                MsgBox("Couldn't read the notes " & ex.Message, MsgBoxStyle.OkOnly, "zalbeRia Add-in for PowerPoint")
                Exit Sub
            End Try

            Try
                ' The final False overwrites an existing file rather than appending to it.
                My.Computer.FileSystem.WriteAllText(sd.FileName, sb.ToString, False)
            Catch ex As Exception
                ' A write error is only reported; the notes that were gathered are dropped.
                MsgBox("Couldn't save profile " & ex.Message, MsgBoxStyle.OkOnly, "zalbeRia Add-in for PowerPoint")
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Shows the About box modally, the same dialog the Status group's launcher opens.
    ''' </summary>
    Private Sub btnAbout_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAbout.Click
        Dim ab As New AboutBox1
        ab.ShowDialog()
    End Sub
End Class

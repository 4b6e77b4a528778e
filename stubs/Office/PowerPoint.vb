' Stand-in for PowerPoint's object model (Microsoft.Office.Interop.PowerPoint): a presentation held
' in memory, the notes pages of its slides and a slide show that raises the application's events.
' The host (stubs/PowerPoint) builds the presentation; the add-in only reads it.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint
    Public Enum PpBulletType
        ppBulletMixed = -2
        ppBulletNone = 0
        ppBulletUnnumbered = 1
        ppBulletNumbered = 2
        ppBulletPicture = 3
    End Enum

    Public Class Application
        ''' <summary>
        ''' This stub never raises PresentationNewSlide, AfterPresentationOpen, PresentationClose or
        ''' PresentationCloseFinal, whereas PowerPoint raises them as slides are added and as
        ''' presentations open and close.
        ''' </summary>
        Public Event PresentationNewSlide(Sld As Slide)
        Public Event AfterPresentationOpen(Pres As Presentation)
        Public Event PresentationClose(Pres As Presentation)
        Public Event PresentationCloseFinal(Pres As Presentation)
        Public Event SlideShowBegin(Wn As SlideShowWindow)
        Public Event SlideShowNextSlide(Wn As SlideShowWindow)
        Public Event SlideShowEnd(Pres As Presentation)

        Public Property ActivePresentation As Presentation
        ' Only Ribbon1.determineshapetype, which no control calls, reads it (late bound).
        Public Property ActiveWindow As Object

        Friend Sub OnSlideShowBegin(wn As SlideShowWindow)
            RaiseEvent SlideShowBegin(wn)
        End Sub

        Friend Sub OnSlideShowNextSlide(wn As SlideShowWindow)
            RaiseEvent SlideShowNextSlide(wn)
        End Sub

        Friend Sub OnSlideShowEnd(pres As Presentation)
            RaiseEvent SlideShowEnd(pres)
        End Sub
    End Class

    Public Class Presentation
        Public ReadOnly Property Application As Application
        Public ReadOnly Property FullName As String
        Public ReadOnly Property Slides As New Slides
        ' The running show's window; Nothing while no show runs.
        Public Property SlideShowWindow As SlideShowWindow
        Public ReadOnly Property SlideShowSettings As SlideShowSettings

        Public Sub New(application As Application, fullName As String)
            Me.Application = application
            Me.FullName = fullName
            SlideShowSettings = New SlideShowSettings(Me)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(FullName)
            End Get
        End Property
    End Class

    Public Class SlideShowSettings
        Private ReadOnly _pres As Presentation

        Friend Sub New(pres As Presentation)
            _pres = pres
        End Sub

        ''' <summary>Starts the show at the first slide, as From Beginning does.</summary>
        Public Function Run() As SlideShowWindow
            Dim wn As New SlideShowWindow(_pres)
            _pres.SlideShowWindow = wn
            _pres.Application.OnSlideShowBegin(wn)
            ' PowerPoint announces the first slide as it shows it.
            _pres.Application.OnSlideShowNextSlide(wn)
            Return wn
        End Function
    End Class

    Public Class SlideShowWindow
        Public ReadOnly Property Presentation As Presentation
        Public ReadOnly Property View As SlideShowView

        Friend Sub New(pres As Presentation)
            Presentation = pres
            View = New SlideShowView(Me)
        End Sub
    End Class

    Public Class SlideShowView
        Private ReadOnly _wn As SlideShowWindow
        ''' <summary>
        ''' Settable here and changed by Move, whereas in PowerPoint CurrentShowPosition is
        ''' read-only and only follows the show.
        ''' </summary>
        Public Property CurrentShowPosition As Integer = 1

        Friend Sub New(wn As SlideShowWindow)
            _wn = wn
        End Sub

        Public ReadOnly Property Slide As Slide
            Get
                Return _wn.Presentation.Slides(CurrentShowPosition)
            End Get
        End Property

        ''' <summary>
        ''' Each call here moves a whole slide, whereas PowerPoint's Next first plays the current
        ''' slide's next animation, if it has one.
        ''' </summary>
        Public Sub [Next]()
            Move(1)
        End Sub

        Public Sub Previous()
            Move(-1)
        End Sub

        ''' <summary>Ends the show: the window goes away and SlideShowEnd is raised.</summary>
        Public Sub [Exit]()
            Dim pres As Presentation = _wn.Presentation
            If pres.SlideShowWindow Is _wn Then
                pres.SlideShowWindow = Nothing
                pres.Application.OnSlideShowEnd(pres)
            End If
        End Sub

        Private Sub Move(delta As Integer)
            Dim target As Integer = CurrentShowPosition + delta
            If _wn.Presentation.SlideShowWindow IsNot _wn OrElse target < 1 Then Return
            ' Going past the last slide ends the show, as PowerPoint does after its end screen.
            If target > _wn.Presentation.Slides.Count Then
                [Exit]()
                Return
            End If
            CurrentShowPosition = target
            _wn.Presentation.Application.OnSlideShowNextSlide(_wn)
        End Sub
    End Class

    Public Class Slides
        Inherits List(Of Slide)

        ''' <summary>Slides are numbered from 1.</summary>
        Default Public Shadows ReadOnly Property Item(index As Integer) As Slide
            Get
                ' Only a number is taken here, whereas PowerPoint's Slides.Item also accepts a
                ' slide's name.
                Return MyBase.Item(index - 1)
            End Get
        End Property
    End Class

    Public Class Slide
        Public ReadOnly Property SlideNumber As Integer
        Public ReadOnly Property NotesPage As SlideRange

        Public Sub New(slideNumber As Integer, notesPage As SlideRange)
            Me.SlideNumber = slideNumber
            Me.NotesPage = notesPage
        End Sub

        Public ReadOnly Property HasNotesPage As Boolean
            Get
                Return NotesPage IsNot Nothing
            End Get
        End Property
    End Class

    Public Class SlideRange
        Public ReadOnly Property SlideNumber As Integer
        Public ReadOnly Property Shapes As New Shapes

        Public Sub New(slideNumber As Integer)
            Me.SlideNumber = slideNumber
        End Sub
    End Class

    Public Class Shapes
        Inherits List(Of Shape)

        ''' <summary>Shapes are numbered from 1.</summary>
        Default Public Shadows ReadOnly Property Item(index As Integer) As Shape
            Get
                ' Only a number is taken here, whereas PowerPoint's Shapes.Item also accepts a
                ' shape's name.
                Return MyBase.Item(index - 1)
            End Get
        End Property
    End Class

    Public Class Shape
        Private Shared _lastId As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property Type As MsoShapeType
        Public ReadOnly Property Id As Integer
        Public ReadOnly Property TextFrame As TextFrame

        ''' <summary>A shape without a text frame has textFrame Nothing.</summary>
        Public Sub New(name As String, type As MsoShapeType, textFrame As TextFrame)
            Me.Name = name
            Me.Type = type
            Me.TextFrame = textFrame
            _lastId += 1
            Id = _lastId
        End Sub

        ''' <summary>
        ''' A Boolean here, whereas in PowerPoint HasTextFrame returns an MsoTriState (msoTrue or
        ''' msoFalse).
        ''' </summary>
        Public ReadOnly Property HasTextFrame As Boolean
            Get
                Return TextFrame IsNot Nothing
            End Get
        End Property
    End Class

    Public Class TextFrame
        Public ReadOnly Property TextRange As TextRange

        Public Sub New(paragraphs As IEnumerable(Of TextRange))
            Dim list As List(Of TextRange) = paragraphs.ToList()
            ' Paragraphs are separated by vbCr, which stays at the end of each paragraph but the last.
            For i As Integer = 0 To list.Count - 2
                list(i) = New TextRange(list(i).Text & vbCr, list(i).IndentLevel, list(i).ParagraphFormat.Bullet.Type, list(i).ParagraphFormat.Bullet.Number)
            Next
            TextRange = New TextRange(list)
        End Sub

        ''' <summary>
        ''' Also a Boolean, whereas PowerPoint's TextFrame.HasText returns an MsoTriState.
        ''' </summary>
        Public ReadOnly Property HasText As Boolean
            Get
                Return TextRange.Length > 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A paragraph (which is also its only run, since the text has one format) or a range of them.
    ''' As in PowerPoint, -1 is an omitted argument: Paragraphs(-1, -1) is every paragraph and
    ''' Runs(3, -1) is the third run alone.
    ''' </summary>
    Public Class TextRange
        Implements IEnumerable(Of TextRange)
        Private ReadOnly _parts As List(Of TextRange)
        Private ReadOnly _text As String
        Private ReadOnly _indentLevel As Integer
        Private ReadOnly _format As ParagraphFormat

        Public Sub New(text As String, indentLevel As Integer, bulletType As PpBulletType, number As Integer)
            _text = text
            _indentLevel = indentLevel
            _format = New ParagraphFormat With {.Bullet = New BulletFormat With {.Type = bulletType, .Number = number}}
            _parts = New List(Of TextRange) From {Me}
        End Sub

        Friend Sub New(parts As List(Of TextRange))
            _parts = parts
            _text = String.Concat(parts.Select(Function(p) p.Text))
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return _text
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return _text.Length
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _parts.Count
            End Get
        End Property

        ' A range of several paragraphs reports its first paragraph's format.
        Public ReadOnly Property IndentLevel As Integer
            Get
                Return If(_parts(0) Is Me, _indentLevel, _parts(0).IndentLevel)
            End Get
        End Property

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return If(_parts(0) Is Me, _format, _parts(0).ParagraphFormat)
            End Get
        End Property

        Public Function Paragraphs(Optional start As Integer = -1, Optional length As Integer = -1) As TextRange
            If start = -1 Then Return New TextRange(_parts)
            Return New TextRange(_parts.GetRange(start - 1, If(length = -1, 1, length)))
        End Function

        Public Function Runs(Optional start As Integer = -1, Optional length As Integer = -1) As TextRange
            Return Paragraphs(start, length)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of TextRange) Implements IEnumerable(Of TextRange).GetEnumerator
            Return _parts.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ParagraphFormat
        Public Property Bullet As BulletFormat
    End Class

    Public Class BulletFormat
        Public Property Type As PpBulletType
        Public Property Number As Integer
    End Class

    ' Only Ribbon1.determineshapetype, which no control calls, names it.
    Public Class Player
        Public Property CurrentPosition As Integer
        ''' <summary>
        ''' An Integer here, whereas in PowerPoint State is a PpPlayerState.
        ''' </summary>
        Public Property State As Integer
    End Class
End Namespace

' Part of the stand-in PowerPoint (stubs/PowerPoint): reads the deck file it opens.
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint

''' <summary>
''' Reads a deck file (plain UTF-8 text): a line that begins with "# " starts a slide, and each line
''' after it is one paragraph of that slide's notes. Leading tabs give the indent level (none: 1);
''' after them "- " makes an unnumbered bullet and "N. " a bullet numbered N.
''' </summary>
Public Module Deck
    Private ReadOnly Bullet As New Regex("^(\t*)(- |(\d+)\. )?(.*)$")

    Public Function Open(app As Application, path As String) As Presentation
        Dim pres As New Presentation(app, IO.Path.GetFullPath(path))
        Dim notes As List(Of TextRange) = Nothing
        For Each line As String In IO.File.ReadAllLines(path, Text.Encoding.UTF8).Concat({"# "})
            If line.StartsWith("# ") Then
                If notes IsNot Nothing Then pres.Slides.Add(NewSlide(pres.Slides.Count + 1, notes))
                notes = New List(Of TextRange)
            ElseIf notes IsNot Nothing Then
                Dim m As Match = Bullet.Match(line)
                Dim type As PpBulletType = If(m.Groups(3).Success, PpBulletType.ppBulletNumbered, If(m.Groups(2).Success, PpBulletType.ppBulletUnnumbered, PpBulletType.ppBulletNone))
                notes.Add(New TextRange(m.Groups(4).Value, m.Groups(1).Length + 1, type, If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0)))
            End If
        Next
        Return pres
    End Function

    ''' <summary>A slide whose notes page holds the shapes of PowerPoint's default notes page.</summary>
    Private Function NewSlide(number As Integer, notes As List(Of TextRange)) As Slide
        Dim page As New SlideRange(number)
        page.Shapes.Add(New Shape("Slide Image Placeholder 1", MsoShapeType.msoPlaceholder, Nothing))
        page.Shapes.Add(New Shape("Notes Placeholder 2", MsoShapeType.msoPlaceholder, New TextFrame(notes)))
        page.Shapes.Add(New Shape("Slide Number Placeholder 3", MsoShapeType.msoPlaceholder, New TextFrame({New TextRange(number.ToString, 1, PpBulletType.ppBulletNone, 0)})))
        Return New Slide(number, page)
    End Function
End Module

' Copies the speaker notes of the active presentation to the clipboard as plain text while a
' progress bar tracks the slides. The Load handler does all the work synchronously and leaves the
' bar at 100. The timer then sees 100, records the moment and closes the dialog about 1.2 seconds
' later, so the user briefly sees the finished bar.
Imports Microsoft.Office.Interop
Imports System.Text

Public Class dlgCopy
    Private timecompleted As DateTime
    ''' <summary>
    ''' Set once when the bar reaches 100; after that each tick only compares the clock against
    ''' timecompleted.
    ''' </summary>
    Private completed As Boolean = False

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If Not completed Then
            If ProgressBar1.Value = 100 Then
                completed = True
                timecompleted = Now()

            End If
        Else
            'check if time has elapsed
            If Now - timecompleted > TimeSpan.FromSeconds(1.2) Then
                Me.Close()

            End If
        End If

    End Sub

    Private Sub dlgCopy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim myPPT As PowerPoint.Presentation
        Dim myCbString As New StringBuilder
        Dim cWords As Integer = 0

        myPPT = Globals.ThisAddIn.Application.ActivePresentation

        'initiate copy (use the largest Note shape on each slide)

        With myPPT
            Dim largestnote As String
            Try
                For x = 1 To .Slides.Count
                    'cycle through all slides and check for notes and new shape
                    If .Slides(x).HasNotesPage Then
                        Dim noteslen As Integer = 0
                        With .Slides(x).NotesPage
                            ' The longest text among the notes page shapes wins; the strict
                            ' comparison keeps the first shape on a tie.
                            For Each shape As PowerPoint.Shape In .Shapes
                                If shape.HasTextFrame Then
                                    If shape.TextFrame.HasText Then
                                        If shape.TextFrame.TextRange.Text.Length > noteslen Then
                                            largestnote = shape.TextFrame.TextRange.Text
                                            noteslen = shape.TextFrame.TextRange.Text.Length
                                        End If
                                    End If
                                End If
                            Next
                        End With

                        'now new shape found (largest text)

                        'place contents into clipboard text
                        myCbString.Append("[SLIDE " & .Slides(x).SlideNumber & "]" & vbCrLf)
                        ' Text equal to the slide number alone counts as no note, so only the
                        ' header and a blank line are written.
                        If noteslen > 0 And largestnote <> .Slides(x).SlideNumber.ToString Then
                            'shape with notes
                            Dim tmpstr = largestnote.Replace(vbCr, vbCrLf)
                            myCbString.Append(tmpstr & vbCrLf & vbCrLf)

                            ' Line breaks become spaces and the pieces between spaces are counted:
                            ' "One two", CR, "three" becomes "One two three", giving 3.
                            tmpstr = tmpstr.Replace(vbCrLf, " ")
                            Dim tmparray = tmpstr.Split(" "c)
                            cWords = cWords + tmparray.Count
                        Else
                            myCbString.Append(vbCrLf)
                        End If

                    End If
                    ' The Double quotient is rounded to Integer: with 3 slides the bar reads 33,
                    ' 67, then 100.
                    ProgressBar1.Value = (100 * x) / .Slides.Count
                Next

            Catch

            End Try

        End With
        ProgressBar1.Value = 100
        ' The builder stays empty only when no slide had a notes page, since each such slide adds
        ' at least its header.
        If myCbString.Length > 0 Then
            Clipboard.SetText(myCbString.ToString)
        Else
            MsgBox("Nothing to copy", MsgBoxStyle.Information)
        End If

    End Sub
End Class

''' <summary>
''' Shows the add-in's log lines in a text box and closes with OK on the Close button or ESC.
''' </summary>
Public Class dlgLog
    ''' <summary>
    ''' ESC, as a plain or system key-down, is routed through btn_Close so it closes like the
    ''' button; returning True marks the key handled.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        Const WM_KEYDOWN As Int32 = &H100
        Const WM_SYSKEYDOWN As Int32 = &H104

        If (msg.Msg = WM_KEYDOWN) Or (msg.Msg = WM_SYSKEYDOWN) Then
            Select Case keyData
                Case Keys.Escape
                    ' Handle the ESC key
                    btn_Close.PerformClick()
                    Return True
            End Select
        End If

        ' Delegate to the base class
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each line In ThisAddIn.Log
            Try
                tbLog.AppendText(line & vbCrLf)
            Catch ex As Exception
                ' A failed append stops the copy, leaving the lines already added in the box.
                Exit For
            End Try
        Next

    End Sub


End Class

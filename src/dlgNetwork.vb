''' <summary>
''' Shows one tab per entry of ThisAddIn.localAdapters with its name, IP address, subnet mask and
''' gateway, or a single notice when there are none. The list is refreshed through
''' ThisAddIn.UpdateIPlist each time the dialog loads, and ESC or the Close button closes it with
''' OK.
''' </summary>
Public Class dlgNetwork
    ''' <summary>
    ''' Same ESC handling as the log dialog: the key press becomes a Close click and is marked
    ''' handled.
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


    Private Sub dlgNetwork_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Refreshed before the count check, so both the notice and the tabs reflect the adapters
        ' as of this load.
        ThisAddIn.UpdateIPlist()

        If ThisAddIn.localAdapters.Count = 0 Then
            ' With nothing to list, the notice goes straight onto Panel1 and no TabControl is
            ' created.
            Dim lab As New Label With {.Width = 1000, .Top = 60, .Left = 70}
            Panel1.Controls.Add(lab)
            lab.Text = "No networks found - please check your configuration"
        Else
            Dim tb As New TabControl()
            Panel1.Controls.Add(tb)
            ' Filling the panel lets the tab control resize with the dialog.
            tb.Dock = DockStyle.Fill
            For Each localadapter In ThisAddIn.localAdapters
                ' Tabs are titled by Name only, so entries sharing a name are told apart only by
                ' their contents.
                Dim newtab As New TabPage With {.Text = localadapter.Name}
                tb.Controls.Add(newtab)

                ' Create and style labels/values
                Dim li As New Label()
                ' Captions sit in a 100-pixel column from x=10 to 110, right-aligned so they end
                ' beside the values; rows sit at 30, 60 and 90.
                With li
                    .Text = "IP Address:"
                    .Left = 10
                    .Top = 30
                    .Width = 100
                    .TextAlign = ContentAlignment.MiddleRight
                End With
                newtab.Controls.Add(li)
                
                Dim sm As New Label
                With sm
                    .Text = "Subnet Mask:"
                    .Left = 10
                    .Top = 60
                    .Width = 100
                    .TextAlign = ContentAlignment.MiddleRight
                End With
                newtab.Controls.Add(sm)
                
                Dim gw As New Label
                With gw
                    .Text = "Gateway:"
                    .Left = 10
                    .Top = 90
                    .Width = 100
                    .TextAlign = ContentAlignment.MiddleRight
                End With
                newtab.Controls.Add(gw)


                ' Values start at x=110, directly after the caption column, bordered so each reads
                ' as a field; their width stays at the Label default.
                Dim ip As New Label()
                With ip
                    .Text = localadapter.IP.ToString
                    .Left = 110
                    .Top = 30
                    .TextAlign = ContentAlignment.MiddleLeft
                    .BorderStyle = BorderStyle.FixedSingle
                End With
                newtab.Controls.Add(ip)


                Dim subn As New Label()
                With subn
                    ' A missing mask shows as an empty bordered box instead of calling ToString on
                    ' Nothing.
                    If localadapter.SubnetMask IsNot Nothing Then
                        .Text = localadapter.SubnetMask.ToString
                    Else
                        .Text = String.Empty
                    End If

                    .Left = 110
                    .Top = 60
                    .BorderStyle = BorderStyle.FixedSingle
                    .TextAlign = ContentAlignment.MiddleLeft
                End With
                newtab.Controls.Add(subn)

                Dim gate As New Label()
                With gate
                    ' A Nothing gateway gets the same fallback, leaving an empty box.
                    If localadapter.Gateway IsNot Nothing Then
                        .Text = localadapter.Gateway.ToString
                    Else
                        .Text = String.Empty
                    End If
                    .Left = 110
                    .Top = 90
                    .BorderStyle = BorderStyle.FixedSingle
                    .TextAlign = ContentAlignment.MiddleLeft
                End With

                newtab.Controls.Add(gate)

            Next
        End If


    End Sub
End Class

' Shows the About dialog with assembly details and the add-in's current trial or activation text,
' and lets the user deactivate, run the activation wizard, or switch automatic reactivation at
' startup. When the product is activated, the activate button deactivates it after confirmation
' through a new TurboActivate object. Otherwise it starts TurboActivate.exe from the add-in's
' folder and refreshes the form when that process exits. The form_updating flag keeps code-driven
' checkbox changes from prompting or saving, so only user clicks do.
Imports System.Reflection


Public NotInheritable Class AboutBox1
    ''' <summary>
    ''' Starts True so that setting cb_autoactivate during Load does not run the prompt-and-save
    ''' handler; Load clears it as its last step.
    ''' </summary>
    Dim form_updating As Boolean = True
    Private Sub AboutBox1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' An empty Title falls back to the assembly name without any extension.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        cb_autoactivate.Checked = My.Settings.autoactivate
        btn_Activate.Text = Globals.ThisAddIn.trialButton
        TextBox1.Text = Globals.ThisAddIn.trialMessage
        form_updating = False
    End Sub

    Private Sub OKButton_Click(sender As System.Object, e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub btn_Activate_Click(sender As Object, e As EventArgs) Handles btn_Activate.Click
        Globals.ThisAddIn.TA = New wyDay.TurboActivate.TurboActivate("YOUR-TURBOACTIVATE-GUID", Nothing) 'reset object to avoid lock on wizard launch
        If Globals.ThisAddIn.isActivated = True Then
            Select Case MsgBox("You are about to deactivate this product. Are you sure?", MsgBoxStyle.OkCancel, "zalbeRia Add-in for PowerPoint")
                Case vbOK
                    Try
                        Globals.ThisAddIn.TA.Deactivate(True)
                        ThisAddIn.AddLog("Validation: Deactivated product and released key")
                        MsgBox("Product is deactivated and key is released", MsgBoxStyle.OkOnly, "zalbeRia Add-in for PowerPoint")
                    Catch ex As wyDay.TurboActivate.TurboActivateException
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "zalbeRia Add-in : Error deactivating key")
                        ThisAddIn.AddLog("Validation: Failed to deactivate key: " & ex.Message)
                    End Try
                    ' Runs whether or not Deactivate threw, so the texts set next always come from
                    ' the re-checked state.
                    Globals.ThisAddIn.CheckIsActivated()
                    TextBox1.Text = Globals.ThisAddIn.trialMessage
                    btn_Activate.Text = Globals.ThisAddIn.trialButton
                Case vbCancel

            End Select
        Else
            'not activated
            Dim p As Process = New Process()
            Try
                ' The computer name is wrapped in quotes so a name containing spaces stays one
                ' argument.
                p.StartInfo.Arguments = "--extradata=" & ControlChars.Quote & SystemInformation.ComputerName & ControlChars.Quote
                ' The wizard is looked up beside the add-in's own assembly, found through its
                ' CodeBase URI, and not in the host's working directory.
                p.StartInfo.FileName = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath), "TurboActivate.exe")
                ' Without this the Exited event is never raised, and the form would not learn that
                ' the wizard closed.
                p.EnableRaisingEvents = True
                AddHandler p.Exited, AddressOf p_Exited
                p.Start()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "zalbeRia Add-in : Error launching Activation wizard")
                ThisAddIn.AddLog("Validation: Error launching Activation wizard: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub p_Exited(sender As Object, e As EventArgs)
        ' Unsubscribes from this process so the form holds no handler on it after the one exit.
        RemoveHandler CType(sender, Process).Exited, AddressOf p_Exited

        'process has returned control
        Me.Invoke(New IsActivatedDelegate(AddressOf Globals.ThisAddIn.CheckIsActivated)) 'validate

        ' Exited is raised on a worker thread, so this branch normally runs and each control
        ' update is marshalled to the form's thread; the follow-up deactivation stays on the
        ' worker thread.
        If (Me.InvokeRequired) Then
            Me.Invoke(Sub()
                          btn_Activate.Text = Globals.ThisAddIn.trialButton
                      End Sub)
            Me.Invoke(Sub()
                          TextBox1.Text = Globals.ThisAddIn.trialMessage
                      End Sub)

            'deactivate key if not activated, possibly we ran an activation with a key for a higher level
            If Globals.ThisAddIn.isActivated = False And Globals.ThisAddIn.TA.IsProductKeyValid() Then Globals.ThisAddIn.TA.Deactivate(True)
        End If
    End Sub

    ''' <summary>
    ''' Matches the parameterless CheckIsActivated so it can be passed to Me.Invoke.
    ''' </summary>
    Private Delegate Sub IsActivatedDelegate()

    Private Sub btn_website_Click(sender As Object, e As EventArgs) Handles btn_Website.Click
        ' Any failure to open the browser is silently ignored.
        Try
            Process.Start("http://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cb_autoactivate_CheckedChanged(sender As Object, e As EventArgs) Handles cb_autoactivate.CheckedChanged
        ' Skips changes made by Load or by the revert below.
        If form_updating Then Exit Sub
        If cb_autoactivate.Checked = True Then
            If MsgBox("Enabling this option will prompt zalbeRia to attempt a license reactivation on startup, if one is available. Avoid using this feature if you expect to move licenses between machines.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                ' The flag stops the revert from re-entering this handler and prompting again;
                ' False is then saved below.
                form_updating = True
                cb_autoactivate.Checked = False
                form_updating = False
            End If
        End If
        ' Saved on every user change, unchecking included, once any prompt is answered.
        My.Settings.autoactivate = cb_autoactivate.Checked
        My.Settings.Save()
    End Sub
End Class

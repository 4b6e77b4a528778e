' Stand-in PowerPoint's start: PowerPoint.exe DECK. As Office's runtime does, the add-in runs in an
' AppDomain of its own, and so does this window, which Office would show from outside it.
Module Program
    <STAThread>
    Function Main(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: PowerPoint.exe DECK")
            Return 2
        End If
        Dim domain As AppDomain = AppDomain.CreateDomain("jalveVo", Nothing, AppDomain.CurrentDomain.SetupInformation)
        domain.SetData("deck", IO.Path.GetFullPath(args(0)))
        domain.DoCallBack(AddressOf Run)
        Return 0
    End Function

    Private Sub Run()
        Application.Run(New HostWindow(CStr(AppDomain.CurrentDomain.GetData("deck"))))
    End Sub
End Module

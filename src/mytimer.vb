' Creates and starts a repeating one-second timer whose Elapsed events are routed to a private
' handler.
Imports System.Timers

Public Class mytimer
#Region "Private variables"
    Dim _timer As Timer
#End Region
#Region "Interface implementations"
    Public Sub Start()
        ' The interval is in milliseconds, so 1000 gives one tick per second.
        Me._timer = New Timer(1000)
        AddHandler Me._timer.Elapsed, AddressOf Me.Handler
        Me._timer.Start()
    End Sub
#End Region
#Region "Internal functions"
    Private Sub Handler(sender As Object, e As ElapsedEventArgs)
    End Sub
#End Region
End Class

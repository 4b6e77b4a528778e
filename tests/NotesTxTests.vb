Imports System.Text
Imports jalveVo
Imports Result = jalveVo.NotesTx.ParseResult

Public Class NotesTxTests
    <Fact>
    Public Sub ParsePacketReadsBackWhatCreatePacketMakes()
        ' Channel 7 and counts in the tens all fit comfortably, so any mismatch on the way back
        ' comes from the packet format and not from range.
        Dim sent As New NotesTx With {.Channel = 7}
        sent.ShowState = NotesTx.State.Connected_Show
        sent.Name = "Deck.pptx"
        ' German letters, a dash and CJK together make the round trip fail unless the text
        ' survives encoding and decoding byte for byte.
        sent.Text = "Grüße – 発表"
        sent.Position = 3
        sent.Count = 12
        Dim received As New NotesTx
        Assert.Equal(Result.Success, received.ParsePacket(sent.CreatePacket()))
        Assert.Equal("Deck.pptx", received.Name)
        Assert.Equal("Grüße – 発表", received.Text)
        Assert.Equal(NotesTx.State.Connected_Show, received.ShowState)
        Assert.Equal(3S, received.Position)
        Assert.Equal(12S, received.Count)
        Assert.Equal(7S, received.Channel)
    End Sub

    <Fact>
    Public Sub ParsePacketRejectsShortForeignAndMismeasuredPackets()
        Dim packet As Byte() = New NotesTx With {.Name = "Deck"}.CreatePacket()
        ' Cutting the packet to 29 bytes must report the header as missing, so the header
        ' ParsePacket requires is longer than that.
        Assert.Equal(Result.Fail_Packet_Header_Missing, New NotesTx().ParsePacket(packet.Take(29).ToArray()))
        Dim foreign = CType(packet.Clone(), Byte())
        ' Overwriting the first five bytes keeps the length intact but breaks the header's leading
        ' bytes.
        Encoding.UTF8.GetBytes("other").CopyTo(foreign, 0)
        Assert.Equal(Result.Fail_Packet_Header_Malformed, New NotesTx().ParsePacket(foreign))
        ' One extra trailing byte makes the size disagree with the length the packet reports.
        Assert.Equal(Result.Fail_Packet_Length_Incorrectly_Reported, New NotesTx().ParsePacket(packet.Concat({CByte(0)}).ToArray()))
    End Sub
End Class

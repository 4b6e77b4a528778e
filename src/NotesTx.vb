' Holds the state of one notes-sharing endpoint (show state, slide position and count, a name, a
' text, a channel, the remote address and receive timestamps) and converts it to and from a byte
' packet. CreatePacket writes a 30-byte header followed by the UTF-8 name, the UTF-8 text and one
' zero byte. ParsePacket checks a received buffer against the same layout and then overwrites the
' fields from it. Both methods rely on the headerBytes and appnameBytes fields, so both ends must
' agree on the header size and marker.
Imports System.Text
Imports Microsoft.Office.Interop

Public Class NotesTx

    ''' <summary>
    ''' When False, CreatePacket replaces the outgoing text with a fixed expiry message.
    ''' </summary>
    Public isActivated As Boolean = True
    Public DemoEndedString As String = "Thank you for trying zalbeRia. Your 30 day demo has expired. Visit www.vendor.example to purchase."

    Public Enum State As Int16
        Disconnected = 0
        Connected_No_Show = 1
        Connected_Show = 2
    End Enum

    Public Enum ParseResult
        Success = 0
        Fail_Packet_Header_Missing = 1
        Fail_Packet_Length_Incorrectly_Reported = 2
        Fail_Packet_Header_Malformed = 3
    End Enum

    Private _Name As String = String.Empty
    Private _Text As String = String.Empty
    Private _Position As Int16 = 0
    Private _Count As Int16 = 0
    Private _ShowState As State = State.Connected_No_Show
    ''' <summary>
    ''' The initial channel is read from application settings when the object is constructed.
    ''' </summary>
    Private _Channel As Int16 = My.Settings.channel
    Public pres As PowerPoint.Presentation
    Private _LastTimeStamp As DateTime
    Private _HasReceived As Boolean = False

    Private _RemoteIP As Net.IPAddress = Net.IPAddress.Parse("0.0.0.0")

    Private _PreviousIP As Net.IPAddress = Net.IPAddress.Parse("0.0.0.0")
    Private _PreviousTimeStamp As DateTime
    Private _IPClashes As Integer

    ''' <summary>
    ''' Header layout: bytes 0-7 hold the marker, 10-21 hold six Int16 fields, and 8-9 and 22-29
    ''' stay zero. Every CreatePacket call reuses this buffer, and its length of 30 is the smallest
    ''' packet ParsePacket accepts.
    ''' </summary>
    Private headerBytes As Byte() = New Byte(29) {}
    Private appnameBytes() As Byte = Encoding.UTF8.GetBytes("zalbeRia")


    Public Property IPClashes As Integer
        Get
            Return _IPClashes
        End Get
        Set(value As Integer)
            _IPClashes = value
        End Set
    End Property

    ReadOnly Property LastTimeStamp As DateTime
        Get
            Return _LastTimeStamp
        End Get
    End Property

    Property PreviousTimeStamp As DateTime
        Get
            Return _PreviousTimeStamp
        End Get
        Set(value As DateTime)
            _PreviousTimeStamp = value
        End Set
    End Property

    ReadOnly Property HasReceived
        Get
            Return _HasReceived
        End Get
    End Property

    ''' <summary>
    ''' Records a receipt the same way a successful ParsePacket does.
    ''' </summary>
    Public Sub SetTimeStamp()
        _LastTimeStamp = Now
        _HasReceived = True
    End Sub

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            ' Trailing whitespace is dropped, so the length that is sent reflects the trimmed
            ' string.
            _Text = RTrim(value)
        End Set
    End Property


    Property Position As Int16
        Get
            Return _Position
        End Get
        Set(value As Int16)
            _Position = value
        End Set
    End Property

    Property Count As Int16
        Get
            Return _Count
        End Get
        Set(value As Int16)
            _Count = value
        End Set
    End Property

    Property ShowState As State
        Get
            Return _ShowState
        End Get
        Set(value As State)
            _ShowState = value
            ' Leaving the shown state wipes the name, text, position and count, so a later packet
            ' carries empty strings and zeros. ParsePacket assigns _ShowState directly and skips
            ' this clearing.
            If _ShowState <> State.Connected_Show Then
                _Name = String.Empty
                _Text = String.Empty
                _Position = 0
                _Count = 0
            End If
        End Set
    End Property


    Public Property Channel As Int16
        Get
            Return _Channel
        End Get
        Set(value As Int16)
            _Channel = value
        End Set
    End Property

    Public Property RemoteIP As Net.IPAddress
        Get
            Return _RemoteIP
        End Get
        Set(value As Net.IPAddress)
            _RemoteIP = value
        End Set
    End Property


    Public Function CreatePacket() As Byte()
        If Not isActivated Then
            _Text = "Your 30 day trial of zalbeRia Add-in for PowerPoint has expired. Please visit www.vendor.example to purchase."
        End If

        Buffer.BlockCopy(appnameBytes, 0, headerBytes, 0, appnameBytes.Length)
        ' BitConverter writes in the machine's native byte order, so sender and receiver must
        ' share that order.
        Buffer.BlockCopy(BitConverter.GetBytes(CShort(_ShowState)), 0, headerBytes, 10, 2)
        Buffer.BlockCopy(BitConverter.GetBytes(_Position), 0, headerBytes, 12, 2)
        Buffer.BlockCopy(BitConverter.GetBytes(_Count), 0, headerBytes, 14, 2)
        ' The header stores UTF-8 byte counts, not character counts, because the body is UTF-8.
        Buffer.BlockCopy(BitConverter.GetBytes(CType((Encoding.UTF8.GetBytes(_Name).Length), Int16)), 0, headerBytes, 16, 2)

        If isActivated Then
            Buffer.BlockCopy(BitConverter.GetBytes(CType((Encoding.UTF8.GetBytes(_Text).Length), Int16)), 0, headerBytes, 18, 2)
        Else
            Buffer.BlockCopy(BitConverter.GetBytes(CType((Encoding.UTF8.GetBytes("Your 30 day trial of zalbeRia Add-in for PowerPoint has expired. Please visit www.vendor.example to purchase.").Length), Int16)), 0, headerBytes, 18, 2)
        End If

        Buffer.BlockCopy(BitConverter.GetBytes(_Channel), 0, headerBytes, 20, 2)

        Dim packetList As New List(Of Byte())
        packetList.Add(headerBytes)
        packetList.Add(Encoding.UTF8.GetBytes(_Name))
        packetList.Add(Encoding.UTF8.GetBytes(_Text))
        packetList.Add(New Byte(0) {})  'add on a null byte which will aid in string conversions. 

        ' Flattening copies everything into a new array, so the result does not alias headerBytes.
        ' For example, name "Slide" and text "Hi" give 30 + 5 + 2 + 1 = 38 bytes.
        Dim packet As Byte() = packetList.SelectMany(Function(x) x).ToArray
        Return packet
    End Function

    Public Function ParsePacket(rxPacket As Byte()) As ParseResult

        ' A buffer shorter than the header cannot hold the fixed fields.
        If rxPacket.Length < headerBytes.Length Then
            Return ParseResult.Fail_Packet_Header_Missing
        End If

        ' Only the first eight bytes are compared, as text, against the marker.
        If Encoding.UTF8.GetString(rxPacket, 0, appnameBytes.Length) <> Encoding.UTF8.GetString(appnameBytes) Then
            Return ParseResult.Fail_Packet_Header_Malformed
        End If

        Dim nameLength As Int16 = BitConverter.ToInt16(rxPacket, 16)
        Dim textLength As Int16 = BitConverter.ToInt16(rxPacket, 18)

        ' The total must equal the header plus both bodies plus the trailing zero byte. In the
        ' 38-byte example, 5 + 2 + 30 + 1 = 38 passes, and any extra or missing byte fails.
        If nameLength + textLength + headerBytes.Length + 1 <> rxPacket.Length Then
            Return ParseResult.Fail_Packet_Length_Incorrectly_Reported
        End If

        ' Fields are assigned only after every check passes, so a failed parse leaves the earlier
        ' state untouched. The state is cast directly from the Int16.
        _ShowState = CType(BitConverter.ToInt16(rxPacket, 10), State)
        _Position = BitConverter.ToInt16(rxPacket, 12)
        _Count = BitConverter.ToInt16(rxPacket, 14)
        _Channel = BitConverter.ToInt16(rxPacket, 20)

        _Name = Encoding.UTF8.GetString(rxPacket, headerBytes.Length, nameLength)
        _Text = Encoding.UTF8.GetString(rxPacket, headerBytes.Length + nameLength, textLength)

        ' A successful parse stamps the receipt just as SetTimeStamp does.
        _LastTimeStamp = Now
        _HasReceived = True

        Return ParseResult.Success
    End Function

End Class

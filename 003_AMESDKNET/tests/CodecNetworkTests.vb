Imports Xunit

''' <summary>The stand-in codec and in-process streaming. Shared by 001 and 003.</summary>
Public Class CodecNetworkTests

    ''' <summary>
    ''' The colour space value these tests pass for RGB24 frames. FrameTests uses the same 0.
    ''' </summary>
    Private Const RGB24 As UInteger = 0
    ''' <summary>
    ''' Every buffer delivered to OnBuffer, with its bytes read inside the callback rather than kept
    ''' as an address. xUnit makes a fresh instance for each test, so each test starts with an empty
    ''' list.
    ''' </summary>
    Private ReadOnly Received As New List(Of (Time As Double, Bytes As Byte(), Key As UInteger, User As Addr))
    Private ReadOnly OnBuffer As EXPORTS.PF_BUFFER_CALLBACK =
        Function(dSampleTime, pBuffer, nBufferLen, bIsKeyFrame, pUserData)
            ' Locked because delivery can happen while the test thread is reading the list, as in
            ' the network test that waits for it to fill.
            SyncLock Received
                Received.Add((dSampleTime, Read(pBuffer, CInt(nBufferLen)), bIsKeyFrame, pUserData))
            End SyncLock
            Return 0UI
        End Function

    ''' <summary>
    ''' The 24 bytes 10, 20, …, 240 make a 4x2 RGB24 frame (4 × 2 × 3 = 24). Every byte is distinct,
    ''' so a wrong crop or reordering shows up in the comparison.
    ''' </summary>
    Private ReadOnly Pixels As Byte() = Enumerable.Range(1, 24).Select(Function(i) CByte(i * 10)).ToArray()

    ''' <summary>
    ''' Decodes into a fresh 64-byte buffer. outSize goes in as the capacity and comes back as the
    ''' decoded length, which is then the count Read takes.
    ''' </summary>
    Private Function Decode(ByVal handle As UInteger, ByVal stream As Addr, ByVal size As UInteger) As Byte()
        Dim out = EXPORTS.HELPER_MALLOC(64), outSize As UInteger = 64
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_DECODE_EX(handle, stream, size, 1, out, outSize))
        Return Read(out, CInt(outSize))
    End Function

    <Fact>
    Public Sub FramesEncodedByEachFormComeBackByteForByte()
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, OnBuffer, 5UI)
        Dim frame = Frames.Frame(Pixels)
        Dim stream As Addr, size, key, layer As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT(0))
        ' A 4x2 RGB24 frame, cropped to its right half.
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_ENCODE_EX(handle, frame, RGB24, 4, 2, 0, 2, 0, 2, 2, stream, size, key, 0, 24, 1234UL))
        ' A 4x2 RGB24 row is 12 bytes. The right half of row 0 is bytes 6–11 (70…120), and the
        ' right half of row 1 is bytes 18–23 (190…240).
        Dim right = Pixels.Skip(6).Take(6).Concat(Pixels.Skip(18)).ToArray()
        Assert.Equal(right, Decode(handle, stream, size))
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_GET_LAYER_ID(stream, size, layer))
        ' The encoded buffer is marked as a key frame on layer 0.
        Assert.Equal((1UI, 0UI), (key, layer))
        ' Unlike the _EX form, AMESDK_CODEC_DECODE hands the decoded frame to the handle's buffer
        ' callback. Received gains one entry carrying the 1234 timestamp given to the encoder and
        ' the user data 5 from AMESDK_CREATE.
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_DECODE(handle, stream, size, key))
        Assert.Equal({(1234.0, right, 1UI, CType(5, Addr))}, Received)

        Dim timestamp, decodeTime As ULong
        ' Encoding the whole frame returns all 24 bytes on decode, and both output timestamps echo
        ' the 55 passed in.
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_ENCODE(handle, frame, RGB24, 4UI, 2UI, stream, size, key, 0, 55UL, timestamp, decodeTime))
        Assert.Equal(Pixels, Decode(handle, stream, size))
        Assert.Equal((55UL, 55UL), (timestamp, decodeTime))
        ' After SET_FORMAT records 4x2 RGB24 on the handle, the shortest ENCODE overload gets only
        ' a byte count and a timestamp, yet the same 24 bytes decode back.
        EXPORTS.AMESDK_SET_FORMAT(handle, RGB24, 4, 2, 24, 30.0)
        Assert.Equal(0UI, EXPORTS.AMESDK_CODEC_ENCODE(handle, frame, 24UI, stream, size, 99UL, timestamp))
        Assert.Equal(Pixels, Decode(handle, stream, size))
        Assert.Equal(99UL, timestamp)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub AClientJoinsAServerInTheProcessAndReceivesItsQueuedBuffers()
        Dim events As New List(Of String)
        ' Each network callback only logs what it receives. The order of events is asserted at the
        ' end of the test.
        Dim join As EXPORTS.PF_NETWORK_JOIN_SESSION_CALLBACK = Function(n, user, address, data) Log(events, $"join {n} {user} {address:X} {data}")
        Dim leave As EXPORTS.PF_NETWORK_LEAVE_SESSION_CALLBACK = Function(n, user, address, data) Log(events, $"leave {n} {user} {address:X} {data}")
        Dim setProperty As EXPORTS.PF_NETWORK_SET_CUSTOM_PROPERTY_CALLBACK = Function(n, name, text, data) Log(events, $"set {name}={text}")
        ' Log always returns 0, so the get callback answers every name with "high". The name
        ' arrives as an address and is read with AnsiAt.
        Dim getProperty As EXPORTS.PF_NETWORK_GET_CUSTOM_PROPERTY_CALLBACK = Function(n, name, data) If(Log(events, $"get {AnsiAt(name)}") = 0, "high", "")

        ' The server handle has no buffer callback. In this test it only queues buffers for a
        ' client.
        Dim server = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        ' Every setter must return 0. Port 8554, account "alice" and session name "live" are the
        ' values the client URL below names.
        Assert.Equal({0UI, 0UI, 0UI, 0UI, 0UI, 0UI, 0UI, 0UI, 0UI}, {
            EXPORTS.AMESDK_NETWORK_SET_STREAMING_PORT(server, CUShort(8554)),
            EXPORTS.AMESDK_NETWORK_SET_VIDEO_STREAM_FORMAT(server, 0, &H32595559UI, 640, 480, 16, 30.0, 4000000),
            EXPORTS.AMESDK_NETWORK_SET_AUDIO_STREAM_FORMAT(server, 0, 0, 2, 16, 48000, 128000),
            EXPORTS.AMESDK_NETWORK_SET_SESSION_NAME(server, 0UI, "live"),
            EXPORTS.AMESDK_NETWORK_SET_STREAMING_ADAPTER(server, "lo"),
            EXPORTS.AMESDK_NETWORK_SET_SERVER_NAME(server, "cams"),
            EXPORTS.AMESDK_NETWORK_SET_USER_ACCOUNT(server, "alice", "secret"),
            EXPORTS.AMESDK_NETWORK_SET_STREAMING_FOLDER(server, "/srv/www", "live"),
            EXPORTS.AMESDK_NETWORK_SET_PID(server, 1, 2, 3, 256, 257, 258, 27, 15)})
        ' The 42 given here is the user data that the join and leave callbacks log.
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_CALLBACK(server, join, leave, setProperty, getProperty, 42))
        Dim sessionName As Addr
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_GET_SESSION_NAME(server, 0UI, sessionName))
        Assert.Equal("live", AnsiAt(sessionName))

        ' These buffers are queued before any client exists: two video buffers and one media
        ' buffer, then two audio buffers, timestamped 100, 200, 300 and 100.
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER(server, 0, Frame(1, 2, 3), 3, 1, 0, 100UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER_EX(server, 0, Frame(4, 5), 2, 0, 0, 200UL, 200UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_MEDIA_STREAM_BUFFER(server, 0, Frame(6), 1, 0, 300UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER(server, 0, Frame(7, 7), 2, 0, 100UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER_EX(server, 0, 1, Frame(8), 1, 0, 100UL))

        Dim client = EXPORTS.AMESDK_CREATE("rtsp://alice@localhost:8554/live", 0UI, 0UI, 0UI, OnBuffer, 7UI)
        ' Connecting joins the in-process server, which logs the join event.
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_CONNECT_STREAMING_SERVER(client))
        Dim bytes, count, clients As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS(server, 0, bytes, count, clients))
        ' Video statistics include the media buffer: 3 + 2 + 1 = 6 bytes in 3 buffers, seen by 1
        ' client. Audio holds 2 + 1 = 3 bytes in 2 buffers.
        Assert.Equal((6UI, 3UI, 1UI), (bytes, count, clients))
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_GET_AUDIO_STREAM_STATISTICS(server, 0, bytes, count, clients))
        Assert.Equal((3UI, 2UI, 1UI), (bytes, count, clients))
        ' A property set on the client reaches the server's set callback and is logged as "set
        ' quality=high".
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_CUSTOM_PROPERTY(client, "quality", "high"))
        Dim value As Addr
        ' The name is passed as a null-terminated char array. The server's get callback answers
        ' "high", which comes back as an ANSI string at value.
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_GET_CUSTOM_PROPERTY(client, ("bitrate" & vbNullChar).ToCharArray(), value))
        Assert.Equal("high", AnsiAt(value))
        ' A property set on the server itself does not reach its own callbacks: the expected log
        ' has no "set mode=fast".
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_SET_CUSTOM_PROPERTY(server, "mode", "fast"))

        ' The queued buffers are delivered to OnBuffer only once the client runs, so the test
        ' waits for the three video-side buffers.
        Assert.Equal(0UI, EXPORTS.AMESDK_RUN(client))
        WaitUntil(Function() Received.Count >= 3)
        Assert.Equal(0UI, EXPORTS.AMESDK_DESTROY(client))
        ' The expected list holds only the video and media buffers, in queue order, each with the
        ' user data 7 from the client's AMESDK_CREATE. The audio buffers are not among them.
        Assert.Equal({(100.0, New Byte() {1, 2, 3}, 1UI, CType(7, Addr)), (200.0, New Byte() {4, 5}, 0UI, CType(7, Addr)), (300.0, New Byte() {6}, 1UI, CType(7, Addr))}, Received)
        ' Destroying the client produced the leave event. The address is the one the localhost
        ' connection came from.
        Assert.Equal({"join 0 alice 7F000001 42", "set quality=high", "get bitrate", "leave 0 alice 7F000001 42"}, events)
        EXPORTS.AMESDK_DESTROY(server)
    End Sub

    ''' <summary>
    ''' Returns 0 so each network callback can return Log's result directly. The lock guards events
    ''' against calls made during delivery.
    ''' </summary>
    Private Shared Function Log(ByVal events As List(Of String), ByVal text As String) As UInteger
        SyncLock events
            events.Add(text)
        End SyncLock
        Return 0
    End Function

    <Fact>
    Public Sub KeyFramesComeFirstEveryGopthAndWhenForced()
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        ' The 3 in this format call sets the key-frame spacing checked below.
        EXPORTS.AMESDK_SET_FORMAT(handle, RGB24, 4, 2, 24, 30.0, 0, 1000000, 8000, 3, 0, 0)
        Dim frame = Frames.Frame(Pixels), stream As Addr, size, key As UInteger
        Dim keys As New List(Of UInteger)
        For Each force In {0UI, 0UI, 1UI, 0UI, 0UI, 0UI, 0UI}
            ' The last argument forces a key frame when it is 1.
            EXPORTS.AMESDK_CODEC_ENCODE(handle, frame, RGB24, 4UI, 2UI, stream, size, key, force)
            keys.Add(key)
        Next
        ' Key frames fall on frames 0, 3 and 6, every third one counting from the first. Frame 2
        ' is a key frame only because it was forced, and forcing does not restart the count.
        Assert.Equal({1UI, 0UI, 1UI, 1UI, 0UI, 0UI, 1UI}, keys)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub ADecodeBufferTooSmallGetsTheSizeAndHardwareEncodersAreNotSupported()
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        Dim stream As Addr, size, key As UInteger
        EXPORTS.AMESDK_CODEC_ENCODE(handle, Frames.Frame(Pixels), RGB24, 4UI, 2UI, stream, size, key)
        ' The buffer holds 24 bytes, but outSize claims 23, one short of the decoded 4x2 RGB24
        ' frame.
        Dim out = EXPORTS.HELPER_MALLOC(24), outSize As UInteger = 23
        ' A capacity that is too small returns 10 and writes the needed size, 24, back into
        ' outSize.
        Assert.Equal(10UI, EXPORTS.AMESDK_CODEC_DECODE_EX(handle, stream, size, key, out, outSize))
        Assert.Equal(24UI, outSize)
        ' Both non-zero kinds tried here return 6, while kind 0 returned 0 in the first test.
        Assert.Equal({6UI, 6UI}, {EXPORTS.AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT(1), EXPORTS.AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT(5)})
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub AConnectWithNoServerOnThePortFails()
        Dim server = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        EXPORTS.AMESDK_NETWORK_SET_STREAMING_PORT(server, CUShort(8554))
        ' The client names port 9554 while the server listens on 8554, so there is nothing to
        ' connect to.
        Dim client = EXPORTS.AMESDK_CREATE("rtsp://bob@localhost:9554/live", 0UI, 0UI, 0UI, OnBuffer, 0UI)
        Assert.Equal(11UI, EXPORTS.AMESDK_NETWORK_CONNECT_STREAMING_SERVER(client))
        ' Without a connection, setting a property fails with the same 11 as the connect.
        Assert.Equal(11UI, EXPORTS.AMESDK_NETWORK_SET_CUSTOM_PROPERTY(client, "quality", "high"))
        EXPORTS.AMESDK_DESTROY(client) : EXPORTS.AMESDK_DESTROY(server)
    End Sub

    <Fact>
    Public Sub AStreamQueueDropsItsOldestBufferPast64()
        Dim server = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        ' One 70-byte buffer is queued 70 times with lengths 1 to 70, so each queued entry has a
        ' different size.
        Dim buffer = Frames.Frame(New Byte(69) {})
        For size = 1UI To 70UI
            EXPORTS.AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER(server, 1, buffer, size, 0)
        Next
        Dim bytes, count, clients As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS(server, 1, bytes, count, clients))
        ' Only the newest 64 entries remain, sizes 7 to 70, which sum to (7 + 70) × 64 / 2 = 2464.
        ' No client has joined, so the client count is 0.
        Assert.Equal((CUInt(Enumerable.Range(7, 64).Sum()), 64UI, 0UI), (bytes, count, clients))
        EXPORTS.AMESDK_DESTROY(server)
    End Sub

End Class

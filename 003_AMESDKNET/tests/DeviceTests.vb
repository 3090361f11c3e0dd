Imports System.Threading
Imports Xunit

''' <summary>Find, open and run capture devices. Shared by 001 and 003.</summary>
Public Class DeviceTests

    ''' <summary>
    ''' Keeps each delivered frame with its first byte and the byte before last. In the
    ''' 2-byte-per-pixel layouts these tests check, those are the luma samples of the first and last
    ''' pixel.
    ''' </summary>
    Private ReadOnly Frames As New List(Of (Time As Double, Address As Addr, Length As UInteger, Key As UInteger, User As Addr, First As Byte, Last As Byte))
    Private ReadOnly OnFrame As EXPORTS.PF_BUFFER_CALLBACK =
        Function(dSampleTime, pBuffer, nBufferLen, bIsKeyFrame, pUserData)
            Dim bytes = Read(pBuffer, CInt(nBufferLen))
            ' Locked because RUN delivers frames while the test thread reads Frames.
            SyncLock Frames
                Frames.Add((dSampleTime, pBuffer, nBufferLen, bIsKeyFrame, pUserData, bytes(0), bytes(bytes.Length - 2)))
            End SyncLock
            Return 0UI
        End Function

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the same two device
    ''' names in AMESDK_DEVICES.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("AMESDK_DEVICES", "Cam One;Cam Two")
    End Sub

    ''' <summary>
    ''' Opens a device with OnFrame and user data 77. It fails the test at once if CREATE returns 0,
    ''' which is how a name is refused.
    ''' </summary>
    Private Function Open(Optional ByVal name As String = "Cam One") As UInteger
        Dim handle = EXPORTS.AMESDK_CREATE(name, 0UI, 0UI, 0UI, OnFrame, 77UI)
        Assert.NotEqual(0UI, handle)
        Return handle
    End Function

    <Fact>
    Public Sub FindDevices()
        ' Sound card names come from a variable of their own and are set before
        ' SET_SYSTEM_CONFIGURATION runs.
        Environment.SetEnvironmentVariable("AMESDK_SOUNDCARDS", "Speakers;Headset")
        Assert.Equal(0UI, EXPORTS.AMESDK_SET_SYSTEM_CONFIGURATION(0))
        Dim video As Addr, videoSize As UInteger, venc As Addr, vencSize As UInteger, audio As Addr, audioSize As UInteger, aenc As Addr, aencSize As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION(video, videoSize, venc, vencSize, audio, audioSize, aenc, aencSize))
        ' The names are packed with a null after each, so "Cam Two" starts 8 bytes in (7
        ' characters plus the null).
        Assert.Equal({"Cam One", "Cam Two"}, {AnsiAt(video), AnsiAt(video + 8UI)})
        ' Each device counts as both a video and an audio source, and no encoders are listed.
        Assert.Equal((2UI, 2UI, 0UI, 0UI), (videoSize, audioSize, vencSize, aencSize))
        ' The second enumeration call also fills audio with the same packed names.
        Assert.Equal(0UI, EXPORTS.AMESDK_CAPTURE_DEVICE_ENUMERATION(video, videoSize, venc, vencSize, audio, audioSize, aenc, aencSize))
        Assert.Equal({"Cam One", "Cam Two"}, {AnsiAt(audio), AnsiAt(audio + 8UI)})
        Dim soundCard As Addr
        ' A second argument of 0 starts the enumeration over at the first card. A 1 moves on to
        ' the next card.
        Assert.Equal(0UI, EXPORTS.AMESDK_SOUNDCARD_ENUMERATION(soundCard, 0))
        Assert.Equal("Speakers", AnsiAt(soundCard))
        Assert.Equal(0UI, EXPORTS.AMESDK_SOUNDCARD_ENUMERATION(soundCard, 1))
        Assert.Equal("Headset", AnsiAt(soundCard))
        ' Moving past the last card returns 1. Starting over with 0 succeeds and gives "Speakers"
        ' again.
        Assert.Equal({1UI, 0UI}, {EXPORTS.AMESDK_SOUNDCARD_ENUMERATION(soundCard, 1), EXPORTS.AMESDK_SOUNDCARD_ENUMERATION(soundCard, 0)})
        Assert.Equal("Speakers", AnsiAt(soundCard))
    End Sub

    <Fact>
    Public Sub CaptureDeliversFramesToTheCallbacks()
        ' CREATE_EX opens "Cam Two" with OnFrame in a later position than AMESDK_CREATE uses. The
        ' last argument, 55, is the user data the frames carry.
        Dim handle = EXPORTS.AMESDK_CREATE_EX("Cam Two", 1UI, 0UI, 0UI, Nothing, 0UI, 0UI, 0UI, 0UI, 0UI, OnFrame, 0UI, 0UI, 0UI, 55UI)
        ' STEP delivers its frames before returning: two frames, at 0 and 1/30 s.
        Assert.Equal(0UI, EXPORTS.AMESDK_STEP(handle, 2))
        Assert.Equal({0.0, 1 / 30.0}, Frames.Select(Function(f) f.Time))
        ' With no SET_FORMAT, every frame is 640 × 480 × 2 = 614400 bytes and marked as a key
        ' frame.
        Assert.All(Frames, Sub(f) Assert.Equal((640UI * 480UI * 2UI, 1UI, CType(55, Addr)), (f.Length, f.Key, f.User)))
        Assert.Equal(0UI, EXPORTS.AMESDK_RUN(handle))
        ' RUN delivers frames on its own, so the test waits for at least six.
        WaitUntil(Function() Frames.Count >= 6)
        Assert.Equal(0UI, EXPORTS.AMESDK_PAUSE(handle))
        Dim paused = Frames.Count
        ' After PAUSE, the frame count must stay the same for 100 ms.
        Thread.Sleep(100)
        Assert.True(paused >= 6 AndAlso Frames.Count = paused)
        Assert.Equal(0UI, EXPORTS.AMESDK_STOP(handle))
        Frames.Clear()
        ' After STOP, stepping starts again at sample time 0.
        Assert.Equal(0UI, EXPORTS.AMESDK_STEP(handle, 1))
        Assert.Equal(0.0, Frames.Single().Time)
        Assert.Equal(0UI, EXPORTS.AMESDK_DESTROY(handle))
    End Sub

    <Fact>
    Public Sub InputAndFormatSettingsAreKeptAndShapeTheFrames()
        Dim handle = Open()
        Dim u1, u2, u3, u4, u5, u6, u7, u8, u9, u10, u11, u12, u13, u14, u15, u16, u17, u18, u19, u20, u21, u22, u23, u24, u25 As UInteger, fps As Double
        Assert.Equal(0UI, EXPORTS.AMESDK_AUTO_STANDARD_DETECTION(handle, u1))
        Assert.Equal(1UI, u1)
        ' Standard and input each read back exactly as written.
        EXPORTS.AMESDK_SET_STANDARD(handle, &H10) : EXPORTS.AMESDK_GET_STANDARD(handle, u1)
        EXPORTS.AMESDK_SET_INPUT(handle, 2) : EXPORTS.AMESDK_GET_INPUT(handle, u2)
        Assert.Equal((&H10UI, 2UI), (u1, u2))
        ' The video, audio and audio-with-bit-rate SET_FORMAT overloads each keep their own
        ' values, read back by the matching GET_FORMAT overload.
        Assert.Equal(0UI, EXPORTS.AMESDK_SET_FORMAT(handle, &H30323449UI, 320, 240, 12, 25.0))
        Assert.Equal(0UI, EXPORTS.AMESDK_SET_FORMAT(handle, 1, 8, 22050))
        Assert.Equal(0UI, EXPORTS.AMESDK_SET_FORMAT(handle, 1UI, 8UI, 22050UI, 64000UI))
        ' This longer form is kept apart from the 5-argument video format: the GET_FORMAT below
        ' still returns 320x240 at 25 fps.
        Assert.Equal(0UI, EXPORTS.AMESDK_SET_FORMAT(handle, 0, 1280, 720, 24, 60.0, 1, 4000000, 8000, 30, 0, 3))
        EXPORTS.AMESDK_GET_FORMAT(handle, u1, u2, u3, u4, fps)
        Assert.Equal((&H30323449UI, 320UI, 240UI, 12UI, 25.0), (u1, u2, u3, u4, fps))
        EXPORTS.AMESDK_GET_FORMAT(handle, u1, u2, u3)
        Assert.Equal((1UI, 8UI, 22050UI), (u1, u2, u3))
        EXPORTS.AMESDK_GET_FORMAT(handle, u1, u2, u3, u4)
        Assert.Equal((1UI, 8UI, 22050UI, 64000UI), (u1, u2, u3, u4))
        EXPORTS.AMESDK_GET_FORMAT_EX(handle, u1, u2, u3, u4, fps, u5, u6, u7, u8, u9, u10, u11, u12, u13, u14, u15, u16, u17, u18, u19, u20, u21, u22, u23, u24, u25)
        ' GET_FORMAT_EX returns the longer form's values: 1280x720 at 60 fps, then 1, 4000000,
        ' 8000 and 30, with the final 3 landing in u24.
        Assert.Equal((1280UI, 720UI, 60.0, 1UI, 4000000UI, 8000UI, 30UI, 3UI), (u2, u3, fps, u8, u9, u10, u11, u24))
        EXPORTS.AMESDK_SET_FORMAT_EX(handle, 0, 800, 600, 24, 50.0, 2, 41, 1, 0, 2000000, 6000, 15, 0, 2, 1, 1, 0, 1, 0, 10, 40, 0, 0, 0, 0, 4)
        EXPORTS.AMESDK_GET_FORMAT(handle, u1, u2, u3, u4, fps, u5, u6, u7, u8, u9, u10, u11)
        ' The 12-output GET_FORMAT reads the values from SET_FORMAT_EX: 800x600 at 50 fps,
        ' 2000000, 15 and the final 4.
        Assert.Equal((800UI, 600UI, 50.0, 2000000UI, 15UI, 4UI), (u2, u3, fps, u6, u8, u11))

        ' Each display and audio setting reads back through its getter.
        EXPORTS.AMESDK_SET_DEINTERLACE(handle, 1) : EXPORTS.AMESDK_SET_REGION_DISPLAY(handle, 8, 16, 64, 32)
        EXPORTS.AMESDK_SET_DOUBLE_FRAMERATE(handle, 1) : EXPORTS.AMESDK_SET_DOWNSAMPLE_SCALE(handle, 2)
        EXPORTS.AMESDK_SET_AUDIO_SOUND_RENDERER(handle, 1) : EXPORTS.AMESDK_SET_VOLUME(handle, 60)
        EXPORTS.AMESDK_GET_DEINTERLACE(handle, u1) : EXPORTS.AMESDK_GET_REGION_DISPLAY(handle, u2, u3, u4, u5)
        EXPORTS.AMESDK_GET_DOUBLE_FRAMERATE(handle, u6) : EXPORTS.AMESDK_GET_DOWNSAMPLE_SCALE(handle, u7)
        EXPORTS.AMESDK_GET_AUDIO_SOUND_RENDERER(handle, u8) : EXPORTS.AMESDK_GET_VOLUME(handle, u9)
        Assert.Equal({1UI, 8UI, 16UI, 64UI, 32UI, 1UI, 2UI, 1UI, 60UI}, {u1, u2, u3, u4, u5, u6, u7, u8, u9})
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_REFRESH_DISPLAY_WINDOW(handle))

        ' The pattern's bars run white to black from left to right: mirror and zoom move them.
        EXPORTS.AMESDK_SET_FORMAT(handle, &H32595559UI, 640, 480, 16, 30.0)
        ' The first frame is unmirrored: its first luma is 235 (white) and its last is 16 (black).
        EXPORTS.AMESDK_STEP(handle, 1)
        ' A horizontal mirror swaps the bars, so the second frame starts at 16 and ends at 235.
        EXPORTS.AMESDK_SET_MIRROR(handle, 1, 0)
        EXPORTS.AMESDK_GET_MIRROR(handle, u1, u2)
        EXPORTS.AMESDK_STOP(handle)
        EXPORTS.AMESDK_STEP(handle, 1)
        EXPORTS.AMESDK_SET_MIRROR(handle, 0, 0)
        ' A 2x zoom from the top-left corner keeps only the left part of the bars, so the third
        ' frame ends at 145 rather than black.
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_ZOOM(handle, 0, 0, 2.0))
        EXPORTS.AMESDK_STOP(handle)
        EXPORTS.AMESDK_STEP(handle, 1)
        ' GET_MIRROR was called while horizontal mirroring was on, so it reported 1 and 0.
        Assert.Equal((1UI, 0UI), (u1, u2))
        Assert.Equal({(235, 16), (16, 235), (235, 145)}, Frames.Select(Function(f) (CInt(f.First), CInt(f.Last))))
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub TunerAndSignal()
        Dim handle = Open()
        ' An unknown name still gets a handle, but the device reports no signal present.
        Dim other = Open("Cam Nine")
        Dim bandwidth, mode, frequency, present, absent, strength, quality, locked, signal, fps As UInteger
        EXPORTS.AMESDK_SET_BANDWIDTH(handle, 6) : EXPORTS.AMESDK_SET_MODE(handle, 2) : EXPORTS.AMESDK_SET_FREQUENCY(handle, 55250)
        EXPORTS.AMESDK_GET_BANDWIDTH(handle, bandwidth) : EXPORTS.AMESDK_GET_MODE(handle, mode) : EXPORTS.AMESDK_GET_FREQUENCY(handle, frequency)
        EXPORTS.AMESDK_GET_PRESENT(handle, present) : EXPORTS.AMESDK_GET_PRESENT(other, absent)
        Assert.Equal({6UI, 2UI, 55250UI, 1UI, 0UI}, {bandwidth, mode, frequency, present, absent})
        EXPORTS.AMESDK_GET_STRENGTH(handle, strength) : EXPORTS.AMESDK_GET_FPS(handle, fps)
        ' Before RUN, both strength and fps read 0.
        Assert.Equal((0UI, 0UI), (strength, fps))
        EXPORTS.AMESDK_SET_FORMAT(handle, &H32595559UI, 64, 48, 16, 59.94)
        EXPORTS.AMESDK_RUN(handle)
        EXPORTS.AMESDK_GET_STRENGTH(handle, strength) : EXPORTS.AMESDK_GET_QUALITY(handle, quality)
        EXPORTS.AMESDK_GET_LOCK(handle, locked) : EXPORTS.AMESDK_GET_SIGNAL_LOCK(handle, signal) : EXPORTS.AMESDK_GET_FPS(handle, fps)
        ' While running, strength and quality read 100, both locks read 1, and 59.94 fps is
        ' reported as 60.
        Assert.Equal({100UI, 100UI, 1UI, 1UI, 60UI}, {strength, quality, locked, signal, fps})
        EXPORTS.AMESDK_DESTROY(handle) : EXPORTS.AMESDK_DESTROY(other)
    End Sub

    <Fact>
    Public Sub DevicePropertiesAreKeptPerPropertyAndSubChannel()
        Dim handle = Open()
        Dim camera, unset, procamp, compression, custom As UInteger
        ' The last argument selects a sub-channel. The 40 written to channel 1 reads back as 0 on
        ' channel 0.
        EXPORTS.AMESDK_SET_CAMERACONTROL_PROPERTY(handle, 3, 40, 1)
        EXPORTS.AMESDK_SET_VIDEOPROCAMP_PROPERTY(handle, 0, 128)
        EXPORTS.AMESDK_SET_VIDEOCOMPRESSION_PROPERTY(handle, 2, 90)
        EXPORTS.AMESDK_SET_CUSTOM_PROPERTY(handle, 7, 12345)
        EXPORTS.AMESDK_GET_CAMERACONTROL_PROPERTY(handle, 3, camera, 1) : EXPORTS.AMESDK_GET_CAMERACONTROL_PROPERTY(handle, 3, unset, 0)
        EXPORTS.AMESDK_GET_VIDEOPROCAMP_PROPERTY(handle, 0, procamp) : EXPORTS.AMESDK_GET_VIDEOCOMPRESSION_PROPERTY(handle, 2, compression)
        EXPORTS.AMESDK_GET_CUSTOM_PROPERTY(handle, 7, custom)
        Assert.Equal({40UI, 0UI, 128UI, 90UI, 12345UI}, {camera, unset, procamp, compression, custom})
        Assert.Equal(0UI, EXPORTS.AMESDK_GET_VIDEOPROCAMP_PROPERTY_PAGE(handle, 0))
        Dim buffer = EXPORTS.HELPER_MALLOC(8)
        Write(buffer, {1, 2, 3, 4, 5, 6, 7, 8})
        ' Stores only the first 6 of the 8 bytes as property 9.
        Assert.Equal(0UI, EXPORTS.AMESDK_SET_CUSTOM_PROPERTY_EX(handle, 9, buffer, 6))
        Write(buffer, {0, 0, 0, 0, 0, 0, 0, 9})
        ' Asks for 4 bytes. Only bytes 0–3 change, while the zeros in bytes 4–6 and the 9 in byte
        ' 7 are left alone.
        Assert.Equal(0UI, EXPORTS.AMESDK_GET_CUSTOM_PROPERTY_EX(handle, 9, buffer, 4))
        Assert.Equal(New Byte() {1, 2, 3, 4, 0, 0, 0, 9}, Read(buffer, 8))
        EXPORTS.HELPER_FREE(buffer)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub MemoryHelpers()
        Dim source = EXPORTS.HELPER_MALLOC(4)
        Dim destination = EXPORTS.HELPER_MALLOC(4)
        Assert.True(source <> 0 AndAlso destination <> 0)
        Write(source, {10, 20, 30, 40})
        ' MEMCPY returns the destination address and copies 3 bytes, so the fourth destination
        ' byte still reads 0.
        Assert.Equal(destination, EXPORTS.HELPER_MEMCPY(destination, source, 3))
        Assert.Equal(New Byte() {10, 20, 30, 0}, Read(destination, 4))
        Dim value As Integer = &H11223344
        ' HELPER_OBJPTR gives the address of value. Its first byte is &H44, the low byte of
        ' &H11223344, as on a little-endian machine.
        Assert.Equal(&H44, Read(EXPORTS.HELPER_OBJPTR(value), 1)(0))
        EXPORTS.HELPER_FREE(source)
        EXPORTS.HELPER_FREE(destination)
    End Sub

    <Fact>
    Public Sub EmptyNameUnknownAndDestroyedHandlesAreRefused()
        ' Both CREATE forms refuse an empty name by returning handle 0.
        Assert.Equal(0UI, EXPORTS.AMESDK_CREATE("", 0UI, 0UI, 0UI, OnFrame, 0UI))
        Assert.Equal(0UI, EXPORTS.AMESDK_CREATE_EX("", 0UI, 0UI, 0UI, OnFrame, 0UI, 0UI, 0UI, 0UI))
        Dim handle = Open()
        Dim value As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_DESTROY(handle))
        ' A destroyed handle gets 4 from every call, including a second DESTROY. The unknown
        ' handle 12345 gets 4 as well.
        Assert.Equal({4UI, 4UI, 4UI, 4UI}, {EXPORTS.AMESDK_RUN(handle), EXPORTS.AMESDK_GET_STANDARD(handle, value),
                                          EXPORTS.AMESDK_DESTROY(handle), EXPORTS.AMESDK_SET_VOLUME(12345, 1)})
        ' A callback that destroys its own device gets no further frame.
        Dim delivered = 0
        Dim destroyOwn As EXPORTS.PF_BUFFER_CALLBACK =
            Function(dSampleTime, pBuffer, nBufferLen, bIsKeyFrame, pUserData)
                delivered += 1
                Return EXPORTS.AMESDK_DESTROY(handle)
            End Function
        ' The lambda captures the variable handle, so after this assignment destroyOwn destroys
        ' the very device that calls it.
        handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, destroyOwn, 0UI)
        Assert.Equal(0UI, EXPORTS.AMESDK_STEP(handle, 3))
        ' STEP(3) returns 0 but delivers only one frame, because the first callback destroyed the
        ' device. RUN then returns 4.
        Assert.Equal((1, 4UI), (delivered, EXPORTS.AMESDK_RUN(handle)))
    End Sub

    <Fact>
    Public Sub SettingsOfOneSubChannelStayApartFromAnother()
        ' This overload takes a second callback and user-data pair. Sub-channel 0 reports user
        ' data 1 and sub-channel 1 reports 2.
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, OnFrame, 1UI, 0UI, OnFrame, 2UI)
        Dim h0, v0, h1, v1, volume0, volume1 As UInteger
        ' The trailing 1 applies the mirror to sub-channel 1 only, so channel 0 stays unmirrored.
        EXPORTS.AMESDK_SET_MIRROR(handle, 1, 1, 1)
        EXPORTS.AMESDK_SET_VOLUME(handle, 30, 0) : EXPORTS.AMESDK_SET_VOLUME(handle, 70, 1)
        EXPORTS.AMESDK_GET_MIRROR(handle, h0, v0, 0) : EXPORTS.AMESDK_GET_MIRROR(handle, h1, v1, 1)
        EXPORTS.AMESDK_GET_VOLUME(handle, volume0, 0) : EXPORTS.AMESDK_GET_VOLUME(handle, volume1, 1)
        Assert.Equal({0UI, 0UI, 1UI, 1UI, 30UI, 70UI}, {h0, v0, h1, v1, volume0, volume1})
        EXPORTS.AMESDK_STEP(handle, 1)
        ' One STEP delivers a frame for each sub-channel. Channel 0 starts at 235, and mirrored
        ' channel 1 starts at 16.
        Assert.Equal({(CType(1, Addr), 235), (CType(2, Addr), 16)}, Frames.Select(Function(f) (f.User, CInt(f.First))))
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

End Class

Imports System.IO
Imports System.Runtime.InteropServices
Imports Xunit

''' <summary>Record, play back and manage recordings. Shared by 001 and 003.</summary>
Public Class RecordingTests

    ''' <summary>
    ''' Colour-space value for RGB24. Record writes it, and the playback and file-info checks expect
    ''' it back.
    ''' </summary>
    Private Const RGB24 As UInteger = 0
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test writes its recordings into its
    ''' own temporary folder.
    ''' </summary>
    Private ReadOnly Folder As String = TempFolder()

    ''' <summary>Writes a recording: RGB24 2x1 video and 16-bit stereo audio, three video samples from
    ''' firstTime on, 100 apart, with section, motion, GPS and position data, two audio samples and one
    ''' metadata record.</summary>
    Private Function Record(ByVal name As String, ByVal firstTime As ULong, Optional ByVal close As Boolean = True) As UInteger
        ' Record and Play open the path with the same AMESDK_CREATE call. Here the handle then
        ' receives the FILE_SET_* writes.
        Dim handle = EXPORTS.AMESDK_CREATE(Path.Combine(Folder, name), 0UI, 0UI, 0UI, Nothing, 0UI)
        ' Video is RGB24 2x1 at 24 bits and 25 fps. The last argument, 3, comes back as the flags
        ' in PlayARecordingBack and as m_dwVideoCustomFlags in ManageRecordings.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_VIDEO_STREAM_FORMAT(handle, RGB24, 2, 1, 24, 25.0, 3))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_AUDIO_STREAM_FORMAT(handle, 0, 2, 16, 48000))
        ' Three samples i = 0 to 2 are stamped firstTime, +100 and +200. Sample i holds the bytes
        ' i, 1, 2, 3, 4, 5, which is 6 bytes for 2x1 RGB24. Only sample 0 is marked key. All three
        ' carry the same section (number 1, stopping at sample 2 and firstTime + 200). Only sample
        ' 1 carries motion, at strength 80. GPS longitude is 121.5 + i.
        For i = 0UI To 2UI
            Dim time = firstTime + 100UL * i
            Dim section As New EXPORTS.AMESDK_SECTION_INFO With {.m_nSectionNumber = 1, .m_nStopSample = 2, .m_nStopTimeStamp = firstTime + 200UL}
            Dim motion As New EXPORTS.AMESDK_MOTION_INFO With {.m_nStartSample = i, .m_nStopSample = i, .m_nStrength = CByte(If(i = 1, 80, 0))}
            Dim gps As New EXPORTS.AMESDK_GPS_INFO With {.m_nStartSample = i, .m_dLongitude = 121.5 + i, .m_dLatitude = 25.0, .m_dSpeed = 40, .m_dAngle = 90, .m_bIsVaild = 1}
            Dim position As New EXPORTS.AMESDK_POS_INFO With {.m_nStartSample = i, .m_nStartTimeStamp = time}
            Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_VIDEO_STREAM_BUFFER(handle, Frame(CByte(i), 1, 2, 3, 4, 5), 6, If(i = 0, 1UI, 0UI), 0, time, section, If(i = 1, motion, Nothing), gps, position))
        Next
        ' Each audio sample is 8 bytes, two frames of 16-bit stereo, stamped firstTime and
        ' firstTime + 100. The 77, 78 metadata record sits between them at firstTime + 50.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_AUDIO_STREAM_BUFFER(handle, Frame(1, 0, 2, 0, 3, 0, 4, 0), 8, 0, firstTime))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_AUDIO_STREAM_BUFFER(handle, Frame(5, 0, 6, 0, 7, 0, 8, 0), 8, 0, firstTime + 100UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_METADATA(handle, Frame(77, 78), 2, 0, firstTime + 50UL))
        ' With close False the caller keeps the open handle to add streams. With close True the
        ' returned handle is already destroyed.
        If close Then EXPORTS.AMESDK_DESTROY(handle)
        Return handle
    End Function

    Private Function Play(ByVal name As String) As UInteger
        Return EXPORTS.AMESDK_CREATE(Path.Combine(Folder, name), 0UI, 0UI, 0UI, Nothing, 0UI)
    End Function

    ''' <summary>
    ''' The video timestamp map is read as size consecutive 8-byte ULongs, entry i at map + 8 * i.
    ''' </summary>
    Private Shared Function VideoSamples(ByVal handle As UInteger) As ULong()
        Dim map As Addr, size As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_TIMESTAMP_MAP(handle, map, size))
        Return Enumerable.Range(0, CInt(size)).Select(Function(i) BitConverter.ToUInt64(Read(map + CType(8 * i, Addr), 8), 0)).ToArray()
    End Function

    <Fact>
    Public Sub RecordToAFile()
        Dim path = IO.Path.Combine(Folder, "a10.rec")
        Dim handle = Record("a10.rec", 1000, close:=False)
        ' Stream 1 is added on the still-open handle through the _EX calls: 1x1 video and 8-bit
        ' mono audio at 8000 Hz, beside stream 0 from Record.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_VIDEO_STREAM_FORMAT_EX(handle, 1, RGB24, 1, 1, 24, 25.0, 0))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_AUDIO_STREAM_FORMAT_EX(handle, 1, 0, 1, 8, 8000))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_VIDEO_STREAM_BUFFER_EX(handle, 1, Frame(9, 9, 9), 3, 1, 0, 1000UL, 1000UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_AUDIO_STREAM_BUFFER_EX(handle, 1, Frame(128), 1, 0, 1000UL))
        Dim healthy, indexed As UInteger
        ' Right after a flush, diagnosis reports the file both healthy and indexed (1, 1). Writing
        ' metadata after that makes indexed read 0 again.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_FLUSH(handle))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_DIAGNOSIS(path, healthy, indexed))
        Assert.Equal((1UI, 1UI), (healthy, indexed))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_METADATA(handle, Frame(1), 1, 0, 1300UL))
        EXPORTS.AMESDK_FILE_DIAGNOSIS(path, healthy, indexed)
        Assert.Equal(0UI, indexed)
        Assert.Equal(0UI, EXPORTS.AMESDK_DESTROY(handle))
        ' The bits variable is shared by the video and audio format calls, so only width, height,
        ' channels and rate are checked.
        Dim player = Play("a10.rec"), cs, width, height, bits, flags, kind, channels, rate As UInteger, fps As Double, time As ULong, key As UInteger
        EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_FORMAT_EX(player, 1, cs, width, height, bits, fps, flags)
        EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_FORMAT_EX(player, 1, kind, channels, bits, rate)
        Assert.Equal({1UI, 1UI, 1UI, 8000UI}, {width, height, channels, rate})
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_DATA_EX(player, 1, 0, time, key))
        Assert.Equal((1000UL, 1UI), (time, key))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_DATA_EX(player, 1, 0, time))
        ' size goes in as the buffer's capacity and comes back as the bytes written. It is reset
        ' to 8 before the audio call because the video call left it at 3.
        Dim buffer = EXPORTS.HELPER_MALLOC(8), size As UInteger = 8
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_BUFFER_EX(player, 1, 0, buffer, size))
        Assert.Equal(New Byte() {9, 9, 9}, Read(buffer, CInt(size)))
        size = 8
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_BUFFER_EX(player, 1, 0, buffer, size))
        Assert.Equal(New Byte() {128}, Read(buffer, CInt(size)))
        EXPORTS.AMESDK_DESTROY(player)
    End Sub

    <Fact>
    Public Sub PlayARecordingBack()
        Record("a11.rec", 5000)
        Dim frames As New List(Of (Time As Double, Bytes As Byte()))
        ' Each delivered frame is recorded with its time and a copy of its bytes. Delivery happens
        ' during AMESDK_STEP below.
        Dim onFrame As EXPORTS.PF_BUFFER_CALLBACK = Function(t, p, n, k, u)
                                                         frames.Add((t, Read(p, CInt(n))))
                                                         Return 0UI
                                                     End Function
        Dim handle = EXPORTS.AMESDK_CREATE(Path.Combine(Folder, "a11.rec"), 0UI, 0UI, 0UI, onFrame, 0UI)
        Dim cs, width, height, bits, flags, kind, channels, rate As UInteger, fps As Double
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_FORMAT(handle, cs, width, height, bits, fps, flags))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_FORMAT(handle, kind, channels, bits, rate))
        ' The formats read back are those Record wrote: RGB24 2x1 at 25 fps with flags 3, and
        ' 2-channel 16-bit audio at 48000 Hz.
        Assert.Equal((RGB24, 2UI, 1UI, 25.0, 3UI, 2UI, 16UI, 48000UI), (cs, width, height, fps, flags, channels, bits, rate))

        Dim buffer = EXPORTS.HELPER_MALLOC(16), size As UInteger = 16, time As ULong, key As UInteger
        ' Sample 2's bytes begin with 2, its index. Audio sample 1 is the second buffer Record
        ' wrote.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_BUFFER(handle, 2, buffer, size))
        Assert.Equal(New Byte() {2, 1, 2, 3, 4, 5}, Read(buffer, CInt(size)))
        size = 16
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_BUFFER(handle, 1, buffer, size))
        Assert.Equal(New Byte() {5, 0, 6, 0, 7, 0, 8, 0}, Read(buffer, CInt(size)))
        ' Video sample 0 is the key sample at 5000. Audio sample 1 is at 5000 + 100, and metadata
        ' record 0 is at 5000 + 50.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_DATA(handle, 0, time, key))
        Assert.Equal((5000UL, 1UI), (time, key))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_DATA(handle, 1, time))
        Assert.Equal(5100UL, time)
        size = 16
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_METADATA(handle, 0, buffer, size, time))
        Assert.Equal(New Byte() {77, 78}, Read(buffer, CInt(size)))
        Assert.Equal(5050UL, time)

        Assert.Equal({5000UL, 5100UL, 5200UL}, VideoSamples(handle))
        Dim map As Addr, count As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_TIMESTAMP_MAP(handle, map, count))
        Assert.Equal(2UI, count)
        ' There are three section entries, one per video sample. The first has section 1 and stops
        ' at 5000 + 200. Record sent no audio sections, so that map is empty.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_SECTION_MAP(handle, map, count))
        Assert.Equal((3UI, 1UI, 5200UL), (count, Marshal.PtrToStructure(Of EXPORTS.AMESDK_SECTION_INFO)(New IntPtr(CLng(map))).m_nSectionNumber, Marshal.PtrToStructure(Of EXPORTS.AMESDK_SECTION_INFO)(New IntPtr(CLng(map))).m_nStopTimeStamp))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_AUDIO_STREAM_SECTION_MAP(handle, map, count))
        Assert.Equal(0UI, count)
        ' Only sample 1 carried motion, so the map has a single entry with strength 80.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_MOTION_MAP(handle, map, count))
        Assert.Equal((1UI, CByte(80)), (count, Marshal.PtrToStructure(Of EXPORTS.AMESDK_MOTION_INFO)(New IntPtr(CLng(map))).m_nStrength))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_GPS_MAP(handle, map, count))
        ' 128 bytes into the GPS map is sample 2's entry, longitude 121.5 + 2 = 123.5. Likewise,
        ' 24 bytes into the position map below is sample 1's entry, 5000 + 100.
        Assert.Equal((3UI, 123.5), (count, Marshal.PtrToStructure(Of EXPORTS.AMESDK_GPS_INFO)(New IntPtr(CLng(map) + 128)).m_dLongitude))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_POS_MAP(handle, map, count))
        Assert.Equal((3UI, 5100UL), (count, Marshal.PtrToStructure(Of EXPORTS.AMESDK_POS_INFO)(New IntPtr(CLng(map) + 24)).m_nStartTimeStamp))

        Dim physical As Addr, length, position As Long, rateValue As Double, skip As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_PHYSICAL_OBJECT(handle, physical))
        Assert.NotEqual(CType(0, Addr), physical)
        ' Length is 5200 - 5000 = 200, and a seek of one sample from the start gives position 100.
        ' The status of the length and position calls is not checked.
        EXPORTS.AMESDK_FILE_GET_MEDIA_LENGTH(handle, length, 0)
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SEEK(handle, 1))
        EXPORTS.AMESDK_FILE_GET_MEDIA_POSITION(handle, position, 0)
        Assert.Equal((200L, 100L), (length, position))
        Dim longitude, latitude, speed, angle As Double, valid As UInteger
        ' GPS follows the current position: after the seek to sample 1, longitude is 121.5 + 1 =
        ' 122.5.
        Assert.Equal(0UI, EXPORTS.AMESDK_GPS_GET_DATA(handle, longitude, latitude, speed, angle, valid))
        Assert.Equal((122.5, 25.0, 40.0, 90.0, 1UI), (longitude, latitude, speed, angle, valid))
        EXPORTS.AMESDK_FILE_SET_MEDIA_PLAYBACK_RATE(handle, 2.0) : EXPORTS.AMESDK_FILE_SET_MEDIA_PLAYBACK_SKIP_MODE(handle, 1)
        EXPORTS.AMESDK_FILE_GET_MEDIA_PLAYBACK_RATE(handle, rateValue) : EXPORTS.AMESDK_FILE_GET_MEDIA_PLAYBACK_SKIP_MODE(handle, skip)
        Assert.Equal((2.0, 1UI), (rateValue, skip))
        ' After rewinding to 0, a step of 4 still delivers only the three recorded samples.
        ' frames(1) is sample 1, whose first byte is 1.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SET_MEDIA_POSITION(handle, 0, 0))
        Assert.Equal(0UI, EXPORTS.AMESDK_STEP(handle, 4))
        Assert.Equal({5000.0, 5100.0, 5200.0}, frames.Select(Function(f) f.Time))
        Assert.Equal(New Byte() {1, 1, 2, 3, 4, 5}, frames(1).Bytes)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub ManageRecordings()
        ' one.rec spans 1000 to 1200 and two.rec spans 2000 to 2200. The text file is not a
        ' recording, so the list over 0 to 10000 holds only the two.
        Record("one.rec", 1000)
        Record("two.rec", 2000)
        File.WriteAllText(Path.Combine(Folder, "notes.txt"), "not a recording")
        Dim list = EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST(Folder, 0UL, 10000UL)
        Dim size As UInteger, info As New EXPORTS.AMESDK_FILE_INFO
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(list, size))
        Assert.Equal(2UI, size)
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT(list, 1, info))
        Assert.Equal(Path.Combine(Folder, "two.rec"), Text.Encoding.ASCII.GetString(info.m_pszFileName).TrimEnd(ChrW(0)))
        ' Audio stops at 2100, the last audio stamp. The motion ratio 33 is 1 motion sample in 3
        ' as a whole percent. Samples per stream buffer is 8 bytes / (2 channels * 2 bytes) = 2.
        Assert.Equal((CULng(New FileInfo(Path.Combine(Folder, "two.rec")).Length), 2000UL, 2200UL, 2000UL, 2200UL, 2000UL, 2100UL),
                     (info.m_nFileSize, info.m_nFileStartTime, info.m_nFileStopTime, info.m_nVideoStreamStartTime, info.m_nVideoStreamStopTime, info.m_nAudioStreamStartTime, info.m_nAudioStreamStopTime))
        Assert.Equal({3UI, RGB24, 2UI, 1UI, 24UI, 3UI, 33UI, 2UI, 2UI, 16UI, 48000UI, 2UI},
                     {info.m_nVideoFrameNumber, info.m_nVideoColorSpaceType, info.m_nVideoWidth, info.m_nVideoHeight, info.m_nVideoBitCount, info.m_dwVideoCustomFlags, info.m_nVideoMotionRatio,
                      info.m_nAudioFrameNumber, info.m_nAudioChannels, info.m_nAudioBitsPerSample, info.m_nAudioSamplesPerSec, info.m_nAudioSamplesPerStreamBuffer})
        Assert.Equal(25.0, info.m_dVideoFrameRate)

        Dim progress As UInteger, encoder As Addr
        ' Exports the span 1100 to 2100 from the recordings in Folder, with a size limit of 2^30
        ' bytes, to export-1100-2100.rec. The result holds one.rec's 1100 and 1200 and two.rec's
        ' 2000 and 2100, plus 2200 from the explicit copy.
        Dim export = EXPORTS.AMESDK_FILE_EXPORT_START(Folder, Folder, 1100UL, 2100UL, 1073741824UL, progress, encoder)
        Assert.NotEqual(CType(0, Addr), export)
        Dim source = Play("two.rec")
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_EXPORT_COPY(export, source, 2200UL, 2200UL))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_EXPORT_STOP(export))
        Dim exported = Play("export-1100-2100.rec")
        Assert.Equal({1100UL, 1200UL, 2000UL, 2100UL, 2200UL}, VideoSamples(exported))
        ' Exporting 2100 to 2200 from the open two.rec keeps just those two samples.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_EXPORT(source, 2100UL, 2200UL, Path.Combine(Folder, "tail.rec")))
        Assert.Equal({2100UL, 2200UL}, VideoSamples(Play("tail.rec")))

        ' one.rec follows two.rec. Its 1000, 1100 and 1200 are shifted by 2200 + 1 - 1000 = 1201,
        ' to 2201, 2301 and 2401.
        Assert.Equal(0UI, EXPORTS.AMESDK_MERGE_FLV_FILES(Path.Combine(Folder, "two.rec"), Path.Combine(Folder, "one.rec"), Path.Combine(Folder, "merged.rec")))
        Assert.Equal({2000UL, 2100UL, 2200UL, 2201UL, 2301UL, 2401UL}, VideoSamples(Play("merged.rec")))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_REPAIR(Path.Combine(Folder, "one.rec"), Path.Combine(Folder, "repaired.rec")))
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_STD_RESTORE(Path.Combine(Folder, "one.rec"), Path.Combine(Folder, "restored.rec")))
        Assert.Equal(VideoSamples(Play("one.rec")), VideoSamples(Play("restored.rec")))

        ' one.rec, with the earliest start, is deleted from disk and from the list, leaving 1.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_DELETE_THE_OLDEST_FILE(list))
        Assert.False(File.Exists(Path.Combine(Folder, "one.rec")))
        EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(list, size)
        Assert.Equal(1UI, size)
        ' Four recordings in Folder cover 2150: two, export, tail and merged. The size is 4, not
        ' 5, so two.rec is not listed twice.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_UPDATE_FILE_INFO_LIST(list, Folder, 2150UL, 2150UL))
        EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(list, size)
        Assert.Equal(4UI, size)
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_FREE_FILE_INFO_LIST(list))
        ' The freed list is refused with 4.
        Assert.Equal(4UI, EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(list, size))
    End Sub

    <Fact>
    Public Sub ASampleLargerThanTheCallersBufferGetsItsSize()
        Record("small.rec", 0)
        Dim handle = Play("small.rec")
        Dim buffer = EXPORTS.HELPER_MALLOC(4), size As UInteger = 4
        ' The 6-byte sample does not fit 4 bytes. The call returns 10 and puts the needed size, 6,
        ' in size.
        Assert.Equal(10UI, EXPORTS.AMESDK_FILE_GET_VIDEO_STREAM_BUFFER(handle, 0, buffer, size))
        Assert.Equal(6UI, size)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub ASeekPastEitherEndIsRefusedAndKeepsThePosition()
        Record("seek.rec", 0)
        Dim handle = Play("seek.rec"), position As Long
        ' Seeks are relative: from sample 2 of 0 to 2, +1 would reach 3 and -3 would reach -1.
        ' Both are refused with 5 and the position stays at 200.
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SEEK(handle, 2))
        Assert.Equal({5UI, 5UI}, {EXPORTS.AMESDK_FILE_SEEK(handle, 1), EXPORTS.AMESDK_FILE_SEEK(handle, -3)})
        EXPORTS.AMESDK_FILE_GET_MEDIA_POSITION(handle, position, 0)
        Assert.Equal(200L, position)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub ASearchSpanThatMeetsNoRecordingListsNone()
        Record("early.rec", 1000)
        ' early.rec ends at 1200, so a span from 1201 meets nothing. size starts at 99 to show
        ' that the call overwrites it, and element 0 of the empty list returns 1.
        Dim list = EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST(Folder, 1201UL, 5000UL)
        Dim size As UInteger = 99, info As New EXPORTS.AMESDK_FILE_INFO
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(list, size))
        Assert.Equal(0UI, size)
        Assert.Equal(1UI, EXPORTS.AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT(list, 0, info))
        EXPORTS.AMESDK_FILE_FREE_FILE_INFO_LIST(list)
    End Sub

    <Fact>
    Public Sub ATornLastRecordIsFoundByDiagnosisAndCutBySelfRepair()
        Record("torn.rec", 0)
        Dim path = IO.Path.Combine(Folder, "torn.rec")
        Using stream = File.Open(path, FileMode.Open)
            ' Cutting 3 bytes tears the file's last record.
            stream.SetLength(stream.Length - 3)
        End Using
        Dim healthy, indexed, progress As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_DIAGNOSIS(path, healthy, indexed))
        Assert.Equal(0UI, healthy)
        Assert.Equal(0UI, EXPORTS.AMESDK_FILE_SELF_REPAIR(path, progress))
        EXPORTS.AMESDK_FILE_DIAGNOSIS(path, healthy, indexed)
        ' After self-repair, progress reads 100 and the file is healthy and indexed again.
        Assert.Equal((1UI, 1UI, 100UI), (healthy, indexed, progress))
        Dim handle = Play("torn.rec"), size As UInteger, time As ULong
        ' The metadata, Record's last write, is gone (status 5), while all three video samples
        ' remain.
        Assert.Equal(5UI, EXPORTS.AMESDK_FILE_GET_METADATA(handle, 0, 0, size, time))
        Assert.Equal(3, VideoSamples(handle).Length)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

End Class

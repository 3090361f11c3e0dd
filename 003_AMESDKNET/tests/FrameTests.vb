Imports System.IO
Imports Xunit

''' <summary>Snapshots and frame utilities. Shared by 001 and 003.</summary>
Public Class FrameTests

    ''' <summary>
    ''' The colour space codes these tests pass to the SDK.
    ''' </summary>
    Private Const RGB24 As UInteger = 0, BGR24 As UInteger = 1, YUY2 As UInteger = &H32595559UI, YV12 As UInteger = &H32315659UI

    <Fact>
    Public Sub SnapshotsOfADeviceAndOfACallersFrame()
        Dim folder = TempFolder()
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        EXPORTS.AMESDK_SET_FORMAT(handle, YUY2, 64, 48, 16, 30.0)
        ' A device snapshot uses the device's current format. Here that is the 64x48 set above,
        ' written as a 24-bit BMP of the same size.
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP(handle, Path.Combine(folder, "device.bmp"), 0UI))
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_JPG(handle, Path.Combine(folder, "device.jpg"), 90UI, 0UI))
        Dim device = BmpTopRow(File.ReadAllBytes(Path.Combine(folder, "device.bmp")))
        Assert.Equal((64, 48, 24), (device.Width, device.Height, device.Bits))
        ' The top row of the snapshot starts white, matching the pattern's white first bar.
        Assert.Equal(New Byte() {255, 255, 255}, device.Row.Take(3))
        ' A JPEG file starts with the bytes FF D8.
        Assert.Equal(New Byte() {&HFF, &HD8}, File.ReadAllBytes(Path.Combine(folder, "device.jpg")).Take(2))

        ' A 4x2 RGB24 frame: red, green, blue, white over four greys.
        Dim frame = Frames.Frame(255, 0, 0, 0, 255, 0, 0, 0, 255, 255, 255, 255, 10, 10, 10, 20, 20, 20, 30, 30, 30, 40, 40, 40)
        ' stream receives a copy of the BMP. size goes in as the 4096-byte capacity and comes back
        ' as the file length.
        Dim stream = EXPORTS.HELPER_MALLOC(4096), size As UInteger = 4096
        ' The right 2x2 square (blue and white over the 30 and 40 greys) is scaled to 4x4. Each
        ' pixel is doubled, and BMP stores blue as B,G,R = 255,0,0.
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(handle, Path.Combine(folder, "crop.bmp"), frame, RGB24, 4UI, 2UI, 24UI, 2UI, 0UI, 2UI, 2UI, 4UI, 4UI, 0UI, stream, size))
        Dim crop = BmpTopRow(Read(stream, CInt(size)))
        Assert.Equal((4, 4), (crop.Width, crop.Height))
        Assert.Equal(New Byte() {255, 0, 0, 255, 0, 0, 255, 255, 255, 255, 255, 255}, crop.Row)
        ' The file on disk and the copy in stream hold the same bytes.
        Assert.Equal(Read(stream, CInt(size)), File.ReadAllBytes(Path.Combine(folder, "crop.bmp")))
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(handle, Path.Combine(folder, "frame.bmp"), frame, RGB24, 4UI, 2UI, 24UI, 0UI))
        Dim whole = BmpTopRow(File.ReadAllBytes(Path.Combine(folder, "frame.bmp")))
        ' The whole frame's top row starts with 0, because red is stored as B,G,R = 0,0,255.
        Assert.Equal((4, 2, 0), (whole.Width, whole.Height, CInt(whole.Row(0))))
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_JPG_EX(handle, Path.Combine(folder, "frame.jpg"), frame, RGB24, 4UI, 2UI, 24UI, 80UI, 0UI))
        size = 4096
        ' With an empty path, the 8x8 JPEG goes only into stream, which still starts with FF D8.
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_JPG_EX(handle, "", frame, RGB24, 4UI, 2UI, 24UI, 0UI, 0UI, 0UI, 0UI, 8UI, 8UI, 80UI, 0UI, stream, size))
        Assert.Equal(New Byte() {&HFF, &HD8}, Read(stream, 2))
        size = 4096
        ' This overload writes to memory only. With the same quality of 80, it produces exactly
        ' the bytes of frame.jpg.
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_JPG_EX(handle, stream, size, frame, RGB24, 4UI, 2UI, 24UI, 80UI, 0UI))
        Assert.Equal(File.ReadAllBytes(Path.Combine(folder, "frame.jpg")), Read(stream, CInt(size)))
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub FramesAreConvertedResizedRotatedMeasuredAndDeinterlaced()
        ' YUY2 2x2: white and black over a grey pair.
        Dim yuy2 = Frame(235, 128, 16, 128, 126, 128, 126, 128)
        Dim rgb = EXPORTS.HELPER_MALLOC(16)
        ' The RGB32 fourth byte of each pixel is set to the last argument, 99. Limited range maps
        ' 235 to 255, 16 to 0, and 126 to (126 − 16) × 255 / 219 ≈ 128.
        Assert.Equal(0UI, EXPORTS.COLORSPACE_YUY2_TO_RGB32_MMX(2, 2, 0, 2, 2, 0, rgb, yuy2, 99))
        Assert.Equal(New Byte() {255, 255, 255, 99, 0, 0, 0, 99, 128, 128, 128, 99, 128, 128, 128, 99}, Read(rgb, 16))
        ' 2x2 YV12 is 4 luma bytes plus one U and one V, 6 bytes in all. 2x2 YUY2 is 8 bytes.
        Dim yv12 = EXPORTS.HELPER_MALLOC(6), back = EXPORTS.HELPER_MALLOC(8)
        Assert.Equal(0UI, EXPORTS.COLORSPACE_YUY2_TO_YV12_MMX(2, 2, 0, 2, 2, 0, yv12, yuy2))
        Assert.Equal(0UI, EXPORTS.COLORSPACE_YV12_TO_YUY2_MMX(2, 2, 0, 2, 2, 0, back, yv12))
        ' The round trip through YV12 is exact here, because both lines carry the same chroma, 128
        ' and 128.
        Assert.Equal(New Byte() {235, 128, 16, 128, 126, 128, 126, 128}, Read(back, 8))

        ' RGB24 2x1 (red, blue): resized to 4x2, and turned a quarter clockwise into 1x2.
        Dim pair = Frame(255, 0, 0, 0, 0, 255)
        Dim big = EXPORTS.HELPER_MALLOC(24), turned = EXPORTS.HELPER_MALLOC(6)
        ' Resizing 2x1 to 4x2 repeats each pixel. Skipping the first row's 12 bytes checks the
        ' second row: red, red, blue, blue.
        Assert.Equal(0UI, EXPORTS.RESIZE_MMX(RGB24, 2, 1, 0, 4, 2, 0, big, pair))
        Assert.Equal(New Byte() {255, 0, 0, 255, 0, 0, 0, 0, 255, 0, 0, 255}, Read(big, 24).Skip(12))
        Dim width, height As UInteger
        ' A quarter turn swaps width and height, so 2x1 becomes 1x2.
        Assert.Equal(0UI, EXPORTS.ROTATE_BOUNDARY_MMX(2, 1, width, height, 90.0))
        Assert.Equal((1UI, 2UI), (width, height))
        Assert.Equal(0UI, EXPORTS.ROTATE_MMX(RGB24, 2, 1, 0, width, height, 0, turned, pair, 90.0))
        ' Turned clockwise, the left pixel (red) ends up on top and blue below it.
        Assert.Equal(New Byte() {255, 0, 0, 0, 0, 255}, Read(turned, 6))
        Assert.Equal(0UI, EXPORTS.ROTATE_BOUNDARY_MMX(640, 480, width, height, 45.0))
        ' At 45 degrees, each side of the bounding box is (640 + 480) × cos 45° ≈ 791.96, which
        ' gives 792.
        Assert.Equal((792UI, 792UI), (width, height))

        ' 16-bit stereo: channel 0 at half of full scale, channel 1 silent.
        Dim pcm = Frame(0, &H40, 0, 0, 0, &HC0, 0, 0)
        Dim db As Double
        ' The samples are little-endian 16-bit. Channel 0 holds &H4000 and &HC000 (16384 and
        ' −16384), half of 32768, and 20 × log10(0.5) ≈ −6.02 dB. The sixth argument selects the
        ' channel.
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB(pcm, 8, 2, 16, 48000, 0, db))
        Assert.Equal(-6.02, db, 2)
        Assert.Equal(0UI, EXPORTS.AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB(pcm, 8, 2, 16, 48000, 1, db))
        ' The all-zero channel 1 reads as −100 dB.
        Assert.Equal(-100.0, db)

        ' Deinterlacing an RGB24 1x3 frame in place: blended lines, then doubled even lines.
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        EXPORTS.AMESDK_SET_FORMAT(handle, RGB24, 1, 3, 24, 30.0)
        Dim lines = Frame(10, 10, 10, 20, 20, 20, 41, 41, 41)
        ' Each line becomes the average of itself and the next line, rounded: (10 + 20) / 2 = 15
        ' and (20 + 41) / 2 = 30.5 → 31. The last line stays 41.
        Assert.Equal(0UI, EXPORTS.AMESDK_DI_DEINTERLACE(handle, lines, 9))
        Assert.Equal(New Byte() {15, 15, 15, 31, 31, 31, 41, 41, 41}, Read(lines, 9))
        Assert.Equal(0UI, EXPORTS.AMESDK_DI_DEINTERLACE_METHOD(handle, 1))
        Assert.Equal(0UI, EXPORTS.AMESDK_DI_DEINTERLACE(handle, lines, 9))
        Assert.Equal(New Byte() {15, 15, 15, 15, 15, 15, 41, 41, 41}, Read(lines, 9))
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub YuvBecomesRgbByBT601InLimitedAndInFullRange()
        ' A single YUY2 pair: luma 81 and 126 share U 90 and V 240.
        Dim yuy2 = Frame(81, 90, 126, 240)
        Dim bgr = EXPORTS.HELPER_MALLOC(6)
        Try
            ' In limited range, R = 1.164 × (81 − 16) + 1.596 × (240 − 128) ≈ 254, while G and B
            ' fall just below 0 and clamp. That gives B,G,R = 0,0,254.
            EXPORTS.COLORSPACE_YUY2_TO_BGR24_MMX(2, 1, 0, 2, 1, 0, bgr, yuy2)
            Assert.Equal(New Byte() {0, 0, 254, 51, 52, 255}, Read(bgr, 6))
            ' Configuration 1 switches the conversion to full range: R = 81 + 1.402 × 112 ≈ 238,
            ' and G and B come to about 14.
            EXPORTS.AMESDK_SET_SYSTEM_CONFIGURATION(1)
            EXPORTS.COLORSPACE_YUY2_TO_BGR24_MMX(2, 1, 0, 2, 1, 0, bgr, yuy2)
            Assert.Equal(New Byte() {14, 14, 238, 59, 59, 255}, Read(bgr, 6))
        Finally
            ' Restored even when an assertion fails, because this setting takes no handle and the
            ' other tests convert with configuration 0.
            EXPORTS.AMESDK_SET_SYSTEM_CONFIGURATION(0)
        End Try
    End Sub

    <Fact>
    Public Sub ConvertersMirrorEachWay()
        ' UYVY 2x2: a black and a white pixel over a white and a black one.
        Dim uyvy = Frame(128, 16, 128, 235, 128, 235, 128, 16)
        Dim rgb = EXPORTS.HELPER_MALLOC(12)
        ' The last two arguments are mirror flags. With this checkerboard, either flag alone gives
        ' the same swap, and both together give the source order back.
        EXPORTS.COLORSPACE_UYVY_TO_RGB24_MMX(2, 2, 0, 2, 2, 0, rgb, uyvy, 1, 0)
        Assert.Equal(New Byte() {255, 255, 255, 0, 0, 0, 0, 0, 0, 255, 255, 255}, Read(rgb, 12))
        EXPORTS.COLORSPACE_UYVY_TO_RGB24_MMX(2, 2, 0, 2, 2, 0, rgb, uyvy, 0, 1)
        Assert.Equal(New Byte() {255, 255, 255, 0, 0, 0, 0, 0, 0, 255, 255, 255}, Read(rgb, 12))
        EXPORTS.COLORSPACE_UYVY_TO_RGB24_MMX(2, 2, 0, 2, 2, 0, rgb, uyvy, 1, 1)
        Assert.Equal(New Byte() {0, 0, 0, 255, 255, 255, 255, 255, 255, 0, 0, 0}, Read(rgb, 12))
    End Sub

    <Fact>
    Public Sub ASnapshotWithNowhereToGoIsRefusedAndAStreamBufferTooSmallGetsTheSizeNeeded()
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        Dim frame = Frames.Frame(1, 2, 3, 4, 5, 6)
        Dim stream = EXPORTS.HELPER_MALLOC(16), size As UInteger = 16
        ' An empty path with no stream leaves nowhere to write, so both snapshot forms return 5.
        Assert.Equal(5UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(handle, "", frame, BGR24, 2UI, 1UI, 24UI, 0UI))
        Assert.Equal(5UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_JPG_EX(handle, "", frame, BGR24, 2UI, 1UI, 24UI, 0UI, 0UI, 0UI, 0UI, 0UI, 0UI, 80UI, 0UI, 0UI, size))
        ' A 16-byte stream is too small. The call returns 10 and sets size to 62: a 54-byte BMP
        ' header plus one 2-pixel row of 6 bytes padded to 8.
        Assert.Equal(10UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(handle, "", frame, BGR24, 2UI, 1UI, 24UI, 0UI, 0UI, 0UI, 0UI, 0UI, 0UI, 0UI, stream, size))
        Assert.Equal(62UI, size)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

    <Fact>
    Public Sub AnUnknownColourSpaceIsRefused()
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        Dim frame = Frames.Frame(1, 2, 3, 4, 5, 6), out = EXPORTS.HELPER_MALLOC(6)
        ' 12345 is not a known colour space, so resize, snapshot and SET_FORMAT all refuse it with
        ' 5.
        Assert.Equal(5UI, EXPORTS.RESIZE_MMX(12345, 2, 1, 0, 2, 1, 0, out, frame))
        Assert.Equal(5UI, EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(handle, "x.bmp", frame, 12345UI, 2UI, 1UI, 24UI, 0UI))
        Assert.Equal(5UI, EXPORTS.AMESDK_SET_FORMAT(handle, 12345, 2, 1, 24, 30.0))
        ' SET_FORMAT refuses this code with 6, a status distinct from the 5 given for an unknown
        ' code.
        Assert.Equal(6UI, EXPORTS.AMESDK_SET_FORMAT(handle, &H34363248UI, 2, 1, 24, 30.0))
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

End Class

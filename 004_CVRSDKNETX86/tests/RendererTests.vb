Imports System.IO
Imports System.Runtime.InteropServices
Imports Xunit
''' <summary>Rendering video, overlays and snapshots. Shared by 004 and 005; Part.vb beside each example holds what differs.</summary>
Public Class RendererTests

    ''' <summary>
    ''' Colour-space value for RGB24, which Render and the removed-channel update pass to Update.
    ''' </summary>
    Private Const RGB24 As UInt32 = 0
    ''' <summary>
    ''' A new temporary folder is made for each test instance, since xUnit builds one per test.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "cvrsdk-" & Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>The BMP's pixel at (x, y) from the top, as R, G, B.</summary>
    Private Shared Function Pixel(ByVal bmp As Byte(), ByVal x As Integer, ByVal y As Integer) As Byte()
        ' BMP rows are stored bottom-up, each padded to a multiple of 4 bytes, with pixels as B,
        ' G, R. For width 8 the pitch is 24, so (2, 0) at height 4 sits at the pixel offset + 3 *
        ' 24 + 6.
        Dim width = BitConverter.ToInt32(bmp, 18), height = BitConverter.ToInt32(bmp, 22)
        Dim at = BitConverter.ToInt32(bmp, 10) + (height - 1 - y) * ((width * 3 + 3) And Not 3) + x * 3
        Return {bmp(at + 2), bmp(at + 1), bmp(at)}
    End Function

    ''' <summary>A renderer with an 8x4 channel (background &amp;H102030, aspect kept) showing a 2x2 frame.</summary>
    Private Function Render(ByRef renderer As Handle) As Handle
        ' The 2x2 frame is red, green, blue, white. Kept to its aspect in the 8x4 channel, it
        ' fills x 2 to 5, each source pixel 2x2. Columns 0, 1, 6 and 7 show the background.
        renderer = EXPORTS.CVRSDK_CREATE()
        Dim channel = EXPORTS.CVRSDK_INSERT_CHANNEL_WINDOW(renderer, 0, 8, 4, 0, 1, &H102030)
        Assert.NotEqual(CType(0, Handle), channel)
        Assert.Equal(0UI, Update(channel, RGB24, Frame(255, 0, 0, 0, 255, 0, 0, 0, 255, 255, 255, 255), 2, 2))
        Return channel
    End Function

    <Fact>
    Public Sub RenderVideoIntoAChannel()
        Dim renderer As Handle
        Dim channel = Render(renderer)
        Assert.Equal(0UI, EXPORTS.CVRSDK_RESIZE_CHANNEL_WINDOW(channel))
        Assert.Equal(0UI, EXPORTS.CVRSDK_SNAPSHOT_BMP(channel, Path.Combine(Folder, "c1.bmp")))
        Dim bmp = File.ReadAllBytes(Path.Combine(Folder, "c1.bmp"))
        ' (1, 0) and (6, 3) are background. (2, 0) falls in red, (5, 1) in green and (5, 3) in
        ' white.
        Assert.Equal({&H10, &H20, &H30}, Pixel(bmp, 1, 0))
        Assert.Equal({255, 0, 0}, Pixel(bmp, 2, 0))
        Assert.Equal({0, 255, 0}, Pixel(bmp, 5, 1))
        Assert.Equal({255, 255, 255}, Pixel(bmp, 5, 3))
        Assert.Equal({&H10, &H20, &H30}, Pixel(bmp, 6, 3))
        Assert.Equal(0UI, EXPORTS.CVRSDK_REMOVE_CHANNEL_WINDOW(renderer, channel))
        Assert.Equal(0UI, EXPORTS.CVRSDK_DESTROY(renderer))
        ' Destroying the same renderer again is refused with 4.
        Assert.Equal(4UI, EXPORTS.CVRSDK_DESTROY(renderer))
    End Sub

    <Fact>
    Public Sub OverlayIsLockedWrittenUnlockedAndShown()
        Dim renderer As Handle
        Dim channel = Render(renderer)
        Dim overlay = EXPORTS.CVRSDK_CREATE_OVERLAY_BUFFER(channel, 2, 1)
        Dim dc As MemoryDC
        ' The locked surface of a 2x1 overlay is 8 bytes, four per pixel, and starts zeroed.
        Assert.Equal(0UI, EXPORTS.CVRSDK_LOCK_OVERLAY_BUFFER(channel, overlay, dc))
        Dim surface(7) As Byte
        Marshal.Copy(New IntPtr(dc), surface, 0, 8)
        Assert.Equal(New Byte(7) {}, surface)
        Marshal.Copy(New Byte() {255, 0, 0, 255, 0, 0, 0, 0}, 0, New IntPtr(dc), 8)
        Assert.Equal(0UI, EXPORTS.CVRSDK_UNLOCK_OVERLAY_BUFFER(channel, overlay, dc))
        Assert.Equal(0UI, EXPORTS.CVRSDK_SHOW_OVERLAY_BUFFER(channel, overlay, 1, 3, 2))
        Assert.Equal(0UI, EXPORTS.CVRSDK_DESTROY_OVERLAY_BUFFER(channel, overlay))
        ' After the overlay is destroyed, locking it is refused with 4.
        Assert.Equal(4UI, EXPORTS.CVRSDK_LOCK_OVERLAY_BUFFER(channel, overlay, dc))
        EXPORTS.CVRSDK_DESTROY(renderer)
    End Sub

    <Fact>
    Public Sub SnapshotsShowTheShownOverlaysByTheirAlpha()
        Dim renderer As Handle
        Dim channel = Render(renderer)
        Dim shown = EXPORTS.CVRSDK_CREATE_OVERLAY_BUFFER(channel, 2, 1), hidden = EXPORTS.CVRSDK_CREATE_OVERLAY_BUFFER(channel, 1, 1)
        Dim dc As MemoryDC
        EXPORTS.CVRSDK_LOCK_OVERLAY_BUFFER(channel, shown, dc)
        ' Bytes are A, R, G, B per pixel. Pixel 0 is opaque blue. Pixel 1 is white at alpha 128,
        ' which over red (255, 0, 0) gives 255, 255 * 128 / 255 = 128, 128.
        Marshal.Copy(New Byte() {255, 0, 0, 255, 128, 255, 255, 255}, 0, New IntPtr(dc), 8)
        EXPORTS.CVRSDK_UNLOCK_OVERLAY_BUFFER(channel, shown, dc)
        EXPORTS.CVRSDK_LOCK_OVERLAY_BUFFER(channel, hidden, dc)
        Marshal.Copy(New Byte() {255, 255, 255, 255}, 0, New IntPtr(dc), 4)
        EXPORTS.CVRSDK_UNLOCK_OVERLAY_BUFFER(channel, hidden, dc)
        EXPORTS.CVRSDK_SHOW_OVERLAY_BUFFER(channel, shown, 1, 2, 0)
        ' Flag 0 leaves this overlay unshown, so (0, 0) keeps the background although the overlay
        ' is white there.
        EXPORTS.CVRSDK_SHOW_OVERLAY_BUFFER(channel, hidden, 0, 0, 0)
        Assert.Equal(0UI, EXPORTS.CVRSDK_SNAPSHOT_BMP(channel, Path.Combine(Folder, "c3.bmp")))
        Dim bmp = File.ReadAllBytes(Path.Combine(Folder, "c3.bmp"))
        Assert.Equal({0, 0, 255}, Pixel(bmp, 2, 0))
        Assert.Equal({255, 128, 128}, Pixel(bmp, 3, 0))
        Assert.Equal({&H10, &H20, &H30}, Pixel(bmp, 0, 0))
        Assert.Equal(0UI, EXPORTS.CVRSDK_SNAPSHOT_JPG(channel, Path.Combine(Folder, "c3.jpg")))
        ' FF D8 is the JPEG start-of-image marker.
        Assert.Equal(New Byte() {&HFF, &HD8}, File.ReadAllBytes(Path.Combine(Folder, "c3.jpg")).Take(2))
        EXPORTS.CVRSDK_DESTROY(renderer)
    End Sub

    <Fact>
    Public Sub UnknownRenderersRemovedChannelsAndForeignDCsAreRefused()
        ' 98765 is no renderer, so no channel is made and 0 comes back.
        Assert.Equal(CType(0, Handle), EXPORTS.CVRSDK_INSERT_CHANNEL_WINDOW(98765, 0, 8, 4))
        Dim renderer As Handle
        Dim channel = Render(renderer)
        Dim overlay = EXPORTS.CVRSDK_CREATE_OVERLAY_BUFFER(channel, 2, 2)
        Dim dc As MemoryDC
        EXPORTS.CVRSDK_LOCK_OVERLAY_BUFFER(channel, overlay, dc)
        ' Unlocking with an address other than the DC the lock returned is refused with 5.
        Assert.Equal(5UI, EXPORTS.CVRSDK_UNLOCK_OVERLAY_BUFFER(channel, overlay, dc + 4))
        Assert.Equal(0UI, EXPORTS.CVRSDK_REMOVE_CHANNEL_WINDOW(renderer, channel))
        ' Once the channel is removed, update, resize, a second remove and snapshot are each
        ' refused with 4, and overlay creation returns 0.
        Assert.Equal({4UI, 4UI, 4UI, 4UI}, {Update(channel, RGB24, Frame(1, 2, 3), 1, 1), EXPORTS.CVRSDK_RESIZE_CHANNEL_WINDOW(channel),
                                          EXPORTS.CVRSDK_REMOVE_CHANNEL_WINDOW(renderer, channel), EXPORTS.CVRSDK_SNAPSHOT_BMP(channel, Path.Combine(Folder, "gone.bmp"))})
        Assert.Equal(CType(0, Handle), EXPORTS.CVRSDK_CREATE_OVERLAY_BUFFER(channel, 2, 2))
        EXPORTS.CVRSDK_DESTROY(renderer)
    End Sub

End Class

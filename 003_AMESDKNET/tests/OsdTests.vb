Imports System.IO
Imports Xunit

''' <summary>On-screen display blended onto a caller's frame. Shared by 001 and 003.</summary>
Public Class OsdTests

    ''' <summary>
    ''' Colour-space value for RGB24, three bytes per pixel, which is the layout Blend and Pixel
    ''' assume when they size and index frames.
    ''' </summary>
    Private Const RGB24 As UInteger = 0

    ''' <summary>
    ''' Creates a blender and fails the test unless the status is 0. Every test here destroys the
    ''' blender it got; AnUnknownOrDestroyedBlenderIsRefused does so first and then uses the stale
    ''' value.
    ''' </summary>
    Private Shared Function Blender() As Addr
        Dim created As Addr
        Assert.Equal(0UI, EXPORTS.AMESDK_CREATE_OSD_ALPHA_BLENDER(created))
        Return created
    End Function

    ''' <summary>A grey RGB24 frame of the given size, blended with the blender's objects; its pixels as R, G, B.</summary>
    Private Shared Function Blend(ByVal osd As Addr, ByVal width As Integer, ByVal height As Integer) As Byte()
        ' Every byte starts at 100, so a pixel that still reads 100, 100, 100 after blending was
        ' touched by no object.
        Dim frame = Frames.Frame(Enumerable.Repeat(CByte(100), width * height * 3).ToArray())
        ' The blend writes into the frame at that address, and Read copies the result back. For
        ' 8x4 the frame and the size passed are both 8 * 4 * 3 = 96 bytes.
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_ALPHA_BLENDING(osd, RGB24, CUInt(width), CUInt(height), frame, CUInt(width * height * 3)))
        Return Read(frame, width * height * 3)
    End Function

    ''' <summary>
    ''' Offset is (y * width + x) * 3 into a row-major RGB24 frame. For example (3, 2) at width 8
    ''' gives (16 + 3) * 3 = 57, so bytes 57 to 59.
    ''' </summary>
    Private Shared Function Pixel(ByVal frame As Byte(), ByVal width As Integer, ByVal x As Integer, ByVal y As Integer) As Byte()
        Return frame.Skip((y * width + x) * 3).Take(3).ToArray()
    End Function

    <Fact>
    Public Sub ObjectsArePaintedOntoTheFrameInNumberOrder()
        Dim osd = Blender()
        Dim width, height As UInteger
        ' The ANSI and wide calls must agree: "Hello" at size 20 measures 60 by 24 through both.
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_GET_TEXT_BOUNDARY(osd, 0, "Hello", "Sans", 0, 20, width, height))
        Assert.Equal((60UI, 24UI), (width, height))
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_GET_TEXT_BOUNDARY_W(osd, 0, "Hello", "Sans", 0, 20, width, height))
        Assert.Equal((60UI, 24UI), (width, height))

        ' Text 0: a 4x3 red box with a white border at (1, 1); text 1 (_W) a blue 1x1 box over it at (2, 2).
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_TEXT(osd, 0, 1, 1, 4, 3, "Hi", "Sans", 0, 10, &HFFFFFFUI, &HFF0000UI, &HFFFFFFUI, 1, 0, 0, 0, 0))
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_TEXT_W(osd, 1, 2, 2, 1, 1, "o", "Sans", 0, 10, 0, &HFFUI, &HFFUI, 0, 0, 0, 0, 0))
        ' A picture from a BMP (a green 2x1 frame written by the part), scaled to 2x2 at (6, 0).
        Dim bmp = Path.Combine(TempFolder(), "green.bmp")
        ' The handle exists only to write the green 2x1 BMP through the snapshot call and is
        ' destroyed at once. Frame(0, 255, 0, 0, 255, 0) holds two green RGB24 pixels.
        Dim handle = EXPORTS.AMESDK_CREATE("Cam One", 0UI, 0UI, 0UI, Nothing, 0UI)
        EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(handle, bmp, Frame(0, 255, 0, 0, 255, 0), RGB24, 2UI, 1UI, 24UI, 0UI)
        EXPORTS.AMESDK_DESTROY(handle)
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_PICTURE(osd, 2UI, 6, 0, 2, 2, bmp, 0UI))
        ' A buffer: a yellow 1x1 frame at (0, 3).
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_BUFFER(osd, 3, 0, 3, 1, 1, RGB24, Frame(255, 255, 0), 1, 1, 0, 0, &H123456, 0, 0, 0))

        ' In the 8x4 result, (0, 0) lies outside every object and stays grey. (1, 1) is the border
        ' corner of text 0's box, which spans x 1 to 4 and y 1 to 3. (3, 2) is inside that box, so
        ' red. (2, 2) is blue because text 1 is painted after text 0. (7, 1) falls in the picture
        ' stretched over x 6 to 7 and y 0 to 1. (0, 3) is the yellow buffer.
        Dim blended = Blend(osd, 8, 4)
        Assert.Equal({100, 100, 100}, Pixel(blended, 8, 0, 0))
        Assert.Equal({255, 255, 255}, Pixel(blended, 8, 1, 1))
        Assert.Equal({255, 0, 0}, Pixel(blended, 8, 3, 2))
        Assert.Equal({0, 0, 255}, Pixel(blended, 8, 2, 2))
        Assert.Equal({0, 255, 0}, Pixel(blended, 8, 7, 1))
        Assert.Equal({255, 255, 0}, Pixel(blended, 8, 0, 3))
        Assert.Equal(0UI, EXPORTS.AMESDK_DESTROY_OSD_BLENDER(osd))
    End Sub

    <Fact>
    Public Sub MovedObjectsKeyColouredAndMaskedPixelsStayOut()
        Dim osd = Blender()
        ' A 3x1 buffer: red, the key colour (near black), blue masked out.
        Dim buffer = Frame(255, 0, 0, 2, 3, 1, 0, 0, 255)
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_BUFFER(osd, 0, 0, 0, 3, 1, RGB24, buffer, 3, 1, 0, 0, 0, 4, 0, Frame(1, 1, 0)))
        ' Object 0 moves so its three pixels land at (1, 1), (2, 1) and (3, 1). Moving object 9,
        ' which was never set, returns 5.
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_MOVE_OBJ(osd, 0, 1, 1))
        Assert.Equal(5UI, EXPORTS.AMESDK_OSD_MOVE_OBJ(osd, 9, 1, 1))
        ' (0, 0), the object's spot before the move, stays grey. (1, 1) takes the red pixel. (2,
        ' 1) stays grey because the near-black pixel matches the key colour. (3, 1) stays grey
        ' because the mask's 0 keeps the blue pixel out.
        Dim blended = Blend(osd, 4, 2)
        Assert.Equal({100, 100, 100}, Pixel(blended, 4, 0, 0))
        Assert.Equal({255, 0, 0}, Pixel(blended, 4, 1, 1))
        Assert.Equal({100, 100, 100}, Pixel(blended, 4, 2, 1))
        Assert.Equal({100, 100, 100}, Pixel(blended, 4, 3, 1))
        EXPORTS.AMESDK_DESTROY_OSD_BLENDER(osd)
    End Sub

    <Fact>
    Public Sub AHalfTransparentObjectMixesWithTheFrame()
        Dim osd = Blender()
        ' White text with alpha 128 over grey 100 gives 100 + (255 - 100) * 128 / 255 = 177.8, and
        ' the expected 177 shows the fraction is dropped.
        Assert.Equal(0UI, EXPORTS.AMESDK_OSD_SET_TEXT(osd, 0, 0, 0, 1, 1, "x", "Sans", 0, 10, 0, &HFFFFFFUI, 0, 0, 128, 0, 0, 0))
        Assert.Equal({177, 177, 177}, Pixel(Blend(osd, 1, 1), 1, 0, 0))
        EXPORTS.AMESDK_DESTROY_OSD_BLENDER(osd)
    End Sub

    <Fact>
    Public Sub AnUnknownOrDestroyedBlenderIsRefused()
        ' Once destroyed, the same value is refused with 4 by destroy, move and text-boundary
        ' calls alike; width and height are only out-targets.
        Dim osd = Blender()
        Dim width, height As UInteger
        Assert.Equal(0UI, EXPORTS.AMESDK_DESTROY_OSD_BLENDER(osd))
        Assert.Equal({4UI, 4UI, 4UI}, {EXPORTS.AMESDK_DESTROY_OSD_BLENDER(osd), EXPORTS.AMESDK_OSD_MOVE_OBJ(osd, 0, 0, 0),
                                     EXPORTS.AMESDK_OSD_GET_TEXT_BOUNDARY(osd, 0, "x", "Sans", 0, 10, width, height)})
    End Sub

End Class

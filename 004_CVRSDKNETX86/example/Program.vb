Imports System.IO
Imports System.Runtime.InteropServices
Imports ColorSpace = QCAP.NET.X86.EXPORTS.ColorSpaceTypeEnum

''' <summary>
''' Renders a generated YUY2 frame into a channel, shows an overlay with a rectangle over it and writes
''' a BMP and a JPG snapshot. Shared by the 004 and 005 examples; Part.vb beside each holds what differs.
''' </summary>
Module Program

    Sub Main()
        Const Width = 320, Height = 240
        ' YUY2: brightness rises left to right, blue to red from top to bottom.
        Dim frame(Width * Height * 2 - 1) As Byte
        For y = 0 To Height - 1
            For x = 0 To Width - 1 Step 2
                Dim at = (y * Width + x) * 2
                frame(at) = CByte(16 + 219 * x \ Width) : frame(at + 2) = frame(at)
                frame(at + 1) = CByte(240 - 112 * y \ Height) : frame(at + 3) = CByte(16 + 224 * y \ Height)
            Next
        Next
        Dim address = Part.Frame(frame)

        Dim renderer = EXPORTS.CVRSDK_CREATE()
        Dim channel = EXPORTS.CVRSDK_INSERT_CHANNEL_WINDOW(renderer, 0, 640, 360, 0, 1, &H202060)
        Dim status = Part.Update(channel, ColorSpace.QCAP_COLORSPACE_TYEP_YUY2, address, Width, Height)
        Console.WriteLine($"renderer {renderer}, channel {channel} of 640x360: YUY2 {Width}x{Height} frame, status {status}")

        ' A 200x100 ARGB32 overlay: a half-transparent yellow rectangle with an opaque red border.
        Dim overlay = EXPORTS.CVRSDK_CREATE_OVERLAY_BUFFER(channel, 200, 100)
        Dim dc As MemoryDC
        EXPORTS.CVRSDK_LOCK_OVERLAY_BUFFER(channel, overlay, dc)
        Dim pixels(200 * 100 * 4 - 1) As Byte
        For y = 0 To 99
            For x = 0 To 199
                Dim border = x < 6 OrElse y < 6 OrElse x >= 194 OrElse y >= 94
                Dim at = (y * 200 + x) * 4
                pixels(at) = If(border, CByte(255), CByte(128)) : pixels(at + 1) = 255 : pixels(at + 2) = If(border, CByte(0), CByte(255))
            Next
        Next
        Marshal.Copy(pixels, 0, New IntPtr(dc), pixels.Length)
        EXPORTS.CVRSDK_UNLOCK_OVERLAY_BUFFER(channel, overlay, dc)
        EXPORTS.CVRSDK_SHOW_OVERLAY_BUFFER(channel, overlay, 1, 60, 40)
        Console.WriteLine($"overlay {overlay}: 200x100 rectangle shown at (60, 40)")

        Dim bmp = Path.Combine(Path.GetTempPath(), $"{GetType(EXPORTS).Assembly.GetName().Name}-example.bmp"), jpg = Path.ChangeExtension(bmp, ".jpg")
        Console.WriteLine($"BMP snapshot: {bmp} (status {EXPORTS.CVRSDK_SNAPSHOT_BMP(channel, bmp)})")
        Console.WriteLine($"JPG snapshot: {jpg} (status {EXPORTS.CVRSDK_SNAPSHOT_JPG(channel, jpg)})")
        EXPORTS.CVRSDK_DESTROY(renderer)
        Part.Free(address)
    End Sub

End Module

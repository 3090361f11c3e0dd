Imports System.Runtime.InteropServices
Imports System.Threading
Imports ColorSpace = QCAP.NET.X86.EXPORTS.ColorSpaceTypeEnum

''' <summary>
''' Lists the devices named in AMESDK_DEVICES, opens the first with a buffer callback, sets a video
''' format, runs it for a moment and prints the frames received, writing a BMP snapshot of the first. Shared by the 001 and 003 examples.
''' </summary>
Module Program

    ''' <summary>
    ''' Assigned from AMESDK_CREATE in Main. OnFrame reads it to tell the snapshot call which device
    ''' the frame belongs to.
    ''' </summary>
    Private Handle As UInteger
    Private ReadOnly Snapshot As String = IO.Path.Combine(IO.Path.GetTempPath(), "amesdk-example-frame.bmp")

    ''' <summary>
    ''' Kept in a module field, so the delegate handed to AMESDK_CREATE stays reachable for the
    ''' whole run instead of only during Main.
    ''' </summary>
    Private ReadOnly OnFrame As EXPORTS.PF_BUFFER_CALLBACK =
        Function(dSampleTime, pBuffer, nBufferLen, bIsKeyFrame, pUserData)
            Console.WriteLine($"  frame at {dSampleTime:0.000} s: {nBufferLen} bytes at &H{pBuffer:X}, key frame {bIsKeyFrame}")
            ' Only the frame at sample time 0 is saved. The snapshot call describes the buffer as
            ' YUY2, 320x240, 16 bits, which has to agree with the format Main sets.
            If dSampleTime = 0 Then
                Dim status = EXPORTS.AMESDK_OTHER_SNAPSHOT_BMP_EX(Handle, Snapshot, pBuffer, CUInt(ColorSpace.QCAP_COLORSPACE_TYEP_YUY2), 320UI, 240UI, 16UI, 0UI)
                Console.WriteLine($"  BMP snapshot of this frame: {Snapshot} (status {status})")
            End If
            Return 0UI
        End Function

    Sub Main()
        Dim video As Addr, videoSize As UInteger, venc As Addr, vencSize As UInteger, audio As Addr, audioSize As UInteger, aenc As Addr, aencSize As UInteger
        ' The enumeration returns an address in video and a name count in videoSize.
        EXPORTS.AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION(video, videoSize, venc, vencSize, audio, audioSize, aenc, aencSize)
        Dim names As New List(Of String)
        ' The names sit back to back, each followed by a null byte, so the address moves on by
        ' Length + 1. For example, "Cam One" moves it 8 bytes, onto "Cam Two".
        For i = 1 To CInt(videoSize)
            names.Add(Marshal.PtrToStringAnsi(New IntPtr(CLng(video))))
            video += CType(names.Last().Length + 1, Addr)
        Next
        Console.WriteLine($"{names.Count} devices: {String.Join(", ", names)}")
        ' With no names there is no device to open, so Main stops before AMESDK_CREATE.
        If names.Count = 0 Then
            Console.WriteLine("Name some in AMESDK_DEVICES, for example AMESDK_DEVICES=""Cam One;Cam Two"".")
            Return
        End If

        ' OnFrame is registered here with user data 0. Frames reach it only after AMESDK_RUN.
        Handle = EXPORTS.AMESDK_CREATE(names(0), 0UI, 0UI, 0UI, OnFrame, 0UI)
        Dim status = EXPORTS.AMESDK_SET_FORMAT(Handle, CUInt(ColorSpace.QCAP_COLORSPACE_TYEP_YUY2), 320, 240, 16, 10.0)
        Console.WriteLine($"opened '{names(0)}' as handle {Handle}; YUY2 320x240 at 10 fps: status {status}")
        EXPORTS.AMESDK_RUN(Handle)
        ' Frames are delivered while the device runs. At the 10 fps just set, 550 ms leaves time
        ' for about five or six frames to be printed.
        Thread.Sleep(550)
        ' The handle is stopped and then destroyed, and it is not used again afterwards.
        EXPORTS.AMESDK_STOP(Handle)
        EXPORTS.AMESDK_DESTROY(Handle)
    End Sub

End Module

Imports System.Runtime.InteropServices
Imports System.Threading
Imports ColorSpace = QCAP.NET.X86.EXPORTS.ColorSpaceTypeEnum

''' <summary>
''' Lists the devices named in AMESDK_DEVICES, opens the first with a buffer callback, sets a video
''' format, runs it for a moment and prints the frames received. Shared by the 001 and 003 examples.
''' </summary>
Module Program

    Private ReadOnly OnFrame As EXPORTS.PF_BUFFER_CALLBACK =
        Function(dSampleTime, pBuffer, nBufferLen, bIsKeyFrame, pUserData)
            Console.WriteLine($"  frame at {dSampleTime:0.000} s: {nBufferLen} bytes at &H{pBuffer:X}, key frame {bIsKeyFrame}")
            Return 0UI
        End Function

    Sub Main()
        Dim video As Addr, videoSize As UInteger, venc As Addr, vencSize As UInteger, audio As Addr, audioSize As UInteger, aenc As Addr, aencSize As UInteger
        EXPORTS.AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION(video, videoSize, venc, vencSize, audio, audioSize, aenc, aencSize)
        Dim names As New List(Of String)
        For i = 1 To CInt(videoSize)
            names.Add(Marshal.PtrToStringAnsi(New IntPtr(CLng(video))))
            video += CType(names.Last().Length + 1, Addr)
        Next
        Console.WriteLine($"{names.Count} devices: {String.Join(", ", names)}")
        If names.Count = 0 Then
            Console.WriteLine("Name some in AMESDK_DEVICES, for example AMESDK_DEVICES=""Cam One;Cam Two"".")
            Return
        End If

        Dim handle = EXPORTS.AMESDK_CREATE(names(0), 0UI, 0UI, 0UI, OnFrame, 0UI)
        Dim status = EXPORTS.AMESDK_SET_FORMAT(handle, CUInt(ColorSpace.QCAP_COLORSPACE_TYEP_YUY2), 320, 240, 16, 10.0)
        Console.WriteLine($"opened '{names(0)}' as handle {handle}; YUY2 320x240 at 10 fps: status {status}")
        EXPORTS.AMESDK_RUN(handle)
        Thread.Sleep(550)
        EXPORTS.AMESDK_STOP(handle)
        EXPORTS.AMESDK_DESTROY(handle)
    End Sub

End Module

Imports System.Runtime.InteropServices
Imports QCAP.NET.X86

Module Program

    ''' <summary>
    ''' Has the PF_VIDEO_PREVIEW_CALLBACK signature, so Main can wrap it in that delegate type. It
    ''' only prints its arguments and returns a fixed flag value.
    ''' </summary>
    Private Function OnPreview(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As EXPORTS.ReturnOfCallbackEnum
        Console.WriteLine($"handler received: pDevice={pDevice} dSampleTime={dSampleTime} pFrameBuffer=&H{pFrameBuffer:X} nFrameBufferLen={nFrameBufferLen} pUserData={pUserData}")
        ' The result is a bitwise Or of two ReturnOfCallbackEnum members. The tests expect this
        ' exact pair to come to &H10006.
        Return EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_DISPLAY Or EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_RECORD_NUM_00
    End Function

    Sub Main()
        ' Each of these four values is built by Or-ing enum members. The lines that follow print
        ' them in hex, so the bit layout of each enum can be read off the console.
        Dim broadcast = EXPORTS.BroadCastFlagEnum.QCAP_BROADCAST_FLAG_FULL Or EXPORTS.BroadCastFlagEnum.QCAP_BROADCAST_FLAG_VIDEO_ONLY
        Dim record = EXPORTS.RecordFlagEnum.QCAP_RECORD_FLAG_FILE Or EXPORTS.RecordFlagEnum.QCAP_RECORD_FLAG_ENCODE Or EXPORTS.RecordFlagEnum.QCAP_RECORD_FLAG_AUDIO_USE_IDEAL_TIMESTAMP
        Dim font = EXPORTS.FontStyleEnum.QCAP_FONT_STYLE_BOLDITALIC Or EXPORTS.FontStyleEnum.QCAP_FONT_STYLE_UNDERLINE
        Dim skip = EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_RECORD_NUM_00 Or EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_RECORD_NUM_01 Or EXPORTS.ReturnOfCallbackEnum.QCAP_RT_RESET_RECORD_NUM_00
        Console.WriteLine($"BROADCAST_FLAG_FULL Or VIDEO_ONLY = &H{CUInt(broadcast):X}")
        Console.WriteLine($"RECORD_FLAG_FILE Or ENCODE Or AUDIO_USE_IDEAL_TIMESTAMP = &H{CUInt(record):X}")
        Console.WriteLine($"FONT_STYLE_BOLDITALIC Or UNDERLINE = &H{CUInt(font):X}")
        Console.WriteLine($"RT_SKIP_RECORD_NUM_00 Or SKIP_RECORD_NUM_01 Or RESET_RECORD_NUM_00 = &H{CUInt(skip):X}")

        Dim handler As New EXPORTS.PF_VIDEO_PREVIEW_CALLBACK(AddressOf OnPreview)
        ' Turns the delegate into an unmanaged function pointer and then back into a delegate.
        ' This is the round trip a callback makes when it is handed to native code as a pointer.
        Dim pointer = Marshal.GetFunctionPointerForDelegate(handler)
        Console.WriteLine($"PF_VIDEO_PREVIEW_CALLBACK as a native function pointer: &H{pointer.ToInt64():X}")
        Dim callback = CType(Marshal.GetDelegateForFunctionPointer(pointer, GetType(EXPORTS.PF_VIDEO_PREVIEW_CALLBACK)), EXPORTS.PF_VIDEO_PREVIEW_CALLBACK)
        ' Invoking the delegate rebuilt from the pointer runs OnPreview, which echoes these sample
        ' arguments unchanged.
        Dim result = callback(7UI, 1.5, &H10000UI, 614400UI, 42UI)
        Console.WriteLine($"called back through the pointer, it returned {result} (&H{CUInt(result):X})")
        ' A function pointer from GetFunctionPointerForDelegate is valid only while its delegate
        ' is alive. KeepAlive keeps handler reachable past the last call made through the pointer.
        GC.KeepAlive(handler)
    End Sub

End Module

Imports System.Runtime.InteropServices
Imports Memory = AMESDK.NET.EXPORTS

''' <summary>
''' What differs in 004 for the example and the tests it shares with 005: handles and addresses are
''' UInt32, so frames lie below 4 GB, from AMESDK.NET's HELPER_MALLOC; CVRSDK_UPDATE_VIDEO_BUFFER takes
''' the colour space first, and a pitch.
''' </summary>
Public Module Part

    Public Function Frame(ByVal ParamArray bytes As Byte()) As UInt32
        Dim address = Memory.HELPER_MALLOC(CUInt(bytes.Length))
        Marshal.Copy(bytes, 0, New IntPtr(address), bytes.Length)
        Return address
    End Function

    Public Sub Free(ByVal address As UInt32)
        Memory.HELPER_FREE(address)
    End Sub

    Public Function Update(ByVal channel As UInt32, ByVal colorSpace As UInt32, ByVal address As UInt32, ByVal width As UInt32, ByVal height As UInt32) As UInt32
        Return EXPORTS.CVRSDK_UPDATE_VIDEO_BUFFER(channel, colorSpace, address, width, height, 0, 0)
    End Function

End Module

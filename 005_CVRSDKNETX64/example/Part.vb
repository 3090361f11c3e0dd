Imports System.Runtime.InteropServices

''' <summary>
''' What differs in 005 for the example and the tests it shares with 004: handles and frame addresses
''' are ULong, so frames may lie anywhere; CVRSDK_UPDATE_VIDEO_BUFFER takes the address first, and no
''' pitch.
''' </summary>
Public Module Part

    Public Function Frame(ByVal ParamArray bytes As Byte()) As ULong
        Dim address = Marshal.AllocHGlobal(bytes.Length)
        Marshal.Copy(bytes, 0, address, bytes.Length)
        Return CULng(address.ToInt64())
    End Function

    Public Sub Free(ByVal address As ULong)
        Marshal.FreeHGlobal(New IntPtr(CLng(address)))
    End Sub

    Public Function Update(ByVal channel As ULong, ByVal colorSpace As UInteger, ByVal address As ULong, ByVal width As UInteger, ByVal height As UInteger) As UInteger
        Return EXPORTS.CVRSDK_UPDATE_VIDEO_BUFFER(channel, address, colorSpace, width, height, 0)
    End Function

End Module

Imports System.Runtime.InteropServices

''' <summary>Reads and writes the memory that the stand-in hands out, at an address of either width.</summary>
Public Module Native

    Public Function Read(ByVal address As ULong, ByVal count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        Marshal.Copy(New IntPtr(CLng(address)), bytes, 0, count)
        Return bytes
    End Function

    Public Sub Write(ByVal address As ULong, ByVal bytes As Byte())
        Marshal.Copy(bytes, 0, New IntPtr(CLng(address)), bytes.Length)
    End Sub

    Public Function AnsiAt(ByVal address As ULong) As String
        Return Marshal.PtrToStringAnsi(New IntPtr(CLng(address)))
    End Function

End Module

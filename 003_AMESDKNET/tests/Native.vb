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

    ''' <summary>Waits, up to five seconds, for what a delivery thread does.</summary>
    Public Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim deadline = DateTime.Now.AddSeconds(5)
        While Not condition() AndAlso DateTime.Now < deadline
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Function AnsiAt(ByVal address As ULong) As String
        Return Marshal.PtrToStringAnsi(New IntPtr(CLng(address)))
    End Function

End Module

''' <summary>Frames for the stand-in, in memory from HELPER_MALLOC (below 4 GB for 003).</summary>
Public Module Frames

    Public Function Frame(ByVal ParamArray bytes As Byte()) As Addr
        Dim address = EXPORTS.HELPER_MALLOC(CUInt(Math.Max(bytes.Length, 1)))
        Write(address, bytes)
        Return address
    End Function

    Public Function TempFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "amesdk-tests-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>The BMP's width, height, bit count and its top row's bytes (B, G, R each).</summary>
    Public Function BmpTopRow(ByVal bmp As Byte()) As (Width As Integer, Height As Integer, Bits As Integer, Row As Byte())
        Dim width = BitConverter.ToInt32(bmp, 18), height = BitConverter.ToInt32(bmp, 22)
        Dim pitch = (width * 3 + 3) And Not 3
        Return (width, height, BitConverter.ToInt16(bmp, 28), bmp.Skip(BitConverter.ToInt32(bmp, 10) + (height - 1) * pitch).Take(width * 3).ToArray())
    End Function

End Module

' Binds routines of the native CVRSDK.X86.DLL through Declare statements, so callers reach each
' one as a shared member of EXPORTS. Every handle, pointer, flag and result crosses the boundary
' as a 32-bit unsigned integer. That width matches a pointer only in a 32-bit process.
Imports System.Runtime.InteropServices

Public Class EXPORTS
    Public Declare Function CVRSDK_CREATE Lib "CVRSDK.X86.DLL" () As UInt32
    Public Declare Function CVRSDK_CREATE_OVERLAY_BUFFER Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal nWidth As UInt32, ByVal nHeight As UInt32) As UInt32
    Public Declare Function CVRSDK_DESTROY Lib "CVRSDK.X86.DLL" (ByVal pVideoRenderer As UInt32) As UInt32
    Public Declare Function CVRSDK_DESTROY_OVERLAY_BUFFER Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal pOverlayWindow As UInt32) As UInt32
    ''' <summary>
    ''' Optional defaults are filled in by the compiler at each call site. Omitted flags and colour
    ''' therefore arrive as 0, and the interval arrives as &amp;H80000000, the IMMEDIATE value of
    ''' PresentIntervalEnum.
    ''' </summary>
    Public Declare Function CVRSDK_INSERT_CHANNEL_WINDOW Lib "CVRSDK.X86.DLL" (ByVal pVideoRenderer As UInt32, ByVal hDisplayWindow As UInt32, ByVal nVideoWidth As UInt32, ByVal nVideoHeight As UInt32, Optional ByVal bThumbDraw As UInt32 = 0, Optional ByVal bMaintainAspectRatio As UInt32 = 0, Optional ByVal dwBackgroundColor As UInt32 = 0, Optional ByVal dwPresentationInterval As UInt32 = PresentIntervalEnum.CVRSDK_PRESENT_INTERVAL_IMMEDIATE) As UInt32
    ''' <summary>
    ''' pMemoryDC is ByRef so the native side can write a value back into the caller's variable.
    ''' CVRSDK_UNLOCK_OVERLAY_BUFFER takes a parameter of the same name by value.
    ''' </summary>
    Public Declare Function CVRSDK_LOCK_OVERLAY_BUFFER Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal pOverlayWindow As UInt32, ByRef pMemoryDC As UInt32) As UInt32
    Public Declare Function CVRSDK_REMOVE_CHANNEL_WINDOW Lib "CVRSDK.X86.DLL" (ByVal pVideoRenderer As UInt32, ByVal pChannelWindow As UInt32) As UInt32
    Public Declare Function CVRSDK_RESIZE_CHANNEL_WINDOW Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32) As UInt32
    Public Declare Function CVRSDK_SHOW_OVERLAY_BUFFER Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal pOverlayWindow As UInt32, ByVal bShowOverlay As UInt32, ByVal nPositionX As UInt32, ByVal nPositionY As UInt32) As UInt32
    ''' <summary>
    ''' With no Ansi, Unicode or Auto modifier, Declare marshals String arguments as Ansi, so the
    ''' path is passed in the system code page.
    ''' </summary>
    Public Declare Function CVRSDK_SNAPSHOT_BMP Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal pszFilePathName As String) As UInt32
    Public Declare Function CVRSDK_SNAPSHOT_JPG Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal pszFilePathName As String) As UInt32
    Public Declare Function CVRSDK_UNLOCK_OVERLAY_BUFFER Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal pOverlayWindow As UInt32, ByVal pMemoryDC As UInt32) As UInt32
    Public Declare Function CVRSDK_UPDATE_VIDEO_BUFFER Lib "CVRSDK.X86.DLL" (ByVal pChannelWindow As UInt32, ByVal nVideoColorSpaceType As UInt32, ByVal pVideoFrameBuffer As UInt32, ByVal nVideoWidth As UInt32, ByVal nVideoHeight As UInt32, ByVal nVideoPitch As UInt32, ByVal bVideoIsInterleaved As UInt32) As UInt32

End Class

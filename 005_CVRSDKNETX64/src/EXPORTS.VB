Imports System.Runtime.InteropServices

Public Class EXPORTS

    Declare Function CVRSDK_CREATE Lib "CVRSDK.X64.DLL" () As ULong

    Declare Function CVRSDK_CREATE_OVERLAY_BUFFER Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal nWidth As UInteger, ByVal nHeight As UInteger) As ULong

    Declare Function CVRSDK_DESTROY Lib "CVRSDK.X64.DLL" (ByVal pVideoRenderer As ULong) As UInteger

    Declare Function CVRSDK_DESTROY_OVERLAY_BUFFER Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pOverlayWindow As ULong) As UInteger

    Declare Function CVRSDK_INSERT_CHANNEL_WINDOW Lib "CVRSDK.X64.DLL" (ByVal pVideoRenderer As ULong, ByVal hDisplayWindow As ULong, ByVal nVideoWidth As UInteger, ByVal nVideoHeight As UInteger, Optional ByVal bThumbDraw As UInteger = 0, Optional ByVal bMaintainAspectRatio As UInteger = 0, Optional ByVal dwBackgroundColor As UInteger = 0) As ULong

    Declare Function CVRSDK_LOCK_OVERLAY_BUFFER Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pOverlayWindow As ULong, ByRef pMemoryDC As Integer) As UInteger

    Declare Function CVRSDK_REMOVE_CHANNEL_WINDOW Lib "CVRSDK.X64.DLL" (ByVal pVideoRenderer As ULong, ByVal pChannelWindow As ULong) As UInteger

    Declare Function CVRSDK_RESIZE_CHANNEL_WINDOW Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong) As UInteger

    Declare Function CVRSDK_SHOW_OVERLAY_BUFFER Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pOverlayWindow As ULong, ByVal bShowOverlay As UInteger, ByVal nPositionX As UInteger, ByVal nPositionY As UInteger) As UInteger

    Declare Function CVRSDK_SNAPSHOT_BMP Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pszFilePathName As String) As UInteger

    Declare Function CVRSDK_SNAPSHOT_JPG Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pszFilePathName As String) As UInteger

    Declare Function CVRSDK_UNLOCK_OVERLAY_BUFFER Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pOverlayWindow As ULong, ByVal pMemoryDC As Integer) As UInteger

    Declare Function CVRSDK_UPDATE_VIDEO_BUFFER Lib "CVRSDK.X64.DLL" (ByVal pChannelWindow As ULong, ByVal pVideoFrameBuffer As ULong, ByVal nVideoColorSpaceType As UInteger, ByVal nVideoWidth As UInteger, ByVal nVideoHeight As UInteger, ByVal bVideoIsInterleaved As UInteger) As UInteger


End Class

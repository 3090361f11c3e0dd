' Declares shared P/Invoke bindings to the exports of AMESDK.X64.DLL, along with the records and
' callback delegates those bindings pass across. Many calls take a UInteger device handle as their
' first argument, and native addresses travel as 64-bit ULong values. Where a string is passed,
' two overloads usually bind the same export. One takes a Char() array, to which the marshaler
' adds no terminating zero. The other takes a VBByRefStr String whose buffer is copied back after
' the call. Decorated entry-point names choose between native functions that share one plain name,
' and any delegate handed to native code must stay referenced for as long as that code can call
' it.
Imports System.Runtime.InteropServices

''' <summary>
'''Summary of EXPORTS.
''' </summary>
Public Class EXPORTS

''' <summary>
'''Summary of PF_BUFFER_CALLBACK.
''' </summary>
Public Delegate Function PF_BUFFER_CALLBACK(ByVal dSampleTime As Double, ByVal pBuffer As ULong, ByVal nBufferLen As UInteger, ByVal bIsKeyFrame As UInteger, ByVal pUserData As ULong) As UInteger

''' <summary>
'''Summary of RECT.
''' </summary>
Public Structure RECT
''' <summary>
''' This structure has no StructLayout attribute, so VB lays it out sequentially with default
''' packing: the four UInteger edges sit at offsets 0, 4, 8 and 12, making a 16-byte record. This is
''' the left edge, and width is right minus left, so left 10 and right 650 give 640. Because every
''' field is unsigned, a right edge smaller than the left makes that subtraction overflow, which
''' throws OverflowException under VB's default checked integer arithmetic.
''' </summary>
Public left As UInteger
''' <summary>
''' Top edge, at offset 4. Height is bottom minus top, so top 20 and bottom 500 give 480. An
''' unsigned field cannot hold a coordinate above or left of the origin: assigning a negative
''' Integer such as -5 throws OverflowException instead of wrapping, so signed coordinates have to
''' be clamped or rejected first.
''' </summary>
Public top As UInteger
''' <summary>
''' Right edge, at offset 8, stored as a position rather than a width. Converting an x plus width
''' pair means adding them, so x 10 and width 640 give right 650, and the sum overflows once it
''' passes 4294967295.
''' </summary>
Public right As UInteger
''' <summary>
''' Bottom edge, at offset 12, the last field. Top equal to bottom means zero height, which the
''' unsigned type allows, but no value can express a negative height.
''' </summary>
Public bottom As UInteger
End Structure

''' <summary>
'''Summary of AMESDK_FILE_INFO.
''' </summary>
<StructLayout(LayoutKind.Sequential,Pack:=1,CharSet:=CharSet.Ansi)>
Public Structure AMESDK_FILE_INFO
''' <summary>
''' The name is stored inline as exactly 260 bytes, the Windows MAX_PATH length, rather than as a
''' pointer, so it fills offsets 0 to 259 of the record. A managed array shorter than 260 elements
''' makes the marshaler throw when the record is copied into native memory, so allocate New
''' Byte(259) {} before passing the record ByRef. Each element is one ANSI byte: decode with the
''' system ANSI encoding and stop at the first zero byte when one is present.
''' </summary>
<MarshalAs(UnmanagedType.ByValArray,SizeConst:=260,ArraySubType:=UnmanagedType.U1)>
Public m_pszFileName() As Byte
''' <summary>
''' Pack:=1 removes all padding, so this 64-bit value starts at the unaligned offset 260, right
''' after the name. The whole record totals 376 bytes, which is what Marshal.SizeOf reports for it.
''' AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT fills the record through a ByRef argument against this
''' exact byte layout. Changing any field's type or order, or the Pack value, therefore shifts every
''' later offset. As a ULong it holds values past 4294967295 that a UInteger could not.
''' </summary>
Public m_nFileSize As ULong
''' <summary>
''' Offset 268. The start and stop times come in pairs of unsigned 64-bit values, and stop minus
''' start gives the span in the native time unit: start 1000 and stop 61000 give 60000. A stop
''' earlier than its start throws OverflowException under checked arithmetic.
''' </summary>
Public m_nFileStartTime As ULong
''' <summary>
''' Offset 276, closing the file-level span that opens at offset 268.
''' </summary>
Public m_nFileStopTime As ULong
''' <summary>
''' Offset 284. The video stream span is held apart from the file span, so m_nVideoStreamStartTime
''' minus m_nFileStartTime gives how far into the file video begins, in the same unit and with the
''' same overflow rule.
''' </summary>
Public m_nVideoStreamStartTime As ULong
''' <summary>
''' Offset 292, the end of the video stream span.
''' </summary>
Public m_nVideoStreamStopTime As ULong
''' <summary>
''' Offset 300. The audio span has the same shape as the video span, so the same stop-minus-start
''' arithmetic and the same overflow rule apply.
''' </summary>
Public m_nAudioStreamStartTime As ULong
''' <summary>
''' Offset 308, the last 64-bit field; the run of 32-bit fields that follows begins at 316.
''' </summary>
Public m_nAudioStreamStopTime As ULong
''' <summary>
''' Offset 316, a 32-bit value. If it counts frames, dividing it by m_dVideoFrameRate gives seconds,
''' so 900 at 30.0 gives 30.0. With a rate of 0.0, the VB / operator yields Infinity rather than
''' throwing, so check the rate first.
''' </summary>
Public m_nVideoFrameNumber As UInteger
''' <summary>
''' Offset 320, a raw unsigned code whose meaning the native side defines.
''' </summary>
Public m_nVideoColorSpaceType As UInteger
''' <summary>
''' Offset 324. Width and height are both UInteger, and their product overflows that type for large
''' frames, so compute buffer sizes in ULong. Width 640, height 480 and a bit count of 16 give 640 *
''' 480 * 16 / 8 = 614400 bytes for a frame with no row padding.
''' </summary>
Public m_nVideoWidth As UInteger
''' <summary>
''' Offset 328, the height paired with the width at offset 324.
''' </summary>
Public m_nVideoHeight As UInteger
''' <summary>
''' Offset 332. If this counts bits per pixel, 24 means three bytes per pixel, so a 1920-pixel row
''' needs 5760 bytes before any row padding, and 32 means four bytes.
''' </summary>
Public m_nVideoBitCount As UInteger
''' <summary>
''' Offset 336, the only floating-point field in the record. It is eight bytes wide, so the 32-bit
''' fields resume at 344. A Double keeps fractional rates such as 29.97 that an integer field would
''' truncate.
''' </summary>
Public m_dVideoFrameRate As Double
''' <summary>
''' Offset 344. Test individual bits with And against a mask, for example (m_dwVideoCustomFlags And
''' &amp;H1UI) &lt;&gt; 0. Keeping the field unsigned lets the top bit, &amp;H80000000UI, be set
''' without the value reading as negative.
''' </summary>
Public m_dwVideoCustomFlags As UInteger
''' <summary>
''' Offset 348, an unsigned 32-bit value with no scale stated by this record.
''' </summary>
Public m_nVideoMotionRatio As UInteger
''' <summary>
''' Offset 352, the audio counterpart of m_nVideoFrameNumber at 316.
''' </summary>
Public m_nAudioFrameNumber As UInteger
''' <summary>
''' Offset 356. Channels, bits per sample and samples per second together give the byte rate of
''' uncompressed PCM: 2 * 16 / 8 * 48000 = 192000 bytes per second. For compressed audio, that
''' product does not describe the stored data.
''' </summary>
Public m_nAudioChannels As UInteger
''' <summary>
''' Offset 360. Dividing by 8 gives bytes per sample for one channel, so 16 gives 2 and 24 gives 3.
''' </summary>
Public m_nAudioBitsPerSample As UInteger
''' <summary>
''' Offset 364. With the channel and bit fields it gives the duration of a PCM buffer: 19200 bytes
''' at the 192000-byte-per-second rate above last 0.1 seconds.
''' </summary>
Public m_nAudioSamplesPerSec As UInteger
''' <summary>
''' Offset 368, the last named field before the reserved word.
''' </summary>
Public m_nAudioSamplesPerStreamBuffer As UInteger
''' <summary>
''' Offset 372; the record ends at 376 bytes. This field keeps the managed size equal to the native
''' one. Removing it would shrink Marshal.SizeOf to 372, and the ByRef copy back from native code
''' would no longer cover the whole record.
''' </summary>
Public m_dwReserved As UInteger
End Structure

''' <summary>
'''Summary of AMESDK_SECTION_INFO.
''' </summary>
Public Structure AMESDK_SECTION_INFO
''' <summary>
''' This structure has no StructLayout attribute, so unlike AMESDK_FILE_INFO it uses sequential
''' layout with default packing. The fields sit at offsets 0, 4, 8, 16 and 24, and the record is 32
''' bytes, four of them trailing padding. Its first four fields match AMESDK_MOTION_INFO,
''' AMESDK_GPS_INFO and AMESDK_POS_INFO in type and offset. It reaches native code as an Optional
''' ByRef argument of the FILE_SET stream buffer calls; leaving it out passes a pointer to a
''' zero-filled record, not a null pointer.
''' </summary>
Public m_nStartSample As UInteger
''' <summary>
''' Offset 4. Stop minus start gives the sample span, so 100 and 250 give 150, and a stop before its
''' start throws OverflowException under checked UInteger arithmetic.
''' </summary>
Public m_nStopSample As UInteger
''' <summary>
''' Offset 8 is already a multiple of eight after the two UIntegers, so no padding comes before this
''' 64-bit timestamp.
''' </summary>
Public m_nStartTimeStamp As ULong
''' <summary>
''' Offset 16. Together with the start timestamp it gives the time span that goes with the sample
''' span above, in the native time unit.
''' </summary>
Public m_nStopTimeStamp As ULong
''' <summary>
''' Offset 24. Default packing rounds the record up to 32 bytes so that every ULong in an array of
''' these records stays eight-byte aligned. Stepping through such an array therefore moves 32 bytes
''' per element, not 28.
''' </summary>
Public m_nSectionNumber As UInteger
End Structure

''' <summary>
'''Summary of AMESDK_MOTION_INFO.
''' </summary>
Public Structure AMESDK_MOTION_INFO
''' <summary>
''' Same four-field prefix as AMESDK_SECTION_INFO at offsets 0, 4, 8 and 16, with the same default
''' sequential layout. It is passed only as an Optional ByRef argument of
''' AMESDK_FILE_SET_VIDEO_STREAM_BUFFER, where leaving it out still hands native code a zero-filled
''' record.
''' </summary>
Public m_nStartSample As UInteger
''' <summary>
''' Offset 4. With the start sample it bounds the stretch of samples this record covers, and the
''' same overflow rule applies to stop minus start.
''' </summary>
Public m_nStopSample As UInteger
''' <summary>
''' Offset 8, the start of the time span; ULong alignment needs no padding here.
''' </summary>
Public m_nStartTimeStamp As ULong
''' <summary>
''' Offset 16, the end of the time span, at the same place as in the other records sharing this
''' prefix.
''' </summary>
Public m_nStopTimeStamp As ULong
''' <summary>
''' Offset 24, a single byte, so the record holds 25 bytes of data padded to 32 by default packing.
''' A Byte holds 0 to 255, and assigning a larger Integer such as 300 throws OverflowException
''' rather than wrapping.
''' </summary>
Public m_nStrength As Byte
End Structure

''' <summary>
'''Summary of AMESDK_GPS_INFO.
''' </summary>
Public Structure AMESDK_GPS_INFO
''' <summary>
''' Shares the four-field prefix of AMESDK_SECTION_INFO at offsets 0, 4, 8 and 16 and uses default
''' sequential layout. The Doubles follow at 24, 32, 40 and 48, and the UInteger at 56, so the
''' record is 64 bytes with four trailing bytes of padding. It is passed only as an Optional ByRef
''' argument of AMESDK_FILE_SET_VIDEO_STREAM_BUFFER. AMESDK_GPS_GET_DATA returns five values through
''' ByRef arguments with matching types in the same order as the last five fields, so its results
''' can be copied across field for field.
''' </summary>
Public m_nStartSample As UInteger
''' <summary>
''' Offset 4, the end of the sample range this record applies to.
''' </summary>
Public m_nStopSample As UInteger
''' <summary>
''' Offset 8, the start of the time span.
''' </summary>
Public m_nStartTimeStamp As ULong
''' <summary>
''' Offset 16, the end of the time span; the Doubles begin right after it.
''' </summary>
Public m_nStopTimeStamp As ULong
''' <summary>
''' Offset 24, eight-byte aligned by default packing. Nothing in the record limits the range of this
''' value, so any Double passes through unchecked.
''' </summary>
Public m_dLongitude As Double
''' <summary>
''' Offset 32, directly after the previous Double with no gap, because both are eight bytes wide.
''' </summary>
Public m_dLatitude As Double
''' <summary>
''' Offset 40, a Double, so fractional values are kept.
''' </summary>
Public m_dSpeed As Double
''' <summary>
''' Offset 48, the last Double; the 32-bit field that follows starts at 56.
''' </summary>
Public m_dAngle As Double
''' <summary>
''' Offset 56, with the name spelled m_bIsVaild. It is a 32-bit value rather than a VB Boolean, so
''' test it with &lt;&gt; 0, which accepts every nonzero setting, whereas = 1 would miss other
''' nonzero values.
''' </summary>
Public m_bIsVaild As UInteger
End Structure

''' <summary>
'''Summary of AMESDK_POS_INFO.
''' </summary>
Public Structure AMESDK_POS_INFO
''' <summary>
''' Only the four-field prefix shared with AMESDK_SECTION_INFO, AMESDK_MOTION_INFO and
''' AMESDK_GPS_INFO, at offsets 0, 4, 8 and 16. The record is 24 bytes with no padding, because that
''' size is already a multiple of eight. It is passed only as an Optional ByRef argument of
''' AMESDK_FILE_SET_VIDEO_STREAM_BUFFER.
''' </summary>
Public m_nStartSample As UInteger
''' <summary>
''' Offset 4, the end of the sample range; stop minus start below zero throws OverflowException.
''' </summary>
Public m_nStopSample As UInteger
''' <summary>
''' Offset 8, the start of the time span.
''' </summary>
Public m_nStartTimeStamp As ULong
''' <summary>
''' Offset 16, the last field; the record ends at 24.
''' </summary>
Public m_nStopTimeStamp As ULong
End Structure

''' <summary>
'''Summary of PF_NETWORK_JOIN_SESSION_CALLBACK.
''' </summary>
Public Delegate Function PF_NETWORK_JOIN_SESSION_CALLBACK(ByVal nStreamNumber As UInteger, ByVal pszUserName As String, ByVal dwClientAddress As UInteger, ByVal pUserData As ULong) As UInteger

''' <summary>
'''Summary of PF_NETWORK_LEAVE_SESSION_CALLBACK.
''' </summary>
Public Delegate Function PF_NETWORK_LEAVE_SESSION_CALLBACK(ByVal nStreamNumber As UInteger, ByVal pszUserName As String, ByVal dwClientAddress As UInteger, ByVal pUserData As ULong) As UInteger

''' <summary>
'''Summary of PF_NETWORK_SET_CUSTOM_PROPERTY_CALLBACK.
''' </summary>
Public Delegate Function PF_NETWORK_SET_CUSTOM_PROPERTY_CALLBACK(ByVal nStreamNumber As UInteger, ByVal pszProperty As String, ByVal pszValue As String, ByVal pUserData As ULong) As UInteger

''' <summary>
'''Summary of PF_NETWORK_GET_CUSTOM_PROPERTY_CALLBACK.
''' </summary>
Public Delegate Function PF_NETWORK_GET_CUSTOM_PROPERTY_CALLBACK(ByVal nStreamNumber As UInteger, ByVal pszProperty As ULong, ByVal pUserData As ULong) As String


''' <summary>
'''Summary of AMESDK_SET_SYSTEM_CONFIGURATION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_SYSTEM_CONFIGURATION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_SYSTEM_CONFIGURATION(ByVal nSystemColorRangeType As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION(ByRef ppVideoDeviceList As ULong, ByRef pVideoDeviceSize As UInteger, ByRef ppVideoEncoderDeviceList As ULong, ByRef pVideoEncoderDeviceSize As UInteger, ByRef ppAudioDeviceList As ULong, ByRef pAudioDeviceSize As UInteger, ByRef ppAudioEncoderDeviceList As ULong, ByRef pAudioEncoderDeviceSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CAPTURE_DEVICE_ENUMERATION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CAPTURE_DEVICE_ENUMERATION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CAPTURE_DEVICE_ENUMERATION(ByRef ppVideoDeviceList As ULong, ByRef pVideoDeviceSize As UInteger, ByRef ppVideoEncoderDeviceList As ULong, ByRef pVideoEncoderDeviceSize As UInteger, ByRef ppAudioDeviceList As ULong, ByRef pAudioDeviceSize As UInteger, ByRef ppAudioEncoderDeviceList As ULong, ByRef pAudioEncoderDeviceSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SOUNDCARD_ENUMERATION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SOUNDCARD_ENUMERATION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SOUNDCARD_ENUMERATION(ByRef ppszSoundCardDevName As ULong, Optional ByVal bNext As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SOUNDCARD_ENUMERATION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SOUNDCARD_ENUMERATION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SOUNDCARD_ENUMERATION(<MarshalAs(UnmanagedType.AnsiBStr)> ByRef ppszSoundCardDevName As String, Optional ByVal bNext As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CREATE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CREATE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CREATE(ByVal pszDevName() As Char, ByVal iDevNum As UInteger, ByVal eDevType As UInteger, ByVal hDisplayWindow_A As ULong, ByVal pBufferCB_A As PF_BUFFER_CALLBACK, ByVal pUserData_A As ULong, Optional ByVal hDisplayWindow_B As ULong = 0, Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, Optional ByVal pUserData_B As ULong = 0, Optional ByVal hDisplayWindow_C As ULong = 0, Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, Optional ByVal pUserData_C As ULong = 0, Optional ByVal hDisplayWindow_D As ULong = 0, Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, Optional ByVal pUserData_D As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CREATE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CREATE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CREATE(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszDevName As String, ByVal iDevNum As UInteger, ByVal eDevType As UInteger, ByVal hDisplayWindow_A As ULong, ByVal pBufferCB_A As PF_BUFFER_CALLBACK, ByVal pUserData_A As ULong, Optional ByVal hDisplayWindow_B As ULong = 0, Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, Optional ByVal pUserData_B As ULong = 0, Optional ByVal hDisplayWindow_C As ULong = 0, Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, Optional ByVal pUserData_C As ULong = 0, Optional ByVal hDisplayWindow_D As ULong = 0, Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, Optional ByVal pUserData_D As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CREATE_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CREATE_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CREATE_EX(ByVal pszDevName() As Char, ByVal iDevNum As UInteger, ByVal eDevType As UInteger, ByVal hDisplayWindow_A As ULong, ByVal pBufferCB_A As PF_BUFFER_CALLBACK, ByVal bIsAllowOverlayRenderer_A As UInteger, ByVal bIsEnableEnhancedVideoRenderer_A As UInteger, ByVal bIsMaintainAspectRatio_A As UInteger, ByVal pUserData_A As ULong, Optional ByVal hDisplayWindow_B As ULong = 0, Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_B As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_B As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_B As UInteger = 0, Optional ByVal pUserData_B As ULong = 0, Optional ByVal hDisplayWindow_C As ULong = 0, Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_C As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_C As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_C As UInteger = 0, Optional ByVal pUserData_C As ULong = 0, Optional ByVal hDisplayWindow_D As ULong = 0, Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_D As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_D As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_D As UInteger = 0, Optional ByVal pUserData_D As ULong = 0, Optional ByVal hDisplayWindow_E As ULong = 0, Optional ByVal pBufferCB_E As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_E As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_E As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_E As UInteger = 0, Optional ByVal pUserData_E As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CREATE_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CREATE_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CREATE_EX(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszDevName As String, ByVal iDevNum As UInteger, ByVal eDevType As UInteger, ByVal hDisplayWindow_A As ULong, ByVal pBufferCB_A As PF_BUFFER_CALLBACK, ByVal bIsAllowOverlayRenderer_A As UInteger, ByVal bIsEnableEnhancedVideoRenderer_A As UInteger, ByVal bIsMaintainAspectRatio_A As UInteger, ByVal pUserData_A As ULong, Optional ByVal hDisplayWindow_B As ULong = 0, Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_B As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_B As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_B As UInteger = 0, Optional ByVal pUserData_B As ULong = 0, Optional ByVal hDisplayWindow_C As ULong = 0, Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_C As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_C As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_C As UInteger = 0, Optional ByVal pUserData_C As ULong = 0, Optional ByVal hDisplayWindow_D As ULong = 0, Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_D As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_D As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_D As UInteger = 0, Optional ByVal pUserData_D As ULong = 0, Optional ByVal hDisplayWindow_E As ULong = 0, Optional ByVal pBufferCB_E As PF_BUFFER_CALLBACK = Nothing, Optional ByVal bIsAllowOverlayRenderer_E As UInteger = 0, Optional ByVal bIsEnableEnhancedVideoRenderer_E As UInteger = 0, Optional ByVal bIsMaintainAspectRatio_E As UInteger = 0, Optional ByVal pUserData_E As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_DESTROY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_DESTROY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_DESTROY(ByVal hDevHandle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_RUN.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_RUN", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_RUN(ByVal hDevHandle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_PAUSE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_PAUSE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_PAUSE(ByVal hDevHandle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_STOP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_STOP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_STOP(ByVal hDevHandle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_STEP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_STEP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_STEP(ByVal hDevHandle As UInteger, ByVal nSteps As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_AUTO_STANDARD_DETECTION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_AUTO_STANDARD_DETECTION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_AUTO_STANDARD_DETECTION(ByVal hDevHandle As UInteger, ByRef pStandard As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_STANDARD.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_STANDARD", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_STANDARD(ByVal hDevHandle As UInteger, ByRef pStandard As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_STANDARD.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_STANDARD", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_STANDARD(ByVal hDevHandle As UInteger, ByVal nStandard As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_INPUT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_INPUT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_INPUT(ByVal hDevHandle As UInteger, ByRef pInput As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_INPUT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_INPUT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_INPUT(ByVal hDevHandle As UInteger, ByVal nInput As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_GET_FORMAT@@YAHKPEAK000PEAN@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FORMAT(ByVal hDevHandle As UInteger, ByRef pColorSpaceType As UInteger, ByRef pWidth As UInteger, ByRef pHeight As UInteger, ByRef pBitCount As UInteger, ByRef pFrameRate As Double) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_SET_FORMAT@@YAHKKKKKN@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_FORMAT(ByVal hDevHandle As UInteger, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal dFrameRate As Double) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_GET_FORMAT@@YAHKPEAK00@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FORMAT(ByVal hDevHandle As UInteger, ByRef pChannels As UInteger, ByRef pBitsPerSample As UInteger, ByRef pSamplesPerSec As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_SET_FORMAT@@YAHKKKK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_FORMAT(ByVal hDevHandle As UInteger, ByVal nChannels As UInteger, ByVal nBitsPerSample As UInteger, ByVal nSamplesPerSec As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_DEINTERLACE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_DEINTERLACE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_DEINTERLACE(ByVal hDevHandle As UInteger, ByRef pDeinterlace As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_DEINTERLACE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_DEINTERLACE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_DEINTERLACE(ByVal hDevHandle As UInteger, ByVal nDeinterlace As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_MIRROR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_MIRROR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_MIRROR(ByVal hDevHandle As UInteger, ByRef pHorizontalMirror As UInteger, ByRef pVerticalMirror As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_MIRROR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_MIRROR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_MIRROR(ByVal hDevHandle As UInteger, ByVal bHorizontalMirror As UInteger, ByVal bVerticalMirror As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_REGION_DISPLAY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_REGION_DISPLAY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_REGION_DISPLAY(ByVal hDevHandle As UInteger, ByRef pCropX As UInteger, ByRef pCropY As UInteger, ByRef pCropW As UInteger, ByRef pCropH As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_REGION_DISPLAY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_REGION_DISPLAY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_REGION_DISPLAY(ByVal hDevHandle As UInteger, ByVal nCropX As UInteger, ByVal nCropY As UInteger, ByVal nCropW As UInteger, ByVal nCropH As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_DOUBLE_FRAMERATE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_DOUBLE_FRAMERATE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_DOUBLE_FRAMERATE(ByVal hDevHandle As UInteger, ByRef pDoubleFrameRate As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_DOUBLE_FRAMERATE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_DOUBLE_FRAMERATE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_DOUBLE_FRAMERATE(ByVal hDevHandle As UInteger, ByVal bDoubleFrameRate As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_DOWNSAMPLE_SCALE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_DOWNSAMPLE_SCALE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_DOWNSAMPLE_SCALE(ByVal hDevHandle As UInteger, ByRef pDownsampleScale As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_DOWNSAMPLE_SCALE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_DOWNSAMPLE_SCALE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_DOWNSAMPLE_SCALE(ByVal hDevHandle As UInteger, ByVal nDownsampleScale As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_AUDIO_SOUND_RENDERER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_AUDIO_SOUND_RENDERER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_AUDIO_SOUND_RENDERER(ByVal hDevHandle As UInteger, ByRef pSoundNum As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_AUDIO_SOUND_RENDERER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_AUDIO_SOUND_RENDERER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_AUDIO_SOUND_RENDERER(ByVal hDevHandle As UInteger, ByVal iSoundNum As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_VOLUME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_VOLUME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_VOLUME(ByVal hDevHandle As UInteger, ByRef pVolume As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_VOLUME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_VOLUME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_VOLUME(ByVal hDevHandle As UInteger, ByVal nVolume As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_BANDWIDTH.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_BANDWIDTH", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_BANDWIDTH(ByVal hDevHandle As UInteger, ByRef pBandwidth As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_BANDWIDTH.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_BANDWIDTH", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_BANDWIDTH(ByVal hDevHandle As UInteger, ByVal nBandwidth As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_MODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_MODE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_MODE(ByVal hDevHandle As UInteger, ByRef pMode As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_MODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_MODE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_MODE(ByVal hDevHandle As UInteger, ByVal nMode As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FREQUENCY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_FREQUENCY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FREQUENCY(ByVal hDevHandle As UInteger, ByRef pFrequency As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_FREQUENCY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_FREQUENCY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_FREQUENCY(ByVal hDevHandle As UInteger, ByVal nFrequency As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_STRENGTH.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_STRENGTH", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_STRENGTH(ByVal hDevHandle As UInteger, ByRef pStrength As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_QUALITY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_QUALITY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_QUALITY(ByVal hDevHandle As UInteger, ByRef pQuality As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_PRESENT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_PRESENT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_PRESENT(ByVal hDevHandle As UInteger, ByRef pPresent As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_LOCK.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_LOCK", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_LOCK(ByVal hDevHandle As UInteger, ByRef pLock As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_SIGNAL_LOCK.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_SIGNAL_LOCK", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_SIGNAL_LOCK(ByVal hDevHandle As UInteger, ByRef pLock As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FPS.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_FPS", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FPS(ByVal hDevHandle As UInteger, ByRef pFps As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_CAMERACONTROL_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_CAMERACONTROL_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_CAMERACONTROL_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByRef pValue As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_CAMERACONTROL_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_CAMERACONTROL_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_CAMERACONTROL_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByVal nValue As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_VIDEOPROCAMP_PROPERTY_PAGE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_VIDEOPROCAMP_PROPERTY_PAGE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_VIDEOPROCAMP_PROPERTY_PAGE(ByVal hDevHandle As UInteger, ByVal hParentWindow As ULong, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_VIDEOPROCAMP_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_VIDEOPROCAMP_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_VIDEOPROCAMP_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByRef pValue As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_VIDEOPROCAMP_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_VIDEOPROCAMP_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_VIDEOPROCAMP_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByVal nValue As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_VIDEOCOMPRESSION_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_VIDEOCOMPRESSION_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_VIDEOCOMPRESSION_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByRef pValue As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_VIDEOCOMPRESSION_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_VIDEOCOMPRESSION_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_VIDEOCOMPRESSION_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByVal nValue As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_CUSTOM_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_CUSTOM_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_CUSTOM_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByRef pValue As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_CUSTOM_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_CUSTOM_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_CUSTOM_PROPERTY(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByVal nValue As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_CUSTOM_PROPERTY_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_CUSTOM_PROPERTY_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_CUSTOM_PROPERTY_EX(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByVal pValue As ULong, ByVal nBytes As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_CUSTOM_PROPERTY_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_CUSTOM_PROPERTY_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_CUSTOM_PROPERTY_EX(ByVal hDevHandle As UInteger, ByVal nProperty As UInteger, ByVal pValue As ULong, ByVal nBytes As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_REFRESH_DISPLAY_WINDOW.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_REFRESH_DISPLAY_WINDOW", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_REFRESH_DISPLAY_WINDOW(ByVal hDevHandle As UInteger, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_BMP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_SNAPSHOT_BMP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_BMP(ByVal hDevHandle As UInteger, ByVal pszFilePathName() As Char, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_BMP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_SNAPSHOT_BMP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_BMP(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_BMP_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YAHKPEADPEAEKKKKH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_BMP_EX(ByVal hDevHandle As UInteger, ByVal pszFilePathName() As Char, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, Optional ByVal bIsAsync As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_BMP_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YAHKPEADPEAEKKKKH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_BMP_EX(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, Optional ByVal bIsAsync As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_BMP_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YAHKPEADPEAEKKKKIIIIIIH1PEAK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_BMP_EX(ByVal hDevHandle As UInteger, ByVal pszFilePathName() As Char, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal nCropX As UInteger, ByVal nCropY As UInteger, ByVal nCropW As UInteger, ByVal nCropH As UInteger, ByVal nDstW As UInteger, ByVal nDstH As UInteger, Optional ByVal bIsAsync As UInteger = 0, Optional ByVal pStreamBuffer As ULong = 0, Optional ByRef pStreamBufferSize As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_BMP_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YAHKPEADPEAEKKKKIIIIIIH1PEAK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_BMP_EX(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal nCropX As UInteger, ByVal nCropY As UInteger, ByVal nCropW As UInteger, ByVal nCropH As UInteger, ByVal nDstW As UInteger, ByVal nDstH As UInteger, Optional ByVal bIsAsync As UInteger = 0, Optional ByVal pStreamBuffer As ULong = 0, Optional ByRef pStreamBufferSize As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_SNAPSHOT_JPG", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG(ByVal hDevHandle As UInteger, ByVal pszFilePathName() As Char, Optional ByVal nQuality As UInteger = 80, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_SNAPSHOT_JPG", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, Optional ByVal nQuality As UInteger = 80, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YAHKPEADPEAEKKKKKH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG_EX(ByVal hDevHandle As UInteger, ByVal pszFilePathName() As Char, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, Optional ByVal nQuality As UInteger = 80, Optional ByVal bIsAsync As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YAHKPEADPEAEKKKKKH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG_EX(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, Optional ByVal nQuality As UInteger = 80, Optional ByVal bIsAsync As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YAHKPEADPEAEKKKKIIIIIIKH1PEAK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG_EX(ByVal hDevHandle As UInteger, ByVal pszFilePathName() As Char, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal nCropX As UInteger, ByVal nCropY As UInteger, ByVal nCropW As UInteger, ByVal nCropH As UInteger, ByVal nDstW As UInteger, ByVal nDstH As UInteger, Optional ByVal nQuality As UInteger = 80, Optional ByVal bIsAsync As UInteger = 0, Optional ByVal pStreamBuffer As ULong = 0, Optional ByRef pStreamBufferSize As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YAHKPEADPEAEKKKKIIIIIIKH1PEAK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG_EX(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal nCropX As UInteger, ByVal nCropY As UInteger, ByVal nCropW As UInteger, ByVal nCropH As UInteger, ByVal nDstW As UInteger, ByVal nDstH As UInteger, Optional ByVal nQuality As UInteger = 80, Optional ByVal bIsAsync As UInteger = 0, Optional ByVal pStreamBuffer As ULong = 0, Optional ByRef pStreamBufferSize As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_SNAPSHOT_JPG_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YAHKPEAEPEAK0KKKKKH@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_SNAPSHOT_JPG_EX(ByVal hDevHandle As UInteger, ByVal pStreamBuffer As ULong, ByRef pStreamBufferSize As UInteger, ByVal pFrameBuffer As ULong, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, Optional ByVal nQuality As UInteger = 80, Optional ByVal bIsAsync As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_ZOOM.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_ZOOM", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_ZOOM(ByVal hDevHandle As UInteger, ByVal nLeftPos As UInteger, ByVal nTopPos As UInteger, Optional ByVal dRate As Double = 1, Optional ByVal nSubChannelNumber As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB(ByVal pFrameBuffer As ULong, ByVal nFrameBufferLen As UInteger, ByVal nChannels As UInteger, ByVal nBitsPerSample As UInteger, ByVal nSampleFrequency As UInteger, ByVal iChNum As UInteger, ByRef pVolumeDB As Double) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YUY2_TO_RGB32_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YUY2_TO_RGB32_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YUY2_TO_RGB32_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bAlpha As Byte= 0, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YUY2_TO_BGR32_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YUY2_TO_BGR32_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YUY2_TO_BGR32_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bAlpha As Byte= 0, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_UYVY_TO_RGB32_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_UYVY_TO_RGB32_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_UYVY_TO_RGB32_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bAlpha As Byte= 0, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_UYVY_TO_BGR32_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_UYVY_TO_BGR32_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_UYVY_TO_BGR32_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bAlpha As Byte= 0, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YV12_TO_RGB32_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YV12_TO_RGB32_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YV12_TO_RGB32_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bAlpha As Byte= 0, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YV12_TO_BGR32_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YV12_TO_BGR32_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YV12_TO_BGR32_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bAlpha As Byte= 0, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YUY2_TO_RGB24_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YUY2_TO_RGB24_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YUY2_TO_RGB24_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YUY2_TO_BGR24_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YUY2_TO_BGR24_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YUY2_TO_BGR24_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_UYVY_TO_RGB24_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_UYVY_TO_RGB24_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_UYVY_TO_RGB24_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_UYVY_TO_BGR24_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_UYVY_TO_BGR24_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_UYVY_TO_BGR24_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YV12_TO_RGB24_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YV12_TO_RGB24_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YV12_TO_RGB24_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YV12_TO_BGR24_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YV12_TO_BGR24_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YV12_TO_BGR24_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YUY2_TO_YV12_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YUY2_TO_YV12_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YUY2_TO_YV12_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of COLORSPACE_YV12_TO_YUY2_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="COLORSPACE_YV12_TO_YUY2_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function COLORSPACE_YV12_TO_YUY2_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal bHorizontalMirror As UInteger= 0, Optional ByVal bVerticalMirror As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of RESIZE_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="RESIZE_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function RESIZE_MMX(ByVal pColorSpaceType As UInteger, ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, Optional ByVal nInterpolationMethod As UInteger= 1) As UInteger
End Function
''' <summary>
'''Summary of ROTATE_BOUNDARY_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="ROTATE_BOUNDARY_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function ROTATE_BOUNDARY_MMX(ByVal cxo As UInteger, ByVal cyo As UInteger, ByRef cxe As UInteger, ByRef cye As UInteger, ByVal dAngle As Double) As UInteger
End Function
''' <summary>
'''Summary of ROTATE_MMX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="ROTATE_MMX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function ROTATE_MMX(ByVal pColorSpaceType As UInteger, ByVal cxo As UInteger, ByVal cyo As UInteger, ByVal cwo As UInteger, ByVal cxe As UInteger, ByVal cye As UInteger, ByVal cwe As UInteger, ByVal pOutputFrameBuffer As ULong, ByVal pInputFrameBuffer As ULong, ByVal dAngle As Double, Optional ByVal nInterpolationMethod As UInteger= 1, Optional ByVal pOutputTempFrameBuffer As ULong= 0, Optional ByVal pInputTempFrameBuffer As ULong= 0, Optional ByVal bClearBackground As UInteger= 1) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_GET_FORMAT@@YAHKPEAK000PEAN0000000@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FORMAT(ByVal hDevHandle As UInteger, ByRef pColorSpaceType As UInteger, ByRef pWidth As UInteger, ByRef pHeight As UInteger, ByRef pBitCount As UInteger, ByRef pFrameRate As Double, ByRef pRecordMoe As UInteger, ByRef pBitRate As UInteger, ByRef pQuality As UInteger, ByRef pGop As UInteger, ByRef pInterlaceMode As UInteger, ByRef pAspectRatio As UInteger, Optional ByRef pRecordComplexity As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_SET_FORMAT@@YAHKKKKKNKKKKKKK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_FORMAT(ByVal hDevHandle As UInteger, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal dFrameRate As Double, ByVal nRecordMoe As UInteger, ByVal nBitRate As UInteger, ByVal nQuality As UInteger, ByVal nGop As UInteger, ByVal nInterlaceMode As UInteger, ByVal nAspectRatio As UInteger, Optional ByVal nRecordComplexity As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FORMAT_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GET_FORMAT_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FORMAT_EX(ByVal hDevHandle As UInteger, ByRef pColorSpaceType As UInteger, ByRef pWidth As UInteger, ByRef pHeight As UInteger, ByRef pBitCount As UInteger, ByRef pFrameRate As Double, ByRef pRecordProfile As UInteger, ByRef pRecordLevel As UInteger, ByRef pRecordEntropy As UInteger, ByRef pRecordMode As UInteger, ByRef pBitRate As UInteger, ByRef pQuality As UInteger, ByRef pGop As UInteger, ByRef pInterlaceMode As UInteger, ByRef pBFrames As UInteger, ByRef pSlices As UInteger, ByRef pLayers As UInteger, ByRef pSceneCut As UInteger, ByRef pMBBRC As UInteger, ByRef pExtBRC As UInteger, ByRef pMinQP As UInteger, ByRef pMaxQP As UInteger, ByRef pVBVMaxRate As UInteger, ByRef pVBVBufSize As UInteger, ByRef pCBRVariation As UInteger, ByRef pAspectRatio As UInteger, ByRef pRecordComplexity As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_FORMAT_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_SET_FORMAT_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_FORMAT_EX(ByVal hDevHandle As UInteger, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal dFrameRate As Double, ByVal nRecordProfile As UInteger, ByVal nRecordLevel As UInteger, ByVal nRecordEntropy As UInteger, ByVal nRecordMode As UInteger, ByVal nBitRate As UInteger, ByVal nQuality As UInteger, ByVal nGop As UInteger, ByVal nInterlaceMode As UInteger, ByVal nBFrames As UInteger, ByVal nSlices As UInteger, ByVal nLayers As UInteger, ByVal nSceneCut As UInteger, ByVal bMBBRC As UInteger, ByVal bExtBRC As UInteger, ByVal nMinQP As UInteger, ByVal nMaxQP As UInteger, ByVal nVBVMaxRate As UInteger, ByVal nVBVBufSize As UInteger, ByVal nCBRVariation As UInteger, ByVal nAspectRatio As UInteger, ByVal nRecordComplexity As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_GET_FORMAT@@YAHKPEAK000@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GET_FORMAT(ByVal hDevHandle As UInteger, ByRef pChannels As UInteger, ByRef pBitsPerSample As UInteger, ByRef pSamplesPerSec As UInteger, ByRef pBitRate As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_SET_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_SET_FORMAT@@YAHKKKKK@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_SET_FORMAT(ByVal hDevHandle As UInteger, ByVal nChannels As UInteger, ByVal nBitsPerSample As UInteger, ByVal nSamplesPerSec As UInteger, ByVal nBitRate As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_ENCODE_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CODEC_ENCODE_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_ENCODE_EX(ByVal hDevHandle As UInteger, ByVal pSrcFrameBuffer As ULong, ByVal nSrcFrameColorSpaceType As UInteger, ByVal nSrcFrameWidth As UInteger, ByVal nSrcFrameHeight As UInteger, ByVal nSrcFramePitch As UInteger, ByVal nCropX As UInteger, ByVal nCropY As UInteger, ByVal nCropW As UInteger, ByVal nCropH As UInteger, ByRef ppDstStreamBuffer As ULong, ByRef pDstStreamBufferSize As UInteger, ByRef pIsKeyFrame As UInteger, Optional ByVal bForceKeyFrame As UInteger = 0, Optional ByVal nQP As UInteger = 24, Optional ByVal nSrcTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_ENCODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_CODEC_ENCODE@@YAHKPEAEKKKPEAPEAEPEAKPEAHH_KPEA_K5@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_ENCODE(ByVal hDevHandle As UInteger, ByVal pSrcFrameBuffer As ULong, ByVal nSrcFrameColorSpaceType As UInteger, ByVal nSrcFrameWidth As UInteger, ByVal nSrcFrameHeight As UInteger, ByRef ppDstStreamBuffer As ULong, ByRef pDstStreamBufferSize As UInteger, ByRef pIsKeyFrame As UInteger, Optional ByVal bForceKeyFrame As UInteger = 0, Optional ByVal nSrcTimeStamp As ULong = 0, Optional ByRef pDstTimeStamp_PTS As ULong = 0, Optional ByRef pDstTimeStamp_DTS As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_ENCODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="?AMESDK_CODEC_ENCODE@@YAHKPEAEKPEAPEAEPEAK_KPEA_K@Z", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_ENCODE(ByVal hDevHandle As UInteger, ByVal pSrcFrameBuffer As ULong, ByVal nSrcFrameBufferSize As UInteger, ByRef ppDstStreamBuffer As ULong, ByRef pDstStreamBufferSize As UInteger, Optional ByVal nSrcTimeStamp As ULong = 0, Optional ByRef pDstTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_DECODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CODEC_DECODE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_DECODE(ByVal hDevHandle As UInteger, ByVal pSrcStreamBuffer As ULong, ByVal nSrcStreamBufferSize As UInteger, ByVal bIsKeyFrame As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_DECODE_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CODEC_DECODE_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_DECODE_EX(ByVal hDevHandle As UInteger, ByVal pSrcStreamBuffer As ULong, ByVal nSrcStreamBufferSize As UInteger, ByVal bIsKeyFrame As UInteger, ByVal pDstFrameBuffer As ULong, ByRef pDstFrameBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT(ByVal nEncoderType As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CODEC_GET_LAYER_ID.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CODEC_GET_LAYER_ID", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CODEC_GET_LAYER_ID(ByVal pStreamBuffer As ULong, ByVal nStreamBufferLen As UInteger, ByRef pLayerID As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_VIDEO_STREAM_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_VIDEO_STREAM_FORMAT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_VIDEO_STREAM_FORMAT(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal dFrameRate As Double, ByVal nBandwidth As UInteger, Optional ByVal wUdpStartPort As UInteger= 6790, Optional ByVal bEnableMulticasting As UInteger= 0, Optional ByVal bEnableUltraLowLatency As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_AUDIO_STREAM_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_AUDIO_STREAM_FORMAT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_AUDIO_STREAM_FORMAT(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal nStreamType As UInteger, ByVal nChannels As UInteger, ByVal nBitsPerSample As UInteger, ByVal nSamplesPerSec As UInteger, ByVal nBandwidth As UInteger, Optional ByVal wUdpStartPort As UInteger= 6790, Optional ByVal bEnableMulticasting As UInteger= 0, Optional ByVal bEnableUltraLowLatency As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, ByVal bIsKeyFrame As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER_EX(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, ByVal bIsKeyFrame As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp_PTS As ULong = 0, Optional ByVal nTimeStamp_DTS As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER_EX(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal nTrack As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_MEDIA_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_MEDIA_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_MEDIA_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByRef pBufferQueueSize As UInteger, ByRef pFrameQueueSize As UInteger, ByRef pClients As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_GET_AUDIO_STREAM_STATISTICS.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_GET_AUDIO_STREAM_STATISTICS", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_GET_AUDIO_STREAM_STATISTICS(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByRef pBufferQueueSize As UInteger, ByRef pFrameQueueSize As UInteger, ByRef pClients As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_GET_SESSION_NAME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_GET_SESSION_NAME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_GET_SESSION_NAME(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByRef ppszSessionName As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_GET_SESSION_NAME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_GET_SESSION_NAME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_GET_SESSION_NAME(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef ppszSessionName As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_SESSION_NAME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_SESSION_NAME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_SESSION_NAME(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, ByVal pszSessionName() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_SESSION_NAME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_SESSION_NAME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_SESSION_NAME(ByVal hDevHandle As UInteger, ByVal nStreamNumber As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSessionName As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_STREAMING_ADAPTER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_STREAMING_ADAPTER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_STREAMING_ADAPTER(ByVal hDevHandle As UInteger, ByVal pszOutgoingNetworkInterface() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_STREAMING_ADAPTER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_STREAMING_ADAPTER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_STREAMING_ADAPTER(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszOutgoingNetworkInterface As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_STREAMING_PORT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_STREAMING_PORT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_STREAMING_PORT(ByVal hDevHandle As UInteger, ByVal wPort As Global.System.UInt16, Optional ByVal nReclamationTestSeconds As UInteger = 60, Optional ByVal wRtspOverHttpPort As Global.System.UInt16 = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_STREAMING_FOLDER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_STREAMING_FOLDER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_STREAMING_FOLDER(ByVal hDevHandle As UInteger, ByVal pszWebServerRootFolderPath() As Char, ByVal pszSubFolderPath() As Char, Optional ByVal nSegmentDuration As UInteger = 1000, Optional ByVal bResumeSegmentNum As UInteger = 0, Optional ByVal nSegmentPlaylistCount As UInteger = 3) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_STREAMING_FOLDER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_STREAMING_FOLDER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_STREAMING_FOLDER(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszWebServerRootFolderPath As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSubFolderPath As String, Optional ByVal nSegmentDuration As UInteger = 1000, Optional ByVal bResumeSegmentNum As UInteger = 0, Optional ByVal nSegmentPlaylistCount As UInteger = 3) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_SERVER_NAME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_SERVER_NAME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_SERVER_NAME(ByVal hDevHandle As UInteger, ByVal pszServerName() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_SERVER_NAME.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_SERVER_NAME", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_SERVER_NAME(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszServerName As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_USER_ACCOUNT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_USER_ACCOUNT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_USER_ACCOUNT(ByVal hDevHandle As UInteger, ByVal pszUserName() As Char, ByVal pszUserPassword() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_USER_ACCOUNT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_USER_ACCOUNT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_USER_ACCOUNT(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszUserName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszUserPassword As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_PID.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_PID", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_PID(ByVal hDevHandle As UInteger, ByVal nServiceID As UInteger, ByVal nNetworkID As UInteger, ByVal nTsID As UInteger, ByVal nPmtPID As UInteger, ByVal nVideoPID As UInteger, ByVal nAudioPID As UInteger, ByVal nVideoCodecID As UInteger, ByVal nAudioCodecID As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_CALLBACK.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_CALLBACK", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_CALLBACK(ByVal hDevHandle As UInteger, ByVal pJoinSessionCB As PF_NETWORK_JOIN_SESSION_CALLBACK, ByVal pLeaveSessionCB As PF_NETWORK_LEAVE_SESSION_CALLBACK, ByVal pSetCustomPropertyCB As PF_NETWORK_SET_CUSTOM_PROPERTY_CALLBACK, ByVal pGetCustomPropertyCB As PF_NETWORK_GET_CUSTOM_PROPERTY_CALLBACK, ByVal pUserData As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_GET_CUSTOM_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_GET_CUSTOM_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_GET_CUSTOM_PROPERTY(ByVal hDevHandle As UInteger, ByVal pszProperty() As Char, ByRef ppszValue As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_GET_CUSTOM_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_GET_CUSTOM_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_GET_CUSTOM_PROPERTY(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszProperty As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef ppszValue As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_CUSTOM_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_CUSTOM_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_CUSTOM_PROPERTY(ByVal hDevHandle As UInteger, ByVal pszProperty() As Char, ByVal pszValue() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_SET_CUSTOM_PROPERTY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_SET_CUSTOM_PROPERTY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_SET_CUSTOM_PROPERTY(ByVal hDevHandle As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszProperty As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszValue As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_NETWORK_CONNECT_STREAMING_SERVER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_NETWORK_CONNECT_STREAMING_SERVER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_NETWORK_CONNECT_STREAMING_SERVER(ByVal hDevHandle As UInteger, Optional ByVal nProtocol As UInteger= 0, Optional ByVal wUdpStartPort As UInteger= 0, Optional ByVal bEnableUltraLowLatency As UInteger= 0, Optional ByVal nAnalyzeDuration As UInteger= 0, Optional ByVal nProbeDurationSizeKB As UInteger= 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_FORMAT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_FORMAT(ByVal hDevHandle As UInteger, ByRef pColorSpaceType As UInteger, ByRef pWidth As UInteger, ByRef pHeight As UInteger, ByRef pBitCount As UInteger, ByRef pFrameRate As Double, ByRef pCustomFlags As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_VIDEO_STREAM_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_VIDEO_STREAM_FORMAT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_VIDEO_STREAM_FORMAT(ByVal hDevHandle As UInteger, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal dFrameRate As Double, ByVal dwCustomFlags As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_FORMAT_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_FORMAT_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_FORMAT_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByRef pColorSpaceType As UInteger, ByRef pWidth As UInteger, ByRef pHeight As UInteger, ByRef pBitCount As UInteger, ByRef pFrameRate As Double, ByRef pCustomFlags As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_VIDEO_STREAM_FORMAT_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_VIDEO_STREAM_FORMAT_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_VIDEO_STREAM_FORMAT_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal nColorSpaceType As UInteger, ByVal nWidth As UInteger, ByVal nHeight As UInteger, ByVal nBitCount As UInteger, ByVal dFrameRate As Double, ByVal dwCustomFlags As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_FORMAT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_FORMAT(ByVal hDevHandle As UInteger, ByRef pStreamType As UInteger, ByRef pChannels As UInteger, ByRef pBitsPerSample As UInteger, ByRef pSamplesPerSec As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_AUDIO_STREAM_FORMAT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_AUDIO_STREAM_FORMAT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_AUDIO_STREAM_FORMAT(ByVal hDevHandle As UInteger, ByVal nStreamType As UInteger, ByVal nChannels As UInteger, ByVal nBitsPerSample As UInteger, ByVal nSamplesPerSec As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_FORMAT_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_FORMAT_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_FORMAT_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByRef pStreamType As UInteger, ByRef pChannels As UInteger, ByRef pBitsPerSample As UInteger, ByRef pSamplesPerSec As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_AUDIO_STREAM_FORMAT_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_AUDIO_STREAM_FORMAT_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_AUDIO_STREAM_FORMAT_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal nStreamType As UInteger, ByVal nChannels As UInteger, ByVal nBitsPerSample As UInteger, ByVal nSamplesPerSec As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_VIDEO_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_VIDEO_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_VIDEO_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, ByVal bIsKeyFrame As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0, Optional ByRef pSectionData As AMESDK_SECTION_INFO = Nothing, Optional ByRef pMotionData As AMESDK_MOTION_INFO = Nothing, Optional ByRef pGpsData As AMESDK_GPS_INFO = Nothing, Optional ByRef pPosData As AMESDK_POS_INFO = Nothing) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_VIDEO_STREAM_BUFFER_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_VIDEO_STREAM_BUFFER_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_VIDEO_STREAM_BUFFER_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, ByVal bIsKeyFrame As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp_PTS As ULong = 0, Optional ByVal nTimeStamp_DTS As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_AUDIO_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_AUDIO_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_AUDIO_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0, Optional ByRef pSectionData As AMESDK_SECTION_INFO = Nothing) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_AUDIO_STREAM_BUFFER_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_AUDIO_STREAM_BUFFER_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_AUDIO_STREAM_BUFFER_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal pStreamBuffer As ULong, ByVal nStreamBufferSize As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0, Optional ByRef pSectionData As AMESDK_SECTION_INFO = Nothing) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal nSample As UInteger, ByVal pStreamBuffer As ULong, ByRef pStreamBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_BUFFER_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_BUFFER_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_BUFFER_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal nSample As UInteger, ByVal pStreamBuffer As ULong, ByRef pStreamBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_BUFFER(ByVal hDevHandle As UInteger, ByVal nSample As UInteger, ByVal pStreamBuffer As ULong, ByRef pStreamBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_BUFFER_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_BUFFER_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_BUFFER_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal nSample As UInteger, ByVal pStreamBuffer As ULong, ByRef pStreamBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_DATA.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_DATA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_DATA(ByVal hDevHandle As UInteger, ByVal nSample As UInteger, ByRef pTimeStamp As ULong, ByRef pIsKeyFrame As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_DATA_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_DATA_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_DATA_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal nSample As UInteger, ByRef pTimeStamp As ULong, ByRef pIsKeyFrame As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_DATA.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_DATA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_DATA(ByVal hDevHandle As UInteger, ByVal nSample As UInteger, ByRef pTimeStamp As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_DATA_EX.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_DATA_EX", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_DATA_EX(ByVal hDevHandle As UInteger, ByVal nTrack As UInteger, ByVal nSample As UInteger, ByRef pTimeStamp As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_TIMESTAMP_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_TIMESTAMP_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_TIMESTAMP_MAP(ByVal hDevHandle As UInteger, ByRef ppTimeStampMap As ULong, ByRef pTimeStampMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_TIMESTAMP_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_TIMESTAMP_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_TIMESTAMP_MAP(ByVal hDevHandle As UInteger, ByRef ppTimeStampMap As ULong, ByRef pTimeStampMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_SECTION_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_SECTION_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_SECTION_MAP(ByVal hDevHandle As UInteger, ByRef ppSectionMap As ULong, ByRef pSectionMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_AUDIO_STREAM_SECTION_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_AUDIO_STREAM_SECTION_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_AUDIO_STREAM_SECTION_MAP(ByVal hDevHandle As UInteger, ByRef ppSectionMap As ULong, ByRef pSectionMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_MOTION_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_MOTION_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_MOTION_MAP(ByVal hDevHandle As UInteger, ByRef ppMotionMap As ULong, ByRef pMotionMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_GPS_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_GPS_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_GPS_MAP(ByVal hDevHandle As UInteger, ByRef ppGpsMap As ULong, ByRef pGpsMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_VIDEO_STREAM_POS_MAP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_VIDEO_STREAM_POS_MAP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_VIDEO_STREAM_POS_MAP(ByVal hDevHandle As UInteger, ByRef ppPosMap As ULong, ByRef pPosMapSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_METADATA.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_METADATA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_METADATA(ByVal hDevHandle As UInteger, ByVal nSample As UInteger, ByVal pDataBuffer As ULong, ByRef pDataBufferSize As UInteger, ByRef pTimeStamp As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_METADATA.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_METADATA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_METADATA(ByVal hDevHandle As UInteger, ByVal pDataBuffer As ULong, ByVal nDataBufferSize As UInteger, Optional ByVal nDelayTime As Long = 0, Optional ByVal nTimeStamp As ULong = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_PHYSICAL_OBJECT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_PHYSICAL_OBJECT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_PHYSICAL_OBJECT(ByVal hDevHandle As UInteger, ByRef ppPhysicalFileRenderer As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_MEDIA_LENGTH.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_MEDIA_LENGTH", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_MEDIA_LENGTH(ByVal hDevHandle As UInteger, ByRef pLength As Long, ByVal dwTimeUnits As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_MEDIA_POSITION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_MEDIA_POSITION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_MEDIA_POSITION(ByVal hDevHandle As UInteger, ByRef pPosition As Long, ByVal dwTimeUnits As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_MEDIA_POSITION.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_MEDIA_POSITION", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_MEDIA_POSITION(ByVal hDevHandle As UInteger, ByVal nPosition As Long, ByVal dwTimeUnits As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_MEDIA_PLAYBACK_RATE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_MEDIA_PLAYBACK_RATE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_MEDIA_PLAYBACK_RATE(ByVal hDevHandle As UInteger, ByRef pRate As Double) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_MEDIA_PLAYBACK_RATE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_MEDIA_PLAYBACK_RATE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_MEDIA_PLAYBACK_RATE(ByVal hDevHandle As UInteger, ByVal dRate As Double) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_MEDIA_PLAYBACK_SKIP_MODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_MEDIA_PLAYBACK_SKIP_MODE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_MEDIA_PLAYBACK_SKIP_MODE(ByVal hDevHandle As UInteger, ByRef pSkipMode As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SET_MEDIA_PLAYBACK_SKIP_MODE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SET_MEDIA_PLAYBACK_SKIP_MODE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SET_MEDIA_PLAYBACK_SKIP_MODE(ByVal hDevHandle As UInteger, ByVal nSkipMode As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SEEK.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SEEK", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SEEK(ByVal hDevHandle As UInteger, ByVal nSeeks As Integer) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_FLUSH.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_FLUSH", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_FLUSH(ByVal hDevHandle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_DELETE_THE_OLDEST_FILE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_DELETE_THE_OLDEST_FILE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_DELETE_THE_OLDEST_FILE(ByVal pFileInfoList As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_FILE_INFO_LIST.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_FILE_INFO_LIST", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_FILE_INFO_LIST(ByVal pszSrcDirectory() As Char, ByVal nStartSearchSystemTime As ULong, ByVal nStopSearchSystemTime As ULong, Optional ByVal bAutoRepair As UInteger = 0, Optional ByRef pSearchProgress As UInteger = 0, Optional ByRef pRepairProgress As UInteger = 0) As ULong
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_FILE_INFO_LIST.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_FILE_INFO_LIST", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_FILE_INFO_LIST(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcDirectory As String, ByVal nStartSearchSystemTime As ULong, ByVal nStopSearchSystemTime As ULong, Optional ByVal bAutoRepair As UInteger = 0, Optional ByRef pSearchProgress As UInteger = 0, Optional ByRef pRepairProgress As UInteger = 0) As ULong
End Function
''' <summary>
'''Summary of AMESDK_FILE_UPDATE_FILE_INFO_LIST.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_UPDATE_FILE_INFO_LIST", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_UPDATE_FILE_INFO_LIST(ByVal pFileInfoList As ULong, ByVal pszSrcDirectory() As Char, ByVal nStartSearchSystemTime As ULong, ByVal nStopSearchSystemTime As ULong, Optional ByVal bAutoRepair As UInteger = 0, Optional ByRef pSearchProgress As UInteger = 0, Optional ByRef pRepairProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_UPDATE_FILE_INFO_LIST.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_UPDATE_FILE_INFO_LIST", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_UPDATE_FILE_INFO_LIST(ByVal pFileInfoList As ULong, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcDirectory As String, ByVal nStartSearchSystemTime As ULong, ByVal nStopSearchSystemTime As ULong, Optional ByVal bAutoRepair As UInteger = 0, Optional ByRef pSearchProgress As UInteger = 0, Optional ByRef pRepairProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_FREE_FILE_INFO_LIST.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_FREE_FILE_INFO_LIST", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_FREE_FILE_INFO_LIST(ByVal pFileInfoList As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_FILE_INFO_LIST_SIZE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_FILE_INFO_LIST_SIZE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_FILE_INFO_LIST_SIZE(ByVal pFileInfoList As ULong, ByRef pSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT(ByVal pFileInfoList As ULong, ByVal nIndex As UInteger, ByRef pFileInfo As AMESDK_FILE_INFO) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_EXPORT_START.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_EXPORT_START", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_EXPORT_START(ByVal pszSrcDirectory() As Char, ByVal pszDstDirectory() As Char, ByVal nStartExportSystemTime As ULong, ByVal nStopExportSystemTime As ULong, Optional ByVal nMaxExportFileSize As ULong = 1073741824, Optional ByRef pExportProgress As UInteger = 0, Optional ByRef ppAacAudioEncoder As ULong = 0) As ULong
End Function
''' <summary>
'''Summary of AMESDK_FILE_EXPORT_START.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_EXPORT_START", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_EXPORT_START(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcDirectory As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszDstDirectory As String, ByVal nStartExportSystemTime As ULong, ByVal nStopExportSystemTime As ULong, Optional ByVal nMaxExportFileSize As ULong = 1073741824, Optional ByRef pExportProgress As UInteger = 0, Optional ByRef ppAacAudioEncoder As ULong = 0) As ULong
End Function
''' <summary>
'''Summary of AMESDK_FILE_EXPORT_STOP.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_EXPORT_STOP", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_EXPORT_STOP(ByVal pDstFileRenderer As ULong, Optional ByVal pAacAudioEncoder As ULong= 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_EXPORT_COPY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_EXPORT_COPY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_EXPORT_COPY(ByVal pDstFileRenderer As ULong, ByVal hSrcFileRenderer As UInteger, ByVal nStartExportSystemTime As ULong, ByVal nStopExportSystemTime As ULong, Optional ByVal bFlush As UInteger= 0, Optional ByVal pAacAudioEncoder As ULong= 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SELF_REPAIR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SELF_REPAIR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SELF_REPAIR(ByVal pszSrcFileName() As Char, Optional ByRef pRepairProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_SELF_REPAIR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_SELF_REPAIR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_SELF_REPAIR(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcFileName As String, Optional ByRef pRepairProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_REPAIR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_REPAIR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_REPAIR(ByVal pszSrcFileName() As Char, ByVal pszDstFileName() As Char, Optional ByRef pRepairProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_REPAIR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_REPAIR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_REPAIR(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcFileName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszDstFileName As String, Optional ByRef pRepairProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_DIAGNOSIS.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_DIAGNOSIS", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_DIAGNOSIS(ByVal pszSrcFileName() As Char, ByRef pIsHealthy As UInteger, ByRef pHasIndex As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_DIAGNOSIS.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_DIAGNOSIS", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_DIAGNOSIS(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcFileName As String, ByRef pIsHealthy As UInteger, ByRef pHasIndex As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_STD_RESTORE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_STD_RESTORE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_STD_RESTORE(ByVal pszSrcFileName() As Char, ByVal pszDstFileName() As Char, Optional ByRef pRestoreProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_STD_RESTORE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_STD_RESTORE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_STD_RESTORE(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszSrcFileName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszDstFileName As String, Optional ByRef pRestoreProgress As UInteger = 0) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_MERGE_FLV_FILES.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_MERGE_FLV_FILES", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_MERGE_FLV_FILES(ByVal pszFrontEndFileName() As Char, ByVal pszBackEndFileName() As Char, ByVal pszMergedFileName() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_MERGE_FLV_FILES.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_MERGE_FLV_FILES", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_MERGE_FLV_FILES(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFrontEndFileName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszBackEndFileName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszMergedFileName As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_EXPORT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_EXPORT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_EXPORT(ByVal hDevHandle As UInteger, ByVal nStartSampleTime As ULong, ByVal nStopSampleTime As ULong, ByVal pszExportedFileName() As Char) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_FILE_EXPORT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_FILE_EXPORT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_FILE_EXPORT(ByVal hDevHandle As UInteger, ByVal nStartSampleTime As ULong, ByVal nStopSampleTime As ULong, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszExportedFileName As String) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_GPS_GET_DATA.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_GPS_GET_DATA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_GPS_GET_DATA(ByVal hDevHandle As UInteger, ByRef pLongitude As Double, ByRef pLatitude As Double, ByRef pSpeed As Double, ByRef pAngle As Double, ByRef pIsVaild As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_DI_DEINTERLACE_METHOD.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_DI_DEINTERLACE_METHOD", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_DI_DEINTERLACE_METHOD(ByVal hDevHandle As UInteger, ByVal nDeinterlaceType As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_DI_DEINTERLACE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_DI_DEINTERLACE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_DI_DEINTERLACE(ByVal hDevHandle As UInteger, ByVal pFrameBuffer As ULong, ByVal nFrameBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_CREATE_OSD_ALPHA_BLENDER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_CREATE_OSD_ALPHA_BLENDER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_CREATE_OSD_ALPHA_BLENDER(ByRef ppAlphaBlender As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_DESTROY_OSD_BLENDER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_DESTROY_OSD_BLENDER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_DESTROY_OSD_BLENDER(ByVal pAlphaBlender As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_MOVE_OBJ.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_MOVE_OBJ", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_MOVE_OBJ(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, ByVal x As UInteger, ByVal y As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_GET_TEXT_BOUNDARY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_GET_TEXT_BOUNDARY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_GET_TEXT_BOUNDARY(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszString As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFontFamilyName As String, ByVal nFontStyle As UInteger, ByVal nFontSize As UInteger, ByRef pBoundaryWidth As UInteger, ByRef pBoundaryHeight As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_GET_TEXT_BOUNDARY_W.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_GET_TEXT_BOUNDARY_W", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_GET_TEXT_BOUNDARY_W(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pwszString As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pwszFontFamilyName As String, ByVal nFontStyle As UInteger, ByVal nFontSize As UInteger, ByRef pBoundaryWidth As UInteger, ByRef pBoundaryHeight As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_SET_TEXT.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_SET_TEXT", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_SET_TEXT(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszString As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFontFamilyName As String, ByVal nFontStyle As UInteger, ByVal nFontSize As UInteger, ByVal dwFontColor As UInteger, ByVal dwBackgroundColor As UInteger, ByVal dwBorderColor As UInteger, ByVal nBorderWidth As UInteger, ByVal nTransparent As UInteger, ByVal nTextStartPosX As UInteger, ByVal nTextStartPosY As UInteger, ByVal nStringAlignmentStyle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_SET_TEXT_W.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_SET_TEXT_W", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_SET_TEXT_W(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszString As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFontFamilyName As String, ByVal nFontStyle As UInteger, ByVal nFontSize As UInteger, ByVal dwFontColor As UInteger, ByVal dwBackgroundColor As UInteger, ByVal dwBorderColor As UInteger, ByVal nBorderWidth As UInteger, ByVal nTransparent As UInteger, ByVal nTextStartPosX As UInteger, ByVal nTextStartPosY As UInteger, ByVal nStringAlignmentStyle As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_SET_PICTURE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_SET_PICTURE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_SET_PICTURE(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal pszFilePathName() As Char, ByVal nTransparent As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_SET_PICTURE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_SET_PICTURE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_SET_PICTURE(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszFilePathName As String, ByVal nTransparent As UInteger) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_SET_BUFFER.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_SET_BUFFER", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_SET_BUFFER(ByVal pAlphaBlender As ULong, ByVal iOsdNum As UInteger, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal nColorSpaceType As UInteger, ByVal pFrameBuffer As ULong, ByVal nFrameWidth As UInteger, ByVal nFrameHeight As UInteger, ByVal nFramePitch As UInteger, ByVal nTransparent As UInteger, ByVal dwKeyColor As UInteger, ByVal nKeyColorThreshold As UInteger, ByVal nKeyColorBorderWidth As UInteger, ByVal pMaskBuffer As ULong) As UInteger
End Function
''' <summary>
'''Summary of AMESDK_OSD_SET_ALPHA_BLENDING.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="AMESDK_OSD_SET_ALPHA_BLENDING", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function AMESDK_OSD_SET_ALPHA_BLENDING(ByVal pAlphaBlender As ULong, ByVal nFrameColorSpaceType As UInteger, ByVal nFrameWidth As UInteger, ByVal nFrameHeight As UInteger, ByVal pFrameBuffer As ULong, ByVal nFrameBufferSize As UInteger) As UInteger
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As Char) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As Byte) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As Short) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As UShort) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As Integer) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As UInteger) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As Long) As ULong
End Function
''' <summary>
'''Summary of HELPER_OBJPTR.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_OBJPTR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_OBJPTR(ByRef pObj As ULong) As ULong
End Function
''' <summary>
'''Summary of HELPER_MALLOC.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_MALLOC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_MALLOC(ByVal nSize As UInteger) As ULong
End Function
''' <summary>
'''Summary of HELPER_FREE.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_FREE", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Sub HELPER_FREE(ByVal pMemoryBuffer As ULong)
End Sub
''' <summary>
'''Summary of HELPER_MEMCPY.
''' </summary>
<DllImport("AMESDK.X64.DLL", EntryPoint:="HELPER_MEMCPY", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=true)> _
Public Shared Function HELPER_MEMCPY(ByVal pDest As ULong, ByVal pSrc As ULong, ByVal nSize As UInteger) As ULong
End Function
End Class

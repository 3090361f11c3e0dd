' Declares the managed interface to the native AMESDK.DLL for Visual Basic callers. It has three
' parts: structures whose marshaled memory layout must match the native records, delegate types
' the library calls back through, and Declare functions that the runtime binds to DLL exports on
' first call. A missing DLL or export therefore shows up as an exception at that first call, not
' at load time. No managed state is kept, so any context travels as UInteger values. Per-device
' calls take the hDevHandle value, OSD calls take pAlphaBlender, and file-list calls take
' pFileInfoList. Most text-taking calls come as a Char() overload and a String overload of one
' export, and same-named overloads with an Alias each reach a distinct export.
Imports System.Runtime.InteropServices

''' <summary>
''' Declare statements are implicitly Shared and the class declares no fields, so callers reach
''' everything as EXPORTS.Name without an instance. The structures and delegates are nested types,
''' referenced as EXPORTS.AMESDK_FILE_INFO and so on.
''' </summary>
Public Class EXPORTS


#Region "Const Definitions"

' Structures' Definitions
<System.Runtime.InteropServices.StructLayoutAttribute(LayoutKind.Sequential, Pack:=1)> _
Public Structure AMESDK_FILE_INFO
    ''' <summary>
    ''' The name is held inline as exactly 260 bytes, not as a pointer, because ByValArray with
    ''' SizeConst makes the marshaler copy that many bytes. With Pack 1, the next field begins at
    ''' byte offset 260. The bytes are passed through unconverted, so turning them into text is up
    ''' to the caller.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=260)> _
    Public m_pszFileName As Byte()
    ''' <summary>
    ''' Seven UInt64 fields follow the name and occupy offsets 260 through 315. Because Pack is 1,
    ''' none of them is moved to an 8-byte boundary, so the native record must use the same packing
    ''' or every later field is read from the wrong offset.
    ''' </summary>
    Public m_nFileSize As UInt64
    Public m_nFileStartTime As UInt64
    Public m_nFileStopTime As UInt64

    Public m_nVideoStreamStartTime As UInt64
    Public m_nVideoStreamStopTime As UInt64
    Public m_nAudioStreamStartTime As UInt64
    Public m_nAudioStreamStopTime As UInt64
    ''' <summary>
    ''' The 32-bit fields start at offset 316: frame number 316, color space 320, width 324, height
    ''' 328 and bit count 332. The Double frame rate then lands at 336 to 343.
    ''' </summary>
    Public m_nVideoFrameNumber As UInteger
    Public m_nVideoColorSpaceType As UInteger
    Public m_nVideoWidth As UInteger
    Public m_nVideoHeight As UInteger
    Public m_nVideoBitCount As UInteger
    ''' <summary>
    ''' Kept as a Double, like the dFrameRate and pFrameRate arguments of the format calls, so a
    ''' fractional rate copied from one to the other loses nothing.
    ''' </summary>
    Public m_dVideoFrameRate As Double
    Public m_dwVideoCustomFlags As UInteger
    Public m_nVideoMotionRatio As UInteger
    Public m_nAudioFrameNumber As UInteger
    Public m_nAudioChannels As UInteger
    Public m_nAudioBitsPerSample As UInteger
    Public m_nAudioSamplesPerSec As UInteger
    Public m_nAudioSamplesPerStreamBuffer As UInteger
    ''' <summary>
    ''' This is the last field and ends the record at offset 376, the size Marshal.SizeOf reports
    ''' for the structure. Removing it changes the marshaled size to 372 bytes and breaks agreement
    ''' with the native layout.
    ''' </summary>
    Public m_dwReserved As UInteger
End Structure

''' <summary>
''' Without a StructLayout attribute, the Visual Basic default of sequential layout with natural
''' alignment applies. The two UInteger fields take bytes 0 to 7, the two UInt64 stamps take 8 to
''' 23, the section number takes 24 to 27, and the size rounds up to 32. This differs from the
''' packed AMESDK_FILE_INFO above.
''' </summary>
Public Structure AMESDK_SECTION_INFO
    Public m_nStartSample As UInteger
    Public m_nStopSample As UInteger
    Public m_nStartTimeStamp As UInt64
    Public m_nStopTimeStamp As UInt64
    Public m_nSectionNumber As UInteger
End Structure

''' <summary>
''' Shares the 24-byte opening of AMESDK_SECTION_INFO and adds a single Byte at offset 24. Natural
''' alignment then pads the record with seven bytes to 32, so reordering fields here changes the
''' size seen by the library.
''' </summary>
Public Structure AMESDK_MOTION_INFO
    Public m_nStartSample As UInteger
    Public m_nStopSample As UInteger
    Public m_nStartTimeStamp As UInt64
    Public m_nStopTimeStamp As UInt64
    ''' <summary>
    ''' A Byte, so values outside 0 to 255 cannot be stored; assigning a wider number needs an
    ''' explicit conversion, which throws on overflow by default.
    ''' </summary>
    Public m_nStrength As Byte
End Structure

''' <summary>
''' After the same 24-byte opening, the four Doubles sit at offsets 24, 32, 40 and 48. The UInteger
''' at 56 brings the size to 64 after rounding to 8-byte alignment.
''' </summary>
Public Structure AMESDK_GPS_INFO
    Public m_nStartSample As UInteger
    Public m_nStopSample As UInteger
    Public m_nStartTimeStamp As UInt64
    Public m_nStopTimeStamp As UInt64
    Public m_dLongitude As Double
    Public m_dLatitude As Double
    Public m_dSpeed As Double
    Public m_dAngle As Double
    ''' <summary>
    ''' A UInteger rather than a Boolean, the same width as pIsVaild in AMESDK_GPS_GET_DATA; the
    ''' marshaler copies it as four plain bytes.
    ''' </summary>
    Public m_bIsVaild As UInteger
End Structure

''' <summary>
''' Holds only the 24-byte opening shared by the section, motion and GPS records. With natural
''' alignment its marshaled size is exactly 24 bytes.
''' </summary>
Public Structure AMESDK_POS_INFO
    Public m_nStartSample As UInteger
    Public m_nStopSample As UInteger
    Public m_nStartTimeStamp As UInt64
    Public m_nStopTimeStamp As UInt64
End Structure

''' <summary>
''' Four unsigned 32-bit edges in left, top, right, bottom order, 16 bytes long in sequential
''' layout. Being UInteger, no edge can hold a negative coordinate.
''' </summary>
Public Structure RECT
    Public left As UInteger
    Public top As UInteger
    Public right As UInteger
    Public bottom As UInteger
End Structure

' Routine Definitions
Public Delegate Function PF_BUFFER_CALLBACK( _
    ByVal dSampleTime As Double, _
    ByVal pBuffer As UInteger, _
    ByVal nBufferLen As UInteger, _
    ByVal bIsKeyFrame As UInteger, _
    ByVal pUserData As UInteger) As UInteger

''' <summary>
''' The library calls this through a function pointer made from a delegate registered with
''' AMESDK_NETWORK_SET_CALLBACK, and the marshaler turns pszUserName into a managed String before
''' the handler runs. The delegate object must stay referenced from managed code while the library
''' may call it, because its function pointer is invalid once the delegate is collected.
''' </summary>
Public Delegate Function PF_NETWORK_JOIN_SESSION_CALLBACK( _
    ByVal nStreamNumber As UInteger, _
    ByVal pszUserName As String, _
    ByVal dwClientAddress As UInteger, _
    ByVal pUserData As UInteger) As UInteger

''' <summary>
''' Has the same parameter list as the join callback, so one handler method can be bound to both
''' delegate types. The types stay distinct so the compiler checks which slot of
''' AMESDK_NETWORK_SET_CALLBACK each one fills.
''' </summary>
Public Delegate Function PF_NETWORK_LEAVE_SESSION_CALLBACK( _
    ByVal nStreamNumber As UInteger, _
    ByVal pszUserName As String, _
    ByVal dwClientAddress As UInteger, _
    ByVal pUserData As UInteger) As UInteger

''' <summary>
''' Both the property name and the value arrive as managed Strings. The get callback below differs:
''' it receives the property name as a raw UInteger.
''' </summary>
Public Delegate Function PF_NETWORK_SET_CUSTOM_PROPERTY_CALLBACK( _
    ByVal nStreamNumber As UInteger, _
    ByVal pszProperty As String, _
    ByVal pszValue As String, _
    ByVal pUserData As UInteger) As UInteger

''' <summary>
''' The returned String is marshaled back to native text when the handler returns. pszProperty is
''' not converted, so the handler must read text from that address itself, for example with
''' Marshal.PtrToStringAnsi after wrapping it in an IntPtr, before comparing it.
''' </summary>
Public Delegate Function PF_NETWORK_GET_CUSTOM_PROPERTY_CALLBACK( _
    ByVal nStreamNumber As UInteger, _
    ByVal pszProperty As UInteger, _
    ByVal pUserData As UInteger) As String

#End Region


#Region "Shared External Function Declarations"

''' <summary>
''' Takes no device handle, unlike the per-device calls below, and passes its single setting by
''' value.
''' </summary>
Public Declare Function AMESDK_SET_SYSTEM_CONFIGURATION _
     Lib "AMESDK.DLL" ( _
     ByVal nSystemColorRangeType As UInteger _
     ) As UInteger

' Global' APIs' Definitions
Public Declare Function AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION _
     Lib "AMESDK.DLL" ( _
     ByRef ppVideoDeviceList As UInteger, _
     ByRef pVideoDeviceSize As UInteger, _
     ByRef ppVideoEncoderDeviceList As UInteger, _
     ByRef pVideoEncoderDeviceSize As UInteger, _
     ByRef ppAudioDeviceList As UInteger, _
     ByRef pAudioDeviceSize As UInteger, _
     ByRef ppAudioEncoderDeviceList As UInteger, _
     ByRef pAudioEncoderDeviceSize As UInteger _
     ) As UInteger

''' <summary>
''' Has the exact parameter list of AMESDK_CAPTURE_DEVICE_NAME_ENUMERATION above: four pairs of
''' ByRef UInteger values for video, video encoder, audio and audio encoder devices, in that order.
''' Each is written back into the caller's variable, and values named pp are numbers that can only
''' be read through Marshal.
''' </summary>
Public Declare Function AMESDK_CAPTURE_DEVICE_ENUMERATION _
     Lib "AMESDK.DLL" ( _
     ByRef ppVideoDeviceList As UInteger, _
     ByRef pVideoDeviceSize As UInteger, _
     ByRef ppVideoEncoderDeviceList As UInteger, _
     ByRef pVideoEncoderDeviceSize As UInteger, _
     ByRef ppAudioDeviceList As UInteger, _
     ByRef pAudioDeviceSize As UInteger, _
     ByRef ppAudioEncoderDeviceList As UInteger, _
     ByRef pAudioEncoderDeviceSize As UInteger _
     ) As UInteger

''' <summary>
''' bNext is optional and defaults to 0. This overload hands back ppszSoundCardDevName as a raw
''' UInteger, while the String overload below binds to the same export.
''' </summary>
Public Declare Function AMESDK_SOUNDCARD_ENUMERATION _
     Lib "AMESDK.DLL" ( _
     ByRef ppszSoundCardDevName As UInteger, _
     Optional ByVal bNext As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Binds to the same export as the overload above. AnsiBStr makes the marshaler pass the address of
''' an ANSI BSTR slot and convert whatever the library leaves there into a managed String on return.
''' Visual Basic picks this overload when the variable passed is a String.
''' </summary>
Public Declare Function AMESDK_SOUNDCARD_ENUMERATION _
     Lib "AMESDK.DLL" ( _
     <MarshalAsAttribute(UnmanagedType.AnsiBStr)> ByRef ppszSoundCardDevName As String, _
     Optional ByVal bNext As UInteger = 0 _
     ) As UInteger

' Base' APIs' Definitions
Public Declare Function AMESDK_CREATE _
     Lib "AMESDK.DLL" ( _
     ByVal pszDevName As Char(), _
     ByVal iDevNum As UInteger, _
     ByVal eDevType As UInteger, _
     ByVal hDisplayWindow_A As UInteger, _
     ByVal pBufferCB_A As PF_BUFFER_CALLBACK, _
     ByVal pUserData_A As UInteger, _
     Optional ByVal hDisplayWindow_B As UInteger = 0, _
     Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal pUserData_B As UInteger = 0, _
     Optional ByVal hDisplayWindow_C As UInteger = 0, _
     Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal pUserData_C As UInteger = 0, _
     Optional ByVal hDisplayWindow_D As UInteger = 0, _
     Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal pUserData_D As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Both overloads reach one export. The String form is sent as a zero-terminated ANSI string
''' because the Declare has no Unicode modifier; the Char() form is copied element by element, so
''' any terminator must already be in the array. Up to four display window, buffer callback and user
''' data triples, A to D, can be given. Unused ones default to 0 and Nothing, and a Nothing callback
''' reaches the library as a null function pointer. Every PF_BUFFER_CALLBACK passed must stay
''' referenced while the device may call it.
''' </summary>
Public Declare Function AMESDK_CREATE _
     Lib "AMESDK.DLL" ( _
     ByVal pszDevName As String, _
     ByVal iDevNum As UInteger, _
     ByVal eDevType As UInteger, _
     ByVal hDisplayWindow_A As UInteger, _
     ByVal pBufferCB_A As PF_BUFFER_CALLBACK, _
     ByVal pUserData_A As UInteger, _
     Optional ByVal hDisplayWindow_B As UInteger = 0, _
     Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal pUserData_B As UInteger = 0, _
     Optional ByVal hDisplayWindow_C As UInteger = 0, _
     Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal pUserData_C As UInteger = 0, _
     Optional ByVal hDisplayWindow_D As UInteger = 0, _
     Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal pUserData_D As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Extends AMESDK_CREATE with three UInteger flags per window and a fifth slot, E, so up to five
''' windows each get a callback plus overlay, enhanced renderer and aspect ratio values. Slot A has
''' no defaults; in slots B to E every value defaults to 0 or Nothing. Because the flags are all
''' UInteger, a shifted positional argument is not caught by the compiler.
''' </summary>
Public Declare Function AMESDK_CREATE_EX _
     Lib "AMESDK.DLL" ( _
     ByVal pszDevName As Char(), _
     ByVal iDevNum As UInteger, _
     ByVal eDevType As UInteger, _
     ByVal hDisplayWindow_A As UInteger, _
     ByVal pBufferCB_A As PF_BUFFER_CALLBACK, _
     ByVal bIsAllowOverlayRenderer_A As UInteger, _
     ByVal bIsEnableEnhancedVideoRenderer_A As UInteger, _
     ByVal bIsMaintainAspectRatio_A As UInteger, _
     ByVal pUserData_A As UInteger, _
     Optional ByVal hDisplayWindow_B As UInteger = 0, _
     Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_B As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_B As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_B As UInteger = 0, _
     Optional ByVal pUserData_B As UInteger = 0, _
     Optional ByVal hDisplayWindow_C As UInteger = 0, _
     Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_C As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_C As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_C As UInteger = 0, _
     Optional ByVal pUserData_C As UInteger = 0, _
     Optional ByVal hDisplayWindow_D As UInteger = 0, _
     Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_D As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_D As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_D As UInteger = 0, _
     Optional ByVal pUserData_D As UInteger = 0, _
     Optional ByVal hDisplayWindow_E As UInteger = 0, _
     Optional ByVal pBufferCB_E As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_E As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_E As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_E As UInteger = 0, _
     Optional ByVal pUserData_E As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The String twin of the Char() overload above. Both bind to AMESDK_CREATE_EX, and Visual Basic
''' chooses between them by the type of pszDevName.
''' </summary>
Public Declare Function AMESDK_CREATE_EX _
     Lib "AMESDK.DLL" ( _
     ByVal pszDevName As String, _
     ByVal iDevNum As UInteger, _
     ByVal eDevType As UInteger, _
     ByVal hDisplayWindow_A As UInteger, _
     ByVal pBufferCB_A As PF_BUFFER_CALLBACK, _
     ByVal bIsAllowOverlayRenderer_A As UInteger, _
     ByVal bIsEnableEnhancedVideoRenderer_A As UInteger, _
     ByVal bIsMaintainAspectRatio_A As UInteger, _
     ByVal pUserData_A As UInteger, _
     Optional ByVal hDisplayWindow_B As UInteger = 0, _
     Optional ByVal pBufferCB_B As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_B As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_B As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_B As UInteger = 0, _
     Optional ByVal pUserData_B As UInteger = 0, _
     Optional ByVal hDisplayWindow_C As UInteger = 0, _
     Optional ByVal pBufferCB_C As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_C As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_C As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_C As UInteger = 0, _
     Optional ByVal pUserData_C As UInteger = 0, _
     Optional ByVal hDisplayWindow_D As UInteger = 0, _
     Optional ByVal pBufferCB_D As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_D As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_D As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_D As UInteger = 0, _
     Optional ByVal pUserData_D As UInteger = 0, _
     Optional ByVal hDisplayWindow_E As UInteger = 0, _
     Optional ByVal pBufferCB_E As PF_BUFFER_CALLBACK = Nothing, _
     Optional ByVal bIsAllowOverlayRenderer_E As UInteger = 0, _
     Optional ByVal bIsEnableEnhancedVideoRenderer_E As UInteger = 0, _
     Optional ByVal bIsMaintainAspectRatio_E As UInteger = 0, _
     Optional ByVal pUserData_E As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Only the handle is passed. No declaration here unregisters the callbacks given at creation, so
''' keep those delegates referenced at least until this call has returned.
''' </summary>
Public Declare Function AMESDK_DESTROY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger _
     ) As UInteger

''' <summary>
''' AMESDK_RUN, AMESDK_PAUSE and AMESDK_STOP are separate exports that each take only the handle,
''' rather than one call with a mode argument.
''' </summary>
Public Declare Function AMESDK_RUN _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger _
     ) As UInteger

Public Declare Function AMESDK_PAUSE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger _
     ) As UInteger

Public Declare Function AMESDK_STOP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger _
     ) As UInteger

''' <summary>
''' nSteps is unsigned, so only counts from 0 upward can be expressed.
''' </summary>
Public Declare Function AMESDK_STEP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSteps As UInteger _
     ) As UInteger

''' <summary>
''' Writes into pStandard by reference, the same shape of value AMESDK_GET_STANDARD returns and
''' AMESDK_SET_STANDARD accepts, so a detected value can be passed straight to the setter.
''' </summary>
Public Declare Function AMESDK_AUTO_STANDARD_DETECTION _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pStandard As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_STANDARD _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pStandard As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_STANDARD _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStandard As UInteger _
     ) As UInteger

''' <summary>
''' Getters here take ByRef parameters, which marshal as pointers to the caller's variable; the
''' matching setters take the same values ByVal. A value read by AMESDK_GET_INPUT therefore has the
''' form AMESDK_SET_INPUT accepts.
''' </summary>
Public Declare Function AMESDK_GET_INPUT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pInput As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_INPUT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nInput As UInteger _
     ) As UInteger

''' <summary>
''' Several overloads share the name AMESDK_GET_FORMAT. Each Alias names a different export, and
''' Visual Basic resolves the call by argument count and types. This one takes five out values after
''' the handle, four UInteger and a Double frame rate, so a six-argument call ending in a Double
''' variable binds here.
''' </summary>
Public Declare Function AMESDK_GET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_GET_FORMAT@@YGHKPAK000PAN@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pColorSpaceType As UInteger, _
     ByRef pWidth As UInteger, _
     ByRef pHeight As UInteger, _
     ByRef pBitCount As UInteger, _
     ByRef pFrameRate As Double _
     ) As UInteger

''' <summary>
''' The Double in sixth position separates this from the audio setters, which take only UInteger
''' values. The encoder setter with the same name needs twelve or thirteen arguments, so a
''' six-argument call can bind only here.
''' </summary>
Public Declare Function AMESDK_SET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_SET_FORMAT@@YGHKKKKKN@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal dFrameRate As Double _
     ) As UInteger

''' <summary>
''' The short audio form: three ByRef UInteger values after the handle. A call with four values,
''' ending in a bit rate, binds to the audio overload further down instead.
''' </summary>
Public Declare Function AMESDK_GET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_GET_FORMAT@@YGHKPAK00@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pChannels As UInteger, _
     ByRef pBitsPerSample As UInteger, _
     ByRef pSamplesPerSec As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_SET_FORMAT@@YGHKKKK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nChannels As UInteger, _
     ByVal nBitsPerSample As UInteger, _
     ByVal nSamplesPerSec As UInteger _
     ) As UInteger

''' <summary>
''' nSubChannelNumber is the optional last argument on this and many later calls. It defaults to 0,
''' so callers that leave it out always address sub-channel 0.
''' </summary>
Public Declare Function AMESDK_GET_DEINTERLACE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pDeinterlace As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_DEINTERLACE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nDeinterlace As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Both mirror values come back by reference in one call. The setter below takes them in the same
''' horizontal, vertical order, both UInteger, so swapping them is not caught by the compiler.
''' </summary>
Public Declare Function AMESDK_GET_MIRROR _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pHorizontalMirror As UInteger, _
     ByRef pVerticalMirror As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_MIRROR _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal bHorizontalMirror As UInteger, _
     ByVal bVerticalMirror As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The getter fills x, y, width and height in the order the setter below takes them. All are
''' unsigned, so a region cannot begin at a negative offset.
''' </summary>
Public Declare Function AMESDK_GET_REGION_DISPLAY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pCropX As UInteger, _
     ByRef pCropY As UInteger, _
     ByRef pCropW As UInteger, _
     ByRef pCropH As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_REGION_DISPLAY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nCropX As UInteger, _
     ByVal nCropY As UInteger, _
     ByVal nCropW As UInteger, _
     ByVal nCropH As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_GET_DOUBLE_FRAMERATE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pDoubleFrameRate As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_DOUBLE_FRAMERATE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal bDoubleFrameRate As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_GET_DOWNSAMPLE_SCALE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pDownsampleScale As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_DOWNSAMPLE_SCALE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nDownsampleScale As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The getter names its value pSoundNum and the setter iSoundNum, but both are UInteger passed in
''' the same position, so a value read here can be passed straight back.
''' </summary>
Public Declare Function AMESDK_GET_AUDIO_SOUND_RENDERER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pSoundNum As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_AUDIO_SOUND_RENDERER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal iSoundNum As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_GET_VOLUME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pVolume As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_VOLUME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nVolume As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' From here through AMESDK_GET_SIGNAL_LOCK, the calls take no sub-channel argument, so they act on
''' the handle as a whole. AMESDK_GET_FPS then brings the optional sub-channel back.
''' </summary>
Public Declare Function AMESDK_GET_BANDWIDTH _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pBandwidth As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_BANDWIDTH _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nBandwidth As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_MODE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pMode As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_MODE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nMode As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_FREQUENCY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pFrequency As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_FREQUENCY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nFrequency As UInteger _
     ) As UInteger

''' <summary>
''' AMESDK_GET_STRENGTH, AMESDK_GET_QUALITY, AMESDK_GET_PRESENT, AMESDK_GET_LOCK and
''' AMESDK_GET_SIGNAL_LOCK only read. Each writes through one ByRef UInteger and has no setter
''' beside it.
''' </summary>
Public Declare Function AMESDK_GET_STRENGTH _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pStrength As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_QUALITY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pQuality As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_PRESENT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pPresent As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_LOCK _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pLock As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_SIGNAL_LOCK _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pLock As UInteger _
     ) As UInteger

''' <summary>
''' The rate arrives as a whole UInteger, unlike the Double frame rate from the video form of
''' AMESDK_GET_FORMAT.
''' </summary>
Public Declare Function AMESDK_GET_FPS _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pFps As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The property get and set pairs from here on select a property by the nProperty number and carry
''' its value as a UInteger. The getter writes the value by reference and the setter passes it by
''' value.
''' </summary>
Public Declare Function AMESDK_GET_CAMERACONTROL_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByRef pValue As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_CAMERACONTROL_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByVal nValue As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Takes a parent window handle as a UInteger, the same width as the display window handles passed
''' at creation.
''' </summary>
Public Declare Function AMESDK_GET_VIDEOPROCAMP_PROPERTY_PAGE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal hParentWindow As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_GET_VIDEOPROCAMP_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByRef pValue As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_SET_VIDEOPROCAMP_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByVal nValue As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The compression and custom property pairs take no sub-channel argument, unlike the camera
''' control and video processing amplifier pairs above.
''' </summary>
Public Declare Function AMESDK_GET_VIDEOCOMPRESSION_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByRef pValue As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_VIDEOCOMPRESSION_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByVal nValue As UInteger _
     ) As UInteger

Public Declare Function AMESDK_GET_CUSTOM_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByRef pValue As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_CUSTOM_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByVal nValue As UInteger _
     ) As UInteger

''' <summary>
''' Here pValue is ByVal, unlike in AMESDK_GET_CUSTOM_PROPERTY. The caller passes the address of a
''' buffer of nBytes bytes, for example from HELPER_MALLOC or a pinned array. That memory must be at
''' least nBytes long and must not move while the call runs.
''' </summary>
Public Declare Function AMESDK_GET_CUSTOM_PROPERTY_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByVal pValue As UInteger, _
     ByVal nBytes As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_CUSTOM_PROPERTY_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nProperty As UInteger, _
     ByVal pValue As UInteger, _
     ByVal nBytes As UInteger _
     ) As UInteger

Public Declare Function AMESDK_OTHER_REFRESH_DISPLAY_WINDOW _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Pairs with the String overload below; both reach the same export, and Visual Basic picks one by
''' the type of the path argument.
''' </summary>
Public Declare Function AMESDK_OTHER_SNAPSHOT_BMP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As Char(), _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_BMP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As String, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Four overloads share this name in two Alias groups. The short form takes the frame's format
''' values and an optional bIsAsync; the long form adds a crop rectangle, a destination size and an
''' optional stream buffer. Within each group the Char() and String overloads name the same export.
''' pFrameBuffer is a ByVal address, so the caller's frame must stay fixed in memory for the call.
''' </summary>
Public Declare Function AMESDK_OTHER_SNAPSHOT_BMP_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YGHKPADPAEKKKKH@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As Char(), _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     Optional ByVal bIsAsync As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_BMP_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YGHKPADPAEKKKKH@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As String, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     Optional ByVal bIsAsync As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The long form. nCropX to nCropH select part of the source frame, and nDstW and nDstH set the
''' output size. pStreamBufferSize is Optional ByRef, so when it is omitted Visual Basic passes the
''' address of a temporary 0, and any value the library writes there is discarded.
''' </summary>
Public Declare Function AMESDK_OTHER_SNAPSHOT_BMP_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YGHKPADPAEKKKKIIIIIIH1PAK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As Char(), _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal nCropX As UInteger, _
     ByVal nCropY As UInteger, _
     ByVal nCropW As UInteger, _
     ByVal nCropH As UInteger, _
     ByVal nDstW As UInteger, _
     ByVal nDstH As UInteger, _
     Optional ByVal bIsAsync As UInteger = 0, _
     Optional ByVal pStreamBuffer As UInteger = 0, _
     Optional ByRef pStreamBufferSize As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_BMP_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_BMP_EX@@YGHKPADPAEKKKKIIIIIIH1PAK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As String, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal nCropX As UInteger, _
     ByVal nCropY As UInteger, _
     ByVal nCropW As UInteger, _
     ByVal nCropH As UInteger, _
     ByVal nDstW As UInteger, _
     ByVal nDstH As UInteger, _
     Optional ByVal bIsAsync As UInteger = 0, _
     Optional ByVal pStreamBuffer As UInteger = 0, _
     Optional ByRef pStreamBufferSize As UInteger = 0 _
     ) As UInteger

''' <summary>
''' nQuality defaults to 80 when omitted; the sub-channel argument follows it, so giving a
''' sub-channel positionally also requires giving the quality.
''' </summary>
Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As Char(), _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As String, _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YGHKPADPAEKKKKKH@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As Char(), _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal bIsAsync As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YGHKPADPAEKKKKKH@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As String, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal bIsAsync As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Takes the same crop and destination arguments as the long BMP form, with nQuality placed before
''' bIsAsync. Both are UInteger, so swapping them positionally is not caught by the compiler. For
''' example, passing 1 then 80 sends quality 1 and bIsAsync 80.
''' </summary>
Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YGHKPADPAEKKKKIIIIIIKH1PAK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As Char(), _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal nCropX As UInteger, _
     ByVal nCropY As UInteger, _
     ByVal nCropW As UInteger, _
     ByVal nCropH As UInteger, _
     ByVal nDstW As UInteger, _
     ByVal nDstH As UInteger, _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal bIsAsync As UInteger = 0, _
     Optional ByVal pStreamBuffer As UInteger = 0, _
     Optional ByRef pStreamBufferSize As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YGHKPADPAEKKKKIIIIIIKH1PAK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszFilePathName As String, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal nCropX As UInteger, _
     ByVal nCropY As UInteger, _
     ByVal nCropW As UInteger, _
     ByVal nCropH As UInteger, _
     ByVal nDstW As UInteger, _
     ByVal nDstH As UInteger, _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal bIsAsync As UInteger = 0, _
     Optional ByVal pStreamBuffer As UInteger = 0, _
     Optional ByRef pStreamBufferSize As UInteger = 0 _
     ) As UInteger

''' <summary>
''' This form has no file path parameter; it starts with pStreamBuffer and a ByRef pStreamBufferSize
''' instead. It has its own Alias and binds when the second argument is a UInteger rather than a
''' Char() or String.
''' </summary>
Public Declare Function AMESDK_OTHER_SNAPSHOT_JPG_EX _
     Lib "AMESDK.DLL" Alias "?AMESDK_OTHER_SNAPSHOT_JPG_EX@@YGHKPAEPAK0KKKKKH@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByRef pStreamBufferSize As UInteger, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     Optional ByVal nQuality As UInteger = 80, _
     Optional ByVal bIsAsync As UInteger = 0 _
     ) As UInteger

''' <summary>
''' dRate defaults to 1.0, and nLeftPos and nTopPos are unsigned.
''' </summary>
Public Declare Function AMESDK_OTHER_ZOOM _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nLeftPos As UInteger, _
     ByVal nTopPos As UInteger, _
     Optional ByVal dRate As Double = 1.0, _
     Optional ByVal nSubChannelNumber As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Takes no device handle. It works on a caller-supplied audio buffer described by its length,
''' channel count, bits per sample and frequency, and writes a single Double through pVolumeDB for
''' the channel given by iChNum.
''' </summary>
Public Declare Function AMESDK_OTHER_GET_AUDIO_BUFFER_VOLUME_DB _
     Lib "AMESDK.DLL" ( _
     ByVal pFrameBuffer As UInteger, _
     ByVal nFrameBufferLen As UInteger, _
     ByVal nChannels As UInteger, _
     ByVal nBitsPerSample As UInteger, _
     ByVal nSampleFrequency As UInteger, _
     ByVal iChNum As UInteger, _
     ByRef pVolumeDB As Double _
     ) As UInteger

''' <summary>
''' The fourteen COLORSPACE_*_MMX declarations share six leading UInteger geometry values, then the
''' output buffer address before the input address, then optional mirror values. The six forms whose
''' names end in 32 also take an optional Byte bAlpha ahead of the mirror values. Since both
''' addresses are UInteger, passing them in the wrong order is not caught by the compiler.
''' </summary>
Public Declare Function COLORSPACE_YUY2_TO_RGB32_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bAlpha As Byte = 0, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YUY2_TO_BGR32_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bAlpha As Byte = 0, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_UYVY_TO_RGB32_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bAlpha As Byte = 0, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_UYVY_TO_BGR32_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bAlpha As Byte = 0, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YV12_TO_RGB32_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bAlpha As Byte = 0, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YV12_TO_BGR32_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bAlpha As Byte = 0, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The 24-bit forms have no bAlpha, so their ninth argument is the horizontal mirror value. A call
''' written with 1 as the ninth argument mirrors horizontally here, but sets alpha to 1 when moved
''' to a 32-bit form.
''' </summary>
Public Declare Function COLORSPACE_YUY2_TO_RGB24_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YUY2_TO_BGR24_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_UYVY_TO_RGB24_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_UYVY_TO_BGR24_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YV12_TO_RGB24_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YV12_TO_BGR24_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The two YUV-to-YUV conversions keep the same geometry, output-then-input order and optional
''' mirror values as the 24-bit RGB forms.
''' </summary>
Public Declare Function COLORSPACE_YUY2_TO_YV12_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

Public Declare Function COLORSPACE_YV12_TO_YUY2_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal bHorizontalMirror As UInteger = 0, _
     Optional ByVal bVerticalMirror As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Unlike the COLORSPACE calls, the first argument is a color space type passed by value, so one
''' export serves several formats. nInterpolationMethod defaults to 1.
''' </summary>
Public Declare Function RESIZE_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal pColorSpaceType As UInteger, _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     Optional ByVal nInterpolationMethod As UInteger = 1 _
     ) As UInteger

''' <summary>
''' Here cxe and cye are ByRef, unlike the geometry arguments of every other call, so the library
''' writes them back into the caller's variables. They have the same type as the ByVal cxe and cye
''' of ROTATE_MMX, so they can be passed on without conversion.
''' </summary>
Public Declare Function ROTATE_BOUNDARY_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByRef cxe As UInteger, _
     ByRef cye As UInteger, _
     ByVal dAngle As Double _
     ) As UInteger

''' <summary>
''' The two temporary buffer addresses default to 0. bClearBackground defaults to 1, while every
''' other b-prefixed optional argument in these declarations defaults to 0.
''' </summary>
Public Declare Function ROTATE_MMX _
     Lib "AMESDK.DLL" ( _
     ByVal pColorSpaceType As UInteger, _
     ByVal cxo As UInteger, _
     ByVal cyo As UInteger, _
     ByVal cwo As UInteger, _
     ByVal cxe As UInteger, _
     ByVal cye As UInteger, _
     ByVal cwe As UInteger, _
     ByVal pOutputFrameBuffer As UInteger, _
     ByVal pInputFrameBuffer As UInteger, _
     ByVal dAngle As Double, _
     Optional ByVal nInterpolationMethod As UInteger = 1, _
     Optional ByVal pOutputTempFrameBuffer As UInteger = 0, _
     Optional ByVal pInputTempFrameBuffer As UInteger = 0, _
     Optional ByVal bClearBackground As UInteger = 1 _
     ) As UInteger

''' <summary>
''' The encoder form of AMESDK_GET_FORMAT. After the five video values it writes six more UInteger
''' values, from pRecordMoe to pAspectRatio, and then an optional pRecordComplexity. Because that
''' last one is Optional ByRef, leaving it out still passes the library the address of a temporary
''' 0.
''' </summary>
Public Declare Function AMESDK_GET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_GET_FORMAT@@YGHKPAK000PAN0000000@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pColorSpaceType As UInteger, _
     ByRef pWidth As UInteger, _
     ByRef pHeight As UInteger, _
     ByRef pBitCount As UInteger, _
     ByRef pFrameRate As Double, _
     ByRef pRecordMoe As UInteger, _
     ByRef pBitRate As UInteger, _
     ByRef pQuality As UInteger, _
     ByRef pGop As UInteger, _
     ByRef pInterlaceMode As UInteger, _
     ByRef pAspectRatio As UInteger, _
     Optional ByRef pRecordComplexity As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Takes values in the same order the encoder getter above returns them, but all ByVal. Only
''' nRecordComplexity is optional, defaulting to 0.
''' </summary>
Public Declare Function AMESDK_SET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_SET_FORMAT@@YGHKKKKKNKKKKKKK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal dFrameRate As Double, _
     ByVal nRecordMoe As UInteger, _
     ByVal nBitRate As UInteger, _
     ByVal nQuality As UInteger, _
     ByVal nGop As UInteger, _
     ByVal nInterlaceMode As UInteger, _
     ByVal nAspectRatio As UInteger, _
     Optional ByVal nRecordComplexity As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Has no Alias, so it binds by its own name. All 26 values after the handle are ByRef, so each
''' needs a caller variable: 25 are UInteger and only pFrameRate, the fifth, is a Double. A shifted
''' argument therefore compiles unless it lands on the Double.
''' </summary>
Public Declare Function AMESDK_GET_FORMAT_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pColorSpaceType As UInteger, _
     ByRef pWidth As UInteger, _
     ByRef pHeight As UInteger, _
     ByRef pBitCount As UInteger, _
     ByRef pFrameRate As Double, _
     ByRef pRecordProfile As UInteger, _
     ByRef pRecordLevel As UInteger, _
     ByRef pRecordEntropy As UInteger, _
     ByRef pRecordMode As UInteger, _
     ByRef pBitRate As UInteger, _
     ByRef pQuality As UInteger, _
     ByRef pGop As UInteger, _
     ByRef pInterlaceMode As UInteger, _
     ByRef pBFrames As UInteger, _
     ByRef pSlices As UInteger, _
     ByRef pLayers As UInteger, _
     ByRef pSceneCut As UInteger, _
     ByRef pMBBRC As UInteger, _
     ByRef pExtBRC As UInteger, _
     ByRef pMinQP As UInteger, _
     ByRef pMaxQP As UInteger, _
     ByRef pVBVMaxRate As UInteger, _
     ByRef pVBVBufSize As UInteger, _
     ByRef pCBRVariation As UInteger, _
     ByRef pAspectRatio As UInteger, _
     ByRef pRecordComplexity As UInteger _
     ) As UInteger

''' <summary>
''' Mirrors the getter above in the same order, with every argument ByVal and none optional. A
''' caller changing one setting still has to supply all 26; the getter returns them in exactly this
''' order.
''' </summary>
Public Declare Function AMESDK_SET_FORMAT_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal dFrameRate As Double, _
     ByVal nRecordProfile As UInteger, _
     ByVal nRecordLevel As UInteger, _
     ByVal nRecordEntropy As UInteger, _
     ByVal nRecordMode As UInteger, _
     ByVal nBitRate As UInteger, _
     ByVal nQuality As UInteger, _
     ByVal nGop As UInteger, _
     ByVal nInterlaceMode As UInteger, _
     ByVal nBFrames As UInteger, _
     ByVal nSlices As UInteger, _
     ByVal nLayers As UInteger, _
     ByVal nSceneCut As UInteger, _
     ByVal bMBBRC As UInteger, _
     ByVal bExtBRC As UInteger, _
     ByVal nMinQP As UInteger, _
     ByVal nMaxQP As UInteger, _
     ByVal nVBVMaxRate As UInteger, _
     ByVal nVBVBufSize As UInteger, _
     ByVal nCBRVariation As UInteger, _
     ByVal nAspectRatio As UInteger, _
     ByVal nRecordComplexity As UInteger _
     ) As UInteger

''' <summary>
''' The audio form with a bit rate: four ByRef UInteger values after the handle. A call with three
''' selects the shorter audio getter and a call with four selects this one.
''' </summary>
Public Declare Function AMESDK_GET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_GET_FORMAT@@YGHKPAK000@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pChannels As UInteger, _
     ByRef pBitsPerSample As UInteger, _
     ByRef pSamplesPerSec As UInteger, _
     ByRef pBitRate As UInteger _
     ) As UInteger

Public Declare Function AMESDK_SET_FORMAT _
     Lib "AMESDK.DLL" Alias "?AMESDK_SET_FORMAT@@YGHKKKKK@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nChannels As UInteger, _
     ByVal nBitsPerSample As UInteger, _
     ByVal nSamplesPerSec As UInteger, _
     ByVal nBitRate As UInteger _
     ) As UInteger

''' <summary>
''' Adds a source pitch and a crop rectangle to encoding. The encoded data's address and size, and a
''' key frame value, come back through the three ByRef UInteger arguments. nQP defaults to 24 and
''' nSrcTimeStamp to 0.
''' </summary>
Public Declare Function AMESDK_CODEC_ENCODE_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pSrcFrameBuffer As UInteger, _
     ByVal nSrcFrameColorSpaceType As UInteger, _
     ByVal nSrcFrameWidth As UInteger, _
     ByVal nSrcFrameHeight As UInteger, _
     ByVal nSrcFramePitch As UInteger, _
     ByVal nCropX As UInteger, _
     ByVal nCropY As UInteger, _
     ByVal nCropW As UInteger, _
     ByVal nCropH As UInteger, _
     ByRef ppDstStreamBuffer As UInteger, _
     ByRef pDstStreamBufferSize As UInteger, _
     ByRef pIsKeyFrame As UInteger, _
     Optional ByVal bForceKeyFrame As UInteger = 0, _
     Optional ByVal nQP As UInteger = 24, _
     Optional ByVal nSrcTimeStamp As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Takes raw frame geometry and returns PTS and DTS stamps. Both stamp outputs are Optional ByRef,
''' so when omitted the library writes into temporaries and the values are lost.
''' </summary>
Public Declare Function AMESDK_CODEC_ENCODE _
     Lib "AMESDK.DLL" Alias "?AMESDK_CODEC_ENCODE@@YGHKPAEKKKPAPAEPAKPAHH_KPA_K5@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pSrcFrameBuffer As UInteger, _
     ByVal nSrcFrameColorSpaceType As UInteger, _
     ByVal nSrcFrameWidth As UInteger, _
     ByVal nSrcFrameHeight As UInteger, _
     ByRef ppDstStreamBuffer As UInteger, _
     ByRef pDstStreamBufferSize As UInteger, _
     ByRef pIsKeyFrame As UInteger, _
     Optional ByVal bForceKeyFrame As UInteger = 0, _
     Optional ByVal nSrcTimeStamp As UInt64 = 0, _
     Optional ByRef pDstTimeStamp_PTS As UInt64 = 0, _
     Optional ByRef pDstTimeStamp_DTS As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Takes the source size in bytes in place of geometry and returns a single stamp. Overload choice
''' follows from argument count: five to seven arguments can match only this form, while eight to
''' twelve can match only the geometry form above.
''' </summary>
Public Declare Function AMESDK_CODEC_ENCODE _
     Lib "AMESDK.DLL" Alias "?AMESDK_CODEC_ENCODE@@YGHKPAEKPAPAEPAK_KPA_K@Z" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pSrcFrameBuffer As UInteger, _
     ByVal nSrcFrameBufferSize As UInteger, _
     ByRef ppDstStreamBuffer As UInteger, _
     ByRef pDstStreamBufferSize As UInteger, _
     Optional ByVal nSrcTimeStamp As UInt64 = 0, _
     Optional ByRef pDstTimeStamp As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Takes the encoded bytes by address and size with a key frame value, and has no output argument.
''' The _EX form below adds a destination frame address and a ByRef size that is passed in and
''' written back.
''' </summary>
Public Declare Function AMESDK_CODEC_DECODE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pSrcStreamBuffer As UInteger, _
     ByVal nSrcStreamBufferSize As UInteger, _
     ByVal bIsKeyFrame As UInteger _
     ) As UInteger

Public Declare Function AMESDK_CODEC_DECODE_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pSrcStreamBuffer As UInteger, _
     ByVal nSrcStreamBufferSize As UInteger, _
     ByVal bIsKeyFrame As UInteger, _
     ByVal pDstFrameBuffer As UInteger, _
     ByRef pDstFrameBufferSize As UInteger _
     ) As UInteger

''' <summary>
''' Takes only an encoder type and no device handle, so it can be called before any device is
''' created.
''' </summary>
Public Declare Function AMESDK_CODEC_IS_HARDWARE_ACCELERATION_SUPPORT _
     Lib "AMESDK.DLL" ( _
     ByVal nEncoderType As UInteger _
     ) As UInteger

''' <summary>
''' Works on a stream buffer alone, without a handle, and writes the result through pLayerID.
''' </summary>
Public Declare Function AMESDK_CODEC_GET_LAYER_ID _
     Lib "AMESDK.DLL" ( _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferLen As UInteger, _
     ByRef pLayerID As UInteger _
     ) As UInteger

''' <summary>
''' nStreamNumber picks the stream on the handle. wUdpStartPort defaults to 6790 here and in the
''' audio form below, while AMESDK_NETWORK_CONNECT_STREAMING_SERVER defaults its argument of the
''' same name to 0.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_VIDEO_STREAM_FORMAT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal dFrameRate As Double, _
     ByVal nBandwidth As UInteger, _
     Optional ByVal wUdpStartPort As UInteger = 6790, _
     Optional ByVal bEnableMulticasting As UInteger = 0, _
     Optional ByVal bEnableUltraLowLatency As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_AUDIO_STREAM_FORMAT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal nStreamType As UInteger, _
     ByVal nChannels As UInteger, _
     ByVal nBitsPerSample As UInteger, _
     ByVal nSamplesPerSec As UInteger, _
     ByVal nBandwidth As UInteger, _
     Optional ByVal wUdpStartPort As UInteger = 6790, _
     Optional ByVal bEnableMulticasting As UInteger = 0, _
     Optional ByVal bEnableUltraLowLatency As UInteger = 0 _
     ) As UInteger

''' <summary>
''' nDelayTime is a Visual Basic Long and crosses as a signed 64-bit value. The time stamp defaults
''' to 0, and the _EX form below splits it into PTS and DTS.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     ByVal bIsKeyFrame As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Has the same leading arguments as the non-_EX form, so adding nTimeStamp_DTS is the only change
''' a caller needs when moving to separate PTS and DTS stamps.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_VIDEO_STREAM_BUFFER_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     ByVal bIsKeyFrame As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp_PTS As UInt64 = 0, _
     Optional ByVal nTimeStamp_DTS As UInt64 = 0 _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' The track variant of the audio buffer call inserts nTrack between the stream number and the
''' buffer address. Both are UInteger, so an old positional call moved here shifts every later
''' argument without a compile error.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_AUDIO_STREAM_BUFFER_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0 _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_MEDIA_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Writes three values by reference per call; the audio statistics call below has the identical
''' shape.
''' </summary>
Public Declare Function AMESDK_NETWORK_GET_VIDEO_STREAM_STATISTICS _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByRef pBufferQueueSize As UInteger, _
     ByRef pFrameQueueSize As UInteger, _
     ByRef pClients As UInteger _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_GET_AUDIO_STREAM_STATISTICS _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByRef pBufferQueueSize As UInteger, _
     ByRef pFrameQueueSize As UInteger, _
     ByRef pClients As UInteger _
     ) As UInteger

''' <summary>
''' There are address and AnsiBStr String overloads, as with AMESDK_SOUNDCARD_ENUMERATION.
''' </summary>
Public Declare Function AMESDK_NETWORK_GET_SESSION_NAME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByRef ppszSessionName As UInteger _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_GET_SESSION_NAME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     <MarshalAsAttribute(UnmanagedType.AnsiBStr)> ByRef ppszSessionName As String _
     ) As UInteger

''' <summary>
''' The Char() and String overloads of the session name setter reach one export. The String form is
''' sent as zero-terminated ANSI text, and the array form must carry its own terminator.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_SESSION_NAME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal pszSessionName As Char() _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_SESSION_NAME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamNumber As UInteger, _
     ByVal pszSessionName As String _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_STREAMING_ADAPTER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszOutgoingNetworkInterface As Char() _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_STREAMING_ADAPTER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszOutgoingNetworkInterface As String _
     ) As UInteger

''' <summary>
''' wPort and wRtspOverHttpPort are UInt16, so only 0 to 65535 can be passed.
''' nReclamationTestSeconds defaults to 60 and wRtspOverHttpPort to 0.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_STREAMING_PORT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal wPort As UInt16, _
     Optional ByVal nReclamationTestSeconds As UInteger = 60, _
     Optional ByVal wRtspOverHttpPort As UInt16 = 0 _
     ) As UInteger

''' <summary>
''' Takes a root folder and a sub-folder path, followed by optional segment settings:
''' nSegmentDuration defaults to 1000, bResumeSegmentNum to 0 and nSegmentPlaylistCount to 3.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_STREAMING_FOLDER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszWebServerRootFolderPath As Char(), _
     ByVal pszSubFolderPath As Char(), _
     Optional ByVal nSegmentDuration As UInteger = 1000, _
     Optional ByVal bResumeSegmentNum As UInteger = 0, _
     Optional ByVal nSegmentPlaylistCount As UInteger = 3 _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_STREAMING_FOLDER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszWebServerRootFolderPath As String, _
     ByVal pszSubFolderPath As String, _
     Optional ByVal nSegmentDuration As UInteger = 1000, _
     Optional ByVal bResumeSegmentNum As UInteger = 0, _
     Optional ByVal nSegmentPlaylistCount As UInteger = 3 _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_SERVER_NAME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszServerName As Char() _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_SERVER_NAME _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszServerName As String _
     ) As UInteger

''' <summary>
''' Both strings are required and share one type, so passing the user name and password in the wrong
''' order is not caught by the compiler.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_USER_ACCOUNT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszUserName As Char(), _
     ByVal pszUserPassword As Char() _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_USER_ACCOUNT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszUserName As String, _
     ByVal pszUserPassword As String _
     ) As UInteger

''' <summary>
''' Eight required UInteger identifiers in a fixed order. Because they share one type, a swapped
''' pair such as nVideoPID and nAudioPID still compiles.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_PID _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nServiceID As UInteger, _
     ByVal nNetworkID As UInteger, _
     ByVal nTsID As UInteger, _
     ByVal nPmtPID As UInteger, _
     ByVal nVideoPID As UInteger, _
     ByVal nAudioPID As UInteger, _
     ByVal nVideoCodecID As UInteger, _
     ByVal nAudioCodecID As UInteger _
     ) As UInteger

''' <summary>
''' Registers four delegates and a pUserData value in one call. The library receives function
''' pointers bound to those delegate objects, so the caller must hold references to all four while
''' the library may call them. Passing an inline lambda without storing it lets the garbage
''' collector reclaim it.
''' </summary>
Public Declare Function AMESDK_NETWORK_SET_CALLBACK _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pJoinSessionCB As PF_NETWORK_JOIN_SESSION_CALLBACK, _
     ByVal pLeaveSessionCB As PF_NETWORK_LEAVE_SESSION_CALLBACK, _
     ByVal pSetCustomPropertyCB As PF_NETWORK_SET_CUSTOM_PROPERTY_CALLBACK, _
     ByVal pGetCustomPropertyCB As PF_NETWORK_GET_CUSTOM_PROPERTY_CALLBACK, _
     ByVal pUserData As UInteger _
     ) As UInteger

''' <summary>
''' Unlike the session name and sound card pairs, these two overloads differ in both text arguments.
''' One takes a Char() property and returns a raw UInteger; the other takes a String property and
''' returns an AnsiBStr String.
''' </summary>
Public Declare Function AMESDK_NETWORK_GET_CUSTOM_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszProperty As Char(), _
     ByRef ppszValue As UInteger _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_GET_CUSTOM_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszProperty As String, _
     <MarshalAs(UnmanagedType.AnsiBStr)> ByRef ppszValue As String _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_CUSTOM_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszProperty As Char(), _
     ByVal pszValue As Char() _
     ) As UInteger

Public Declare Function AMESDK_NETWORK_SET_CUSTOM_PROPERTY _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pszProperty As String, _
     ByVal pszValue As String _
     ) As UInteger

''' <summary>
''' Every argument after the handle is optional and defaults to 0.
''' </summary>
Public Declare Function AMESDK_NETWORK_CONNECT_STREAMING_SERVER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     Optional ByVal nProtocol As UInteger = 0, _
     Optional ByVal wUdpStartPort As UInteger = 0, _
     Optional ByVal bEnableUltraLowLatency As UInteger = 0, _
     Optional ByVal nAnalyzeDuration As UInteger = 0, _
     Optional ByVal nProbeDurationSizeKB As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Returns the same five format values as the video form of AMESDK_GET_FORMAT, plus pCustomFlags, a
''' UInteger like m_dwVideoCustomFlags in AMESDK_FILE_INFO.
''' </summary>
Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_FORMAT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pColorSpaceType As UInteger, _
     ByRef pWidth As UInteger, _
     ByRef pHeight As UInteger, _
     ByRef pBitCount As UInteger, _
     ByRef pFrameRate As Double, _
     ByRef pCustomFlags As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_VIDEO_STREAM_FORMAT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal dFrameRate As Double, _
     ByVal dwCustomFlags As UInteger _
     ) As UInteger

''' <summary>
''' The _EX format getters and setters add nTrack right after the handle and otherwise match the
''' plain forms in order and type.
''' </summary>
Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_FORMAT_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByRef pColorSpaceType As UInteger, _
     ByRef pWidth As UInteger, _
     ByRef pHeight As UInteger, _
     ByRef pBitCount As UInteger, _
     ByRef pFrameRate As Double, _
     ByRef pCustomFlags As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_VIDEO_STREAM_FORMAT_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal nColorSpaceType As UInteger, _
     ByVal nWidth As UInteger, _
     ByVal nHeight As UInteger, _
     ByVal nBitCount As UInteger, _
     ByVal dFrameRate As Double, _
     ByVal dwCustomFlags As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_FORMAT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pStreamType As UInteger, _
     ByRef pChannels As UInteger, _
     ByRef pBitsPerSample As UInteger, _
     ByRef pSamplesPerSec As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_AUDIO_STREAM_FORMAT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStreamType As UInteger, _
     ByVal nChannels As UInteger, _
     ByVal nBitsPerSample As UInteger, _
     ByVal nSamplesPerSec As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_FORMAT_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByRef pStreamType As UInteger, _
     ByRef pChannels As UInteger, _
     ByRef pBitsPerSample As UInteger, _
     ByRef pSamplesPerSec As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_AUDIO_STREAM_FORMAT_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal nStreamType As UInteger, _
     ByVal nChannels As UInteger, _
     ByVal nBitsPerSample As UInteger, _
     ByVal nSamplesPerSec As UInteger _
     ) As UInteger

''' <summary>
''' The four optional ByRef records default to Nothing, which for a Structure means a zero-filled
''' instance. Visual Basic passes the address of that temporary, so the library always receives a
''' non-null pointer for each record, never a null one.
''' </summary>
Public Declare Function AMESDK_FILE_SET_VIDEO_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     ByVal bIsKeyFrame As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0, _
     Optional ByRef pSectionData As AMESDK_SECTION_INFO = Nothing, _
     Optional ByRef pMotionData As AMESDK_MOTION_INFO = Nothing, _
     Optional ByRef pGpsData As AMESDK_GPS_INFO = Nothing, _
     Optional ByRef pPosData As AMESDK_POS_INFO = Nothing _
     ) As UInteger

''' <summary>
''' This track form takes none of the section, motion, GPS or position records, and splits the time
''' stamp into PTS and DTS.
''' </summary>
Public Declare Function AMESDK_FILE_SET_VIDEO_STREAM_BUFFER_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     ByVal bIsKeyFrame As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp_PTS As UInt64 = 0, _
     Optional ByVal nTimeStamp_DTS As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Only the section record is optional here, and like the video form it reaches the library as the
''' address of a zero-filled temporary when omitted.
''' </summary>
Public Declare Function AMESDK_FILE_SET_AUDIO_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0, _
     Optional ByRef pSectionData As AMESDK_SECTION_INFO = Nothing _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_AUDIO_STREAM_BUFFER_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByVal nStreamBufferSize As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0, _
     Optional ByRef pSectionData As AMESDK_SECTION_INFO = Nothing _
     ) As UInteger

''' <summary>
''' pStreamBuffer is a ByVal address of caller memory, and pStreamBufferSize is ByRef, so the size
''' travels both ways: the variable's value goes in, and whatever the library writes comes back.
''' </summary>
Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSample As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByRef pStreamBufferSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_BUFFER_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal nSample As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByRef pStreamBufferSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSample As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByRef pStreamBufferSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_BUFFER_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal nSample As UInteger, _
     ByVal pStreamBuffer As UInteger, _
     ByRef pStreamBufferSize As UInteger _
     ) As UInteger

''' <summary>
''' Reports the time stamp and key frame value for sample nSample by reference. The audio form below
''' returns only a time stamp.
''' </summary>
Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_DATA _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSample As UInteger, _
     ByRef pTimeStamp As UInt64, _
     ByRef pIsKeyFrame As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_DATA_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal nSample As UInteger, _
     ByRef pTimeStamp As UInt64, _
     ByRef pIsKeyFrame As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_DATA _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSample As UInteger, _
     ByRef pTimeStamp As UInt64 _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_DATA_EX _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nTrack As UInteger, _
     ByVal nSample As UInteger, _
     ByRef pTimeStamp As UInt64 _
     ) As UInteger

''' <summary>
''' Each map getter writes an address and a size through two ByRef UInteger values, so reading the
''' entries means walking native memory from the returned address.
''' </summary>
Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_TIMESTAMP_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppTimeStampMap As UInteger, _
     ByRef pTimeStampMapSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_TIMESTAMP_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppTimeStampMap As UInteger, _
     ByRef pTimeStampMapSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_SECTION_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppSectionMap As UInteger, _
     ByRef pSectionMapSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_AUDIO_STREAM_SECTION_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppSectionMap As UInteger, _
     ByRef pSectionMapSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_MOTION_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppMotionMap As UInteger, _
     ByRef pMotionMapSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_GPS_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppGpsMap As UInteger, _
     ByRef pGpsMapSize As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_VIDEO_STREAM_POS_MAP _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppPosMap As UInteger, _
     ByRef pPosMapSize As UInteger _
     ) As UInteger

''' <summary>
''' The data buffer is passed by address and its size by reference, as in the stream buffer getters,
''' and the sample's time stamp is written into pTimeStamp.
''' </summary>
Public Declare Function AMESDK_FILE_GET_METADATA _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSample As UInteger, _
     ByVal pDataBuffer As UInteger, _
     ByRef pDataBufferSize As UInteger, _
     ByRef pTimeStamp As UInt64 _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_METADATA _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pDataBuffer As UInteger, _
     ByVal nDataBufferSize As UInteger, _
     Optional ByVal nDelayTime As Long = 0, _
     Optional ByVal nTimeStamp As UInt64 = 0 _
     ) As UInteger

''' <summary>
''' Writes a single UInteger back through ppPhysicalFileRenderer.
''' </summary>
Public Declare Function AMESDK_FILE_GET_PHYSICAL_OBJECT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef ppPhysicalFileRenderer As UInteger _
     ) As UInteger

''' <summary>
''' Length and position are Visual Basic Long, a signed 64-bit value, with dwTimeUnits passed
''' alongside. Use the same units for the getter and the setter so a value read from one means the
''' same to the other.
''' </summary>
Public Declare Function AMESDK_FILE_GET_MEDIA_LENGTH _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pLength As Long, _
     ByVal dwTimeUnits As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_MEDIA_POSITION _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pPosition As Long, _
     ByVal dwTimeUnits As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_MEDIA_POSITION _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nPosition As Long, _
     ByVal dwTimeUnits As UInteger _
     ) As UInteger

''' <summary>
''' The playback rate is a Double in both directions, so fractional rates pass unchanged.
''' </summary>
Public Declare Function AMESDK_FILE_GET_MEDIA_PLAYBACK_RATE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pRate As Double _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_MEDIA_PLAYBACK_RATE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal dRate As Double _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_MEDIA_PLAYBACK_SKIP_MODE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pSkipMode As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_SET_MEDIA_PLAYBACK_SKIP_MODE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSkipMode As UInteger _
     ) As UInteger

''' <summary>
''' nSeeks is a signed Integer, unlike the unsigned nSteps of AMESDK_STEP, so negative counts can be
''' passed.
''' </summary>
Public Declare Function AMESDK_FILE_SEEK _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nSeeks As Integer _
     ) As UInteger

Public Declare Function AMESDK_FILE_FLUSH _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger _
     ) As UInteger

''' <summary>
''' Takes the same pFileInfoList value as the update, size, element and free calls below.
''' </summary>
Public Declare Function AMESDK_FILE_DELETE_THE_OLDEST_FILE _
     Lib "AMESDK.DLL" ( _
     ByVal pFileInfoList As UInteger _
     ) As UInteger

''' <summary>
''' Takes no list argument and returns a UInteger, while the list calls below all take
''' pFileInfoList. The search window is a pair of UInt64 system times. Both progress values are
''' Optional ByRef, so when omitted they are written into temporaries the caller never sees.
''' </summary>
Public Declare Function AMESDK_FILE_GET_FILE_INFO_LIST _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcDirectory As Char(), _
     ByVal nStartSearchSystemTime As UInt64, _
     ByVal nStopSearchSystemTime As UInt64, _
     Optional ByVal bAutoRepair As UInteger = 0, _
     Optional ByRef pSearchProgress As UInteger = 0, _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_FILE_INFO_LIST _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcDirectory As String, _
     ByVal nStartSearchSystemTime As UInt64, _
     ByVal nStopSearchSystemTime As UInt64, _
     Optional ByVal bAutoRepair As UInteger = 0, _
     Optional ByRef pSearchProgress As UInteger = 0, _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_UPDATE_FILE_INFO_LIST _
     Lib "AMESDK.DLL" ( _
     ByVal pFileInfoList As UInteger, _
     ByVal pszSrcDirectory As Char(), _
     ByVal nStartSearchSystemTime As UInt64, _
     ByVal nStopSearchSystemTime As UInt64, _
     Optional ByVal bAutoRepair As UInteger = 0, _
     Optional ByRef pSearchProgress As UInteger = 0, _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_UPDATE_FILE_INFO_LIST _
     Lib "AMESDK.DLL" ( _
     ByVal pFileInfoList As UInteger, _
     ByVal pszSrcDirectory As String, _
     ByVal nStartSearchSystemTime As UInt64, _
     ByVal nStopSearchSystemTime As UInt64, _
     Optional ByVal bAutoRepair As UInteger = 0, _
     Optional ByRef pSearchProgress As UInteger = 0, _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_FREE_FILE_INFO_LIST _
     Lib "AMESDK.DLL" ( _
     ByVal pFileInfoList As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_GET_FILE_INFO_LIST_SIZE _
     Lib "AMESDK.DLL" ( _
     ByVal pFileInfoList As UInteger, _
     ByRef pSize As UInteger _
     ) As UInteger

''' <summary>
''' Because the structure holds a ByValArray, the marshaler copies the 376-byte packed record in
''' before the call and back out after it. m_pszFileName then comes back as a new 260-byte array.
''' </summary>
Public Declare Function AMESDK_FILE_GET_FILE_INFO_LIST_ELEMENT _
     Lib "AMESDK.DLL" ( _
     ByVal pFileInfoList As UInteger, _
     ByVal nIndex As UInteger, _
     ByRef pFileInfo As AMESDK_FILE_INFO _
     ) As UInteger

''' <summary>
''' nMaxExportFileSize defaults to 2 ^ 30. Visual Basic evaluates ^ as a Double, so the constant
''' 1073741824.0 becomes the UInt64 1073741824. ppAacAudioEncoder is Optional ByRef, so a caller who
''' needs that value for the pAacAudioEncoder argument of the stop and copy calls has to pass a
''' variable.
''' </summary>
Public Declare Function AMESDK_FILE_EXPORT_START _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcDirectory As Char(), _
     ByVal pszDstDirectory As Char(), _
     ByVal nStartExportSystemTime As UInt64, _
     ByVal nStopExportSystemTime As UInt64, _
     Optional ByVal nMaxExportFileSize As UInt64 = 2 ^ 30, _
     Optional ByRef pExportProgress As UInteger = 0, _
     Optional ByRef ppAacAudioEncoder As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_EXPORT_START _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcDirectory As String, _
     ByVal pszDstDirectory As String, _
     ByVal nStartExportSystemTime As UInt64, _
     ByVal nStopExportSystemTime As UInt64, _
     Optional ByVal nMaxExportFileSize As UInt64 = 2 ^ 30, _
     Optional ByRef pExportProgress As UInteger = 0, _
     Optional ByRef ppAacAudioEncoder As UInteger = 0 _
     ) As UInteger

''' <summary>
''' pAacAudioEncoder is optional and defaults to 0.
''' </summary>
Public Declare Function AMESDK_FILE_EXPORT_STOP _
     Lib "AMESDK.DLL" ( _
     ByVal pDstFileRenderer As UInteger, _
     Optional ByVal pAacAudioEncoder As UInteger = 0 _
     ) As UInteger

''' <summary>
''' The export window uses two UInt64 system times, as in AMESDK_FILE_EXPORT_START. bFlush and
''' pAacAudioEncoder both default to 0.
''' </summary>
Public Declare Function AMESDK_FILE_EXPORT_COPY _
     Lib "AMESDK.DLL" ( _
     ByVal pDstFileRenderer As UInteger, _
     ByVal hSrcFileRenderer As UInteger, _
     ByVal nStartExportSystemTime As UInt64, _
     ByVal nStopExportSystemTime As UInt64, _
     Optional ByVal bFlush As UInteger = 0, _
     Optional ByVal pAacAudioEncoder As UInteger = 0 _
     ) As UInteger

''' <summary>
''' AMESDK_FILE_SELF_REPAIR takes only a source path, while AMESDK_FILE_REPAIR below takes a source
''' and a destination; both write optional progress by reference.
''' </summary>
Public Declare Function AMESDK_FILE_SELF_REPAIR _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As Char(), _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_SELF_REPAIR _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As String, _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_REPAIR _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As Char(), _
     ByVal pszDstFileName As Char(), _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_REPAIR _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As String, _
     ByVal pszDstFileName As String, _
     Optional ByRef pRepairProgress As UInteger = 0 _
     ) As UInteger

''' <summary>
''' Two results come back by reference, and neither is optional, so the caller must supply a
''' variable for each.
''' </summary>
Public Declare Function AMESDK_FILE_DIAGNOSIS _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As Char(), _
     ByRef pIsHealthy As UInteger, _
     ByRef pHasIndex As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_DIAGNOSIS _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As String, _
     ByRef pIsHealthy As UInteger, _
     ByRef pHasIndex As UInteger _
     ) As UInteger

Public Declare Function AMESDK_FILE_STD_RESTORE _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As Char(), _
     ByVal pszDstFileName As Char(), _
     Optional ByRef pRestoreProgress As UInteger = 0 _
     ) As UInteger

Public Declare Function AMESDK_FILE_STD_RESTORE _
     Lib "AMESDK.DLL" ( _
     ByVal pszSrcFileName As String, _
     ByVal pszDstFileName As String, _
     Optional ByRef pRestoreProgress As UInteger = 0 _
     ) As UInteger

''' <summary>
''' All three paths share one type and are taken in front, back, merged order, so a misordered call
''' still compiles.
''' </summary>
Public Declare Function AMESDK_MERGE_FLV_FILES _
     Lib "AMESDK.DLL" ( _
     ByVal pszFrontEndFileName As Char(), _
     ByVal pszBackEndFileName As Char(), _
     ByVal pszMergedFileName As Char() _
     ) As UInteger

Public Declare Function AMESDK_MERGE_FLV_FILES _
     Lib "AMESDK.DLL" ( _
     ByVal pszFrontEndFileName As String, _
     ByVal pszBackEndFileName As String, _
     ByVal pszMergedFileName As String _
     ) As UInteger

''' <summary>
''' Unlike AMESDK_FILE_EXPORT_START, this form works on an open handle and takes sample times rather
''' than system times.
''' </summary>
Public Declare Function AMESDK_FILE_EXPORT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStartSampleTime As UInt64, _
     ByVal nStopSampleTime As UInt64, _
     ByVal pszExportedFileName As Char() _
     ) As UInteger

Public Declare Function AMESDK_FILE_EXPORT _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nStartSampleTime As UInt64, _
     ByVal nStopSampleTime As UInt64, _
     ByVal pszExportedFileName As String _
     ) As UInteger

''' <summary>
''' Writes four Doubles and a UInteger by reference, the same types in the same order as the
''' matching fields of AMESDK_GPS_INFO.
''' </summary>
Public Declare Function AMESDK_GPS_GET_DATA _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByRef pLongitude As Double, _
     ByRef pLatitude As Double, _
     ByRef pSpeed As Double, _
     ByRef pAngle As Double, _
     ByRef pIsVaild As UInteger _
     ) As UInteger

''' <summary>
''' The deinterlace type is set on the handle here. AMESDK_DI_DEINTERLACE below then takes only a
''' frame address and size, with no format arguments of its own.
''' </summary>
Public Declare Function AMESDK_DI_DEINTERLACE_METHOD _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal nDeinterlaceType As UInteger _
     ) As UInteger

Public Declare Function AMESDK_DI_DEINTERLACE _
     Lib "AMESDK.DLL" ( _
     ByVal hDevHandle As UInteger, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nFrameBufferSize As UInteger _
     ) As UInteger

''' <summary>
''' Writes a blender value into ppAlphaBlender. Every other OSD call takes that value as
''' pAlphaBlender instead of a device handle, and AMESDK_DESTROY_OSD_BLENDER takes it alone.
''' </summary>
Public Declare Function AMESDK_CREATE_OSD_ALPHA_BLENDER _
     Lib "AMESDK.DLL" ( _
     ByRef ppAlphaBlender As UInteger _
     ) As UInteger

Public Declare Function AMESDK_DESTROY_OSD_BLENDER _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger _
     ) As UInteger

''' <summary>
''' x and y are unsigned here, while the OSD set calls below take signed Integer coordinates, so
''' negative positions fit only the latter.
''' </summary>
Public Declare Function AMESDK_OSD_MOVE_OBJ _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal x As UInteger, _
     ByVal y As UInteger _
     ) As UInteger

''' <summary>
''' An Ansi Declare converts both strings to the current code page before the call, so characters
''' that code page lacks may not survive. The _W form below is declared Unicode and passes the text
''' as UTF-16.
''' </summary>
Public Declare Function AMESDK_OSD_GET_TEXT_BOUNDARY _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal pszString As String, _
     ByVal pszFontFamilyName As String, _
     ByVal nFontStyle As UInteger, _
     ByVal nFontSize As UInteger, _
     ByRef pBoundaryWidth As UInteger, _
     ByRef pBoundaryHeight As UInteger _
     ) As UInteger

''' <summary>
''' Takes the same arguments as the ANSI boundary call; the Unicode modifier makes both strings
''' marshal as UTF-16.
''' </summary>
Public Declare Unicode Function AMESDK_OSD_GET_TEXT_BOUNDARY_W _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal pwszString As String, _
     ByVal pwszFontFamilyName As String, _
     ByVal nFontStyle As UInteger, _
     ByVal nFontSize As UInteger, _
     ByRef pBoundaryWidth As UInteger, _
     ByRef pBoundaryHeight As UInteger _
     ) As UInteger

''' <summary>
''' Eighteen required arguments: the blender and object number, position and size as signed
''' Integers, text and font as ANSI strings, then style, colors and layout values as UInteger. Color
''' values pass as plain 32-bit numbers with no conversion.
''' </summary>
Public Declare Function AMESDK_OSD_SET_TEXT _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal x As Integer, _
     ByVal y As Integer, _
     ByVal w As Integer, _
     ByVal h As Integer, _
     ByVal pszString As String, _
     ByVal pszFontFamilyName As String, _
     ByVal nFontStyle As UInteger, _
     ByVal nFontSize As UInteger, _
     ByVal dwFontColor As UInteger, _
     ByVal dwBackgroundColor As UInteger, _
     ByVal dwBorderColor As UInteger, _
     ByVal nBorderWidth As UInteger, _
     ByVal nTransparent As UInteger, _
     ByVal nTextStartPosX As UInteger, _
     ByVal nTextStartPosY As UInteger, _
     ByVal nStringAlignmentStyle As UInteger _
     ) As UInteger

''' <summary>
''' Takes the same 18 arguments in the same order as AMESDK_OSD_SET_TEXT. Only the Unicode modifier
''' differs, so the two strings go as UTF-16.
''' </summary>
Public Declare Unicode Function AMESDK_OSD_SET_TEXT_W _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal x As Integer, _
     ByVal y As Integer, _
     ByVal w As Integer, _
     ByVal h As Integer, _
     ByVal pszString As String, _
     ByVal pszFontFamilyName As String, _
     ByVal nFontStyle As UInteger, _
     ByVal nFontSize As UInteger, _
     ByVal dwFontColor As UInteger, _
     ByVal dwBackgroundColor As UInteger, _
     ByVal dwBorderColor As UInteger, _
     ByVal nBorderWidth As UInteger, _
     ByVal nTransparent As UInteger, _
     ByVal nTextStartPosX As UInteger, _
     ByVal nTextStartPosY As UInteger, _
     ByVal nStringAlignmentStyle As UInteger _
     ) As UInteger

''' <summary>
''' Places an image read from a path. The Char() and String overloads reach one export, and Visual
''' Basic picks by the path argument's type.
''' </summary>
Public Declare Function AMESDK_OSD_SET_PICTURE _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal x As Integer, _
     ByVal y As Integer, _
     ByVal w As Integer, _
     ByVal h As Integer, _
     ByVal pszFilePathName As Char(), _
     ByVal nTransparent As UInteger _
     ) As UInteger

Public Declare Function AMESDK_OSD_SET_PICTURE _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal x As Integer, _
     ByVal y As Integer, _
     ByVal w As Integer, _
     ByVal h As Integer, _
     ByVal pszFilePathName As String, _
     ByVal nTransparent As UInteger _
     ) As UInteger

''' <summary>
''' Places a caller-supplied frame given by address, width, height and pitch, together with key
''' color, threshold, border width and a mask address. The two addresses are ByVal UInteger, so
''' their memory must stay fixed for the call.
''' </summary>
Public Declare Function AMESDK_OSD_SET_BUFFER _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal iOsdNum As UInteger, _
     ByVal x As Integer, _
     ByVal y As Integer, _
     ByVal w As Integer, _
     ByVal h As Integer, _
     ByVal nColorSpaceType As UInteger, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nFrameWidth As UInteger, _
     ByVal nFrameHeight As UInteger, _
     ByVal nFramePitch As UInteger, _
     ByVal nTransparent As UInteger, _
     ByVal dwKeyColor As UInteger, _
     ByVal nKeyColorThreshold As UInteger, _
     ByVal nKeyColorBorderWidth As UInteger, _
     ByVal pMaskBuffer As UInteger _
     ) As UInteger

''' <summary>
''' Takes the target frame's color space, width, height, address and byte size; it is the only OSD
''' call that takes a frame byte size.
''' </summary>
Public Declare Function AMESDK_OSD_SET_ALPHA_BLENDING _
     Lib "AMESDK.DLL" ( _
     ByVal pAlphaBlender As UInteger, _
     ByVal nFrameColorSpaceType As UInteger, _
     ByVal nFrameWidth As UInteger, _
     ByVal nFrameHeight As UInteger, _
     ByVal pFrameBuffer As UInteger, _
     ByVal nFrameBufferSize As UInteger _
     ) As UInteger
#End Region


#Region "Experimental Function Declarations"

''' <summary>
''' Eight overloads take one ByRef primitive and return a UInt64, while other addresses in these
''' declarations are UInteger. ByRef passes an address that the marshaler guarantees only while the
''' call runs. For Char, which this Ansi Declare converts to one byte, that address belongs to a
''' temporary copy rather than the caller's variable.
''' </summary>
Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As Char) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As Byte) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As Short) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As UShort) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As Integer) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As UInteger) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As Long) As UInt64

Public Declare Function HELPER_OBJPTR Lib "AMESDK.DLL" ( _
     ByRef pObj As UInt64) As UInt64

''' <summary>
''' Returns a UInteger of the same type the buffer parameters here take, so the result can be passed
''' as pFrameBuffer, pStreamBuffer or pValue without conversion.
''' </summary>
Public Declare Function HELPER_MALLOC _
    Lib "AMESDK.DLL" ( _
    ByVal nSize As UInteger _
    ) As UInteger

''' <summary>
''' Declared as a Sub, so there is no result to check.
''' </summary>
Public Declare Sub HELPER_FREE _
    Lib "AMESDK.DLL" ( _
    ByVal pMemoryBuffer As UInteger _
    )

''' <summary>
''' pDest comes before pSrc, and both are UInteger, so passing them reversed is not caught by the
''' compiler.
''' </summary>
Public Declare Function HELPER_MEMCPY _
    Lib "AMESDK.DLL" ( _
    ByVal pDest As UInteger, _
    ByVal pSrc As UInteger, _
    ByVal nSize As UInteger _
    ) As UInteger

#End Region


End Class

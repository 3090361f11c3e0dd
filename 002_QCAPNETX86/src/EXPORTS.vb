' Declares the numeric vocabulary and callback signatures for a media interface that covers
' devices, recording, broadcasting, shared recordings, virtual cameras and files, as the delegate
' groups show. Every enum is backed by UInt32 with an explicit value on each member, so a member's
' number comes from this file and not from its position, and several enums give one number more
' than one name. Some enums are plain indices, while the flag enums use separate bits meant to be
' combined with Or. Every delegate returns ReturnOfCallbackEnum, so a handler answers each
' notification with a status or with skip and reset bits. Handles, buffer addresses and user data
' are all carried as UInt32. The types are nested in a Partial class, so outside code names them
' through it, e.g. EXPORTS.ResultOfFunction.
Partial Public Class EXPORTS

    ''' <summary>
    ''' PCM is 0, so a field of this type that is never assigned already holds PCM.
    ''' </summary>
    Public Enum AudioEncoderFormatEnum As UInt32

        QCAP_ENCODER_FORMAT_PCM = &H0
        ''' <summary>
        ''' AAC_RAW and AAC share the value 1, so they are interchangeable when passed, and neither
        ''' ToString nor a Select Case on the value can tell which name was used.
        ''' </summary>
        QCAP_ENCODER_FORMAT_AAC_RAW = &H1
        QCAP_ENCODER_FORMAT_AAC = &H1
        QCAP_ENCODER_FORMAT_AAC_ADTS = &H2

    End Enum

    ''' <summary>
    ''' Bit flags combined with Or. FULL is 7, exactly NETWORK Or ENCODE Or DISPLAY (1 + 2 + 4), so
    ''' it includes neither DECODE (8) nor either ONLY bit. For example, FULL Or VIDEO_ONLY gives
    ''' &amp;H17. The enum has no Flags attribute, so ToString on that combination prints 23 and not
    ''' the names.
    ''' </summary>
    Public Enum BroadCastFlagEnum As UInt32

        QCAP_BROADCAST_FLAG_FULL = &H7
        QCAP_BROADCAST_FLAG_NETWORK = &H1
        QCAP_BROADCAST_FLAG_ENCODE = &H2
        QCAP_BROADCAST_FLAG_DISPLAY = &H4
        QCAP_BROADCAST_FLAG_DECODE = &H8
        QCAP_BROADCAST_FLAG_VIDEO_ONLY = &H10
        QCAP_BROADCAST_FLAG_AUDIO_ONLY = &H20

    End Enum

    ''' <summary>
    ''' Plain indices 0 to 2, not bits, so exactly one protocol is chosen and Or-ing two of them
    ''' gives a meaningless value.
    ''' </summary>
    Public Enum BroadCastProtocolEnum As UInt32

        QCAP_BROADCAST_PROTOCOL_UDP = &H0
        QCAP_BROADCAST_PROTOCOL_TCP = &H1
        QCAP_BROADCAST_PROTOCOL_HTTP = &H2

    End Enum

    ''' <summary>
    ''' The first four members are small indices, while the rest are large 32-bit codes far from
    ''' them. The set is therefore not a contiguous range and cannot be checked with a range test or
    ''' used as an array index.
    ''' </summary>
    Public Enum ColorSpaceTypeEnum As UInt32

        QCAP_COLORSPACE_TYEP_RGB24 = &H0
        QCAP_COLORSPACE_TYEP_BGR24 = &H1
        QCAP_COLORSPACE_TYEP_ARGB32 = &H2
        QCAP_COLORSPACE_TYEP_ABGR32 = &H3
        QCAP_COLORSPACE_TYEP_YUY2 = &H32595559
        QCAP_COLORSPACE_TYEP_UYVY = &H59565955
        QCAP_COLORSPACE_TYEP_YV12 = &H32315659
        QCAP_COLORSPACE_TYEP_I420 = &H30323449
        QCAP_COLORSPACE_TYEP_H264 = &H34363248

    End Enum

    ''' <summary>
    ''' Values 0 through 5 line up one to one with EncoderTypeEnum, so converting between the two by
    ''' number maps each kind to the kind of the same name in the other.
    ''' </summary>
    Public Enum DecoderTypeEnum As UInt32

        QCAP_DECODER_TYPE_SOFTWARE = &H0
        QCAP_DECODER_TYPE_HARDWARE = &H1
        QCAP_DECODER_TYPE_INTEL_MEDIA_SDK = &H2
        QCAP_DECODER_TYPE_AMD_STREAM = &H3
        QCAP_DECODER_TYPE_NVIDIA_CUDA = &H4
        QCAP_DECODER_TYPE_NVIDIA_NVENC = &H5

    End Enum

    Public Enum DeviceEnumerationTypeEnum As UInt32

        QCAP_ENUM_TYPE_DEVICE_NAME = &H0
        QCAP_ENUM_TYPE_SERIAL_NUMBER = &H1

    End Enum

    ''' <summary>
    ''' Values are indices, not ratios: 2_3 is 1, 1_2 is 2 and 1_4 is 3. OFF at 0 is also what an
    ''' unset field holds.
    ''' </summary>
    Public Enum DownScaleModeEnum As UInt32

        QCAP_DOWNSCALE_MODE_OFF = &H0
        QCAP_DOWNSCALE_MODE_2_3 = &H1
        QCAP_DOWNSCALE_MODE_1_2 = &H2
        QCAP_DOWNSCALE_MODE_1_4 = &H3

    End Enum

    Public Enum EncoderTypeEnum As UInt32

        QCAP_ENCODER_TYPE_SOFTWARE = &H0
        QCAP_ENCODER_TYPE_HARDWARE = &H1
        QCAP_ENCODER_TYPE_INTEL_MEDIA_SDK = &H2
        QCAP_ENCODER_TYPE_AMD_STREAM = &H3
        QCAP_ENCODER_TYPE_NVIDIA_CUDA = &H4
        QCAP_ENCODER_TYPE_NVIDIA_NVENC = &H5

    End Enum

    ''' <summary>
    ''' REGULAR is 0 and the other members are bits that can be combined. BOLDITALIC at 3 is exactly
    ''' BOLD Or ITALIC, so either form gives the same value, and BOLD Or UNDERLINE gives 5.
    ''' </summary>
    Public Enum FontStyleEnum As UInt32

        QCAP_FONT_STYLE_REGULAR = &H0
        QCAP_FONT_STYLE_BOLD = &H1
        QCAP_FONT_STYLE_ITALIC = &H2
        QCAP_FONT_STYLE_BOLDITALIC = &H3
        QCAP_FONT_STYLE_UNDERLINE = &H4
        QCAP_FONT_STYLE_STRIKEOUT = &H8

    End Enum

    ''' <summary>
    ''' Plain indices 0 to 3, one source at a time.
    ''' </summary>
    Public Enum InputAudioSourceEnum As UInt32

        QCAP_INPUT_TYPE_EMBEDDED_AUDIO = &H0
        QCAP_INPUT_TYPE_LINE_IN = &H1
        QCAP_INPUT_TYPE_SOUNDCARD_MICROPHONE = &H2
        QCAP_INPUT_TYPE_SOUNDCARD_LINE_IN = &H3

    End Enum

    Public Enum InputVideoSourceEnum As UInt32

        QCAP_INPUT_TYPE_COMPOSITE = &H0
        QCAP_INPUT_TYPE_SVIDEO = &H1
        QCAP_INPUT_TYPE_HDMI = &H2
        QCAP_INPUT_TYPE_DVI_D = &H3
        QCAP_INPUT_TYPE_COMPONENTS = &H4
        ''' <summary>
        ''' Several names share one number: COMPONENTS and YCBCR are both 4, and DVI_A, RGB and VGA
        ''' are all 5. A value of 5 read back therefore cannot say which of those three names was
        ''' chosen.
        ''' </summary>
        QCAP_INPUT_TYPE_YCBCR = &H4
        QCAP_INPUT_TYPE_DVI_A = &H5
        QCAP_INPUT_TYPE_RGB = &H5
        QCAP_INPUT_TYPE_VGA = &H5
        QCAP_INPUT_TYPE_SDI = &H6
        ''' <summary>
        ''' DISPLAY_PORT is 8 while AUTO is 7. Declaration order has no effect here because every
        ''' value is explicit.
        ''' </summary>
        QCAP_INPUT_TYPE_DISPLAY_PORT = &H8
        QCAP_INPUT_TYPE_AUTO = &H7

    End Enum

    ''' <summary>
    ''' Each value equals its suffix, 0 through 6.
    ''' </summary>
    Public Enum RecordComplexityEnum As UInt32

        QCAP_RECORD_COMPLEXITY_0 = &H0
        QCAP_RECORD_COMPLEXITY_1 = &H1
        QCAP_RECORD_COMPLEXITY_2 = &H2
        QCAP_RECORD_COMPLEXITY_3 = &H3
        QCAP_RECORD_COMPLEXITY_4 = &H4
        QCAP_RECORD_COMPLEXITY_5 = &H5
        QCAP_RECORD_COMPLEXITY_6 = &H6

    End Enum

    Public Enum RecordEntropyEnum As UInt32

        QCAP_RECORD_ENTROPY_CAVLC = &H0
        QCAP_RECORD_ENTROPY_CABAC = &H1

    End Enum

    ''' <summary>
    ''' Bit flags like BroadCastFlagEnum: FULL is 7, which is FILE Or ENCODE Or DISPLAY. Every
    ''' member from DECODE (8) up to &amp;H100 is a single bit of its own, so FULL Or
    ''' AUDIO_USE_IDEAL_TIMESTAMP gives &amp;H87. Without a Flags attribute, ToString shows such
    ''' combinations as a number.
    ''' </summary>
    Public Enum RecordFlagEnum As UInt32

        QCAP_RECORD_FLAG_FULL = &H7
        QCAP_RECORD_FLAG_FILE = &H1
        QCAP_RECORD_FLAG_ENCODE = &H2
        QCAP_RECORD_FLAG_DISPLAY = &H4
        QCAP_RECORD_FLAG_DECODE = &H8
        QCAP_RECORD_FLAG_VIDEO_ONLY = &H10
        QCAP_RECORD_FLAG_AUDIO_ONLY = &H20
        QCAP_RECORD_FLAG_VIDEO_USE_IDEAL_TIMESTAMP = &H40
        QCAP_RECORD_FLAG_AUDIO_USE_IDEAL_TIMESTAMP = &H80
        QCAP_RECORD_FLAG_INGNORE_FORMAT_CHANGED = &H100

    End Enum

    ''' <summary>
    ''' Each value is the digits of the level name read as a decimal number: LEVEL_1 is &amp;HA =
    ''' 10, LEVEL_41 is &amp;H29 = 41 and LEVEL_52 is &amp;H34 = 52. LEVEL_1B breaks the pattern at
    ''' 9, just below LEVEL_1, so sorting by value gives 1B, 1, 11, 12 and so on.
    ''' </summary>
    Public Enum RecordLevelEnum As UInt32

        QCAP_RECORD_LEVEL_1 = &HA
        QCAP_RECORD_LEVEL_1B = &H9
        QCAP_RECORD_LEVEL_11 = &HB
        QCAP_RECORD_LEVEL_12 = &HC
        QCAP_RECORD_LEVEL_13 = &HD
        QCAP_RECORD_LEVEL_2 = &H14
        QCAP_RECORD_LEVEL_21 = &H15
        QCAP_RECORD_LEVEL_22 = &H16
        QCAP_RECORD_LEVEL_3 = &H1E
        QCAP_RECORD_LEVEL_31 = &H1F
        QCAP_RECORD_LEVEL_32 = &H20
        QCAP_RECORD_LEVEL_4 = &H28
        QCAP_RECORD_LEVEL_41 = &H29
        QCAP_RECORD_LEVEL_42 = &H2A
        QCAP_RECORD_LEVEL_50 = &H32
        QCAP_RECORD_LEVEL_51 = &H33
        QCAP_RECORD_LEVEL_52 = &H34

    End Enum

    ''' <summary>
    ''' Plain indices 0 to 3; only one mode applies at a time.
    ''' </summary>
    Public Enum RecordModeEnum As UInt32

        QCAP_RECORD_MODE_VBR = &H0
        QCAP_RECORD_MODE_CBR = &H1
        QCAP_RECORD_MODE_ABR = &H2
        QCAP_RECORD_MODE_CQP = &H3

    End Enum

    ''' <summary>
    ''' The CONSTRAINED members come after HIGH as 3 and 4, so the numbers do not group each profile
    ''' next to its constrained form.
    ''' </summary>
    Public Enum RecordProfileEnum As UInt32

        QCAP_RECORD_PROFILE_BASELINE = &H0
        QCAP_RECORD_PROFILE_MAIN = &H1
        QCAP_RECORD_PROFILE_HIGH = &H2
        QCAP_RECORD_PROFILE_CONSTRAINED_BASELINE = &H3
        QCAP_RECORD_PROFILE_CONSTRAINED_HIGH = &H4

    End Enum

    ''' <summary>
    ''' Zero is the only success code, and the error codes run without gaps from 1 to &amp;HB. A
    ''' test for &lt;&gt; QCAP_RS_SUCCESSFUL catches every listed error, while a value above &amp;HB
    ''' matches no named member.
    ''' </summary>
    Public Enum ResultOfFunction As UInt32

        QCAP_RS_SUCCESSFUL = &H0
        QCAP_RS_ERROR_GENERAL = &H1
        QCAP_RS_ERROR_OUT_OF_MEMORY = &H2
        QCAP_RS_ERROR_OUT_OF_RESOURCE = &H3
        QCAP_RS_ERROR_INVALID_DEVICE = &H4
        QCAP_RS_ERROR_INVALID_PARAMETER = &H5
        QCAP_RS_ERROR_NON_SUPPORT = &H6
        QCAP_RS_ERROR_TIMEOUT = &H7
        QCAP_RS_ERROR_INVALID_ANIMATION_SCRIPT = &H8
        QCAP_RS_ERROR_NO_SIGNAL_DETECTED = &H9
        QCAP_RS_ERROR_NEED_MORE_DATA = &HA
        QCAP_RS_ERROR_CONNECT_FAIL = &HB

    End Enum

    ''' <summary>
    ''' OK is 0 and FAIL is 1. Each SKIP_RECORD_NUM value has bit 2 plus one bit between &amp;H10000
    ''' and &amp;H80000 for its number, and each RESET_RECORD_NUM value has &amp;H10 plus one bit
    ''' between &amp;H1000000 and &amp;H8000000. Or-ing two of them, e.g. SKIP_RECORD_NUM_00 Or
    ''' SKIP_RECORD_NUM_01 = &amp;H30002, keeps both numbered bits and the shared bit once.
    ''' SKIP_DISPLAY (4) and SKIP_CLONE_DISPLAY (8) are single bits that combine the same way.
    ''' </summary>
    Public Enum ReturnOfCallbackEnum As UInt32

        QCAP_RT_OK = &H0
        QCAP_RT_FAIL = &H1
        QCAP_RT_SKIP_RECORD_NUM_00 = &H10002
        QCAP_RT_SKIP_RECORD_NUM_01 = &H20002
        QCAP_RT_SKIP_RECORD_NUM_02 = &H40002
        QCAP_RT_SKIP_RECORD_NUM_03 = &H80002
        QCAP_RT_SKIP_DISPLAY = &H4
        QCAP_RT_SKIP_CLONE_DISPLAY = &H8
        QCAP_RT_RESET_RECORD_NUM_00 = &H1000010
        QCAP_RT_RESET_RECORD_NUM_01 = &H2000010
        QCAP_RT_RESET_RECORD_NUM_02 = &H4000010
        QCAP_RT_RESET_RECORD_NUM_03 = &H8000010

    End Enum

    ''' <summary>
    ''' Plain indices 0 to 2.
    ''' </summary>
    Public Enum SequenceStyleEnum As UInt32

        QCAP_SEQUENCE_STYLE_FOREMOST = &H0
        QCAP_SEQUENCE_STYLE_BEFORE_ENCODE = &H1
        QCAP_SEQUENCE_STYLE_AFTERMOST = &H2

    End Enum

    ''' <summary>
    ''' Plain indices 0 to 3, one method at a time.
    ''' </summary>
    Public Enum SoftwareDeinterlaceTypeEnum As UInt32

        QCAP_SOFTWARE_DEINTERLACE_TYPE_BLENDING = &H0
        QCAP_SOFTWARE_DEINTERLACE_TYPE_MOTIONAD_APTIVE = &H1
        QCAP_SOFTWARE_DEINTERLACE_TYPE_FILTER_TRIANGLE = &H2
        QCAP_SOFTWARE_DEINTERLACE_TYPE_MEDICAL_RGB_REPACK = &H3

    End Enum

    ''' <summary>
    ''' The three buffer layouts use the same numbers as the first three StereoDisplayModeEnum
    ''' members, which adds LEFT_ONLY at 3 and RIGHT_ONLY at 4.
    ''' </summary>
    Public Enum StereoBufferTypeEnum As UInt32

        QCAP_3D_STEREO_BUFFER_SIDE_BY_SIDE = &H0
        QCAP_3D_STEREO_BUFFER_TOP_BOTTOM = &H1
        QCAP_3D_STEREO_BUFFER_LINE_BY_LINE = &H2

    End Enum

    Public Enum StereoDisplayModeEnum As UInt32

        QCAP_3D_STEREO_DISPLAY_MODE_SIDE_BY_SIDE = &H0
        QCAP_3D_STEREO_DISPLAY_MODE_TOP_BOTTOM = &H1
        QCAP_3D_STEREO_DISPLAY_MODE_LINE_BY_LINE = &H2
        QCAP_3D_STEREO_DISPLAY_MODE_LEFT_ONLY = &H3
        QCAP_3D_STEREO_DISPLAY_MODE_RIGHT_ONLY = &H4

    End Enum

    ''' <summary>
    ''' H264 is 0, so a field of this type that is never assigned holds H264, not MPEG2, even though
    ''' MPEG2 is declared first.
    ''' </summary>
    Public Enum VideoEncoderFormatEnum As UInt32

        QCAP_ENCODER_FORMAT_MPEG2 = &H1
        QCAP_ENCODER_FORMAT_H264 = &H0
        QCAP_ENCODER_FORMAT_H264_3D = &H2
        QCAP_ENCODER_FORMAT_H264_VC = &H3
        QCAP_ENCODER_FORMAT_RAW = &H4

    End Enum

    ''' <summary>
    ''' Each member is a distinct single bit, and no member has the value 0, so the default value of
    ''' an unset field matches no name here.
    ''' </summary>
    Public Enum VideoStandardTypeEnum As UInt32

        QCAP_STANDARD_TYPE_NTSC_M = &H1
        QCAP_STANDARD_TYPE_NTSC_M_J = &H2
        QCAP_STANDARD_TYPE_NTSC_433 = &H4
        QCAP_STANDARD_TYPE_PAL_M = &H200
        QCAP_STANDARD_TYPE_PAL_60 = &H800
        QCAP_STANDARD_TYPE_PAL_B = &H10
        QCAP_STANDARD_TYPE_PAL_D = &H20
        QCAP_STANDARD_TYPE_PAL_G = &H40
        QCAP_STANDARD_TYPE_PAL_H = &H80
        QCAP_STANDARD_TYPE_PAL_I = &H100
        QCAP_STANDARD_TYPE_PAL_N = &H400
        QCAP_STANDARD_TYPE_PAL_N_COMBO = &H100000
        ''' <summary>
        ''' AUTO needs the UI suffix. A plain &amp;H80000000 literal is an Integer equal to
        ''' -2147483648 and cannot be a UInt32 member, while &amp;H80000000UI is 2147483648, the top
        ''' bit.
        ''' </summary>
        QCAP_STANDARD_TYPE_AUTO = &H80000000UI

    End Enum

#Region "Callback - Broadcast"

    ''' <summary>
    ''' Client callbacks take the client handle first. The matching server callbacks insert
    ''' iSessionNum after the server handle, so one server handler can tell its sessions apart.
    ''' Buffer addresses arrive as UInt32 with their length beside them; to copy the data, turn the
    ''' address into a pointer first, e.g. New IntPtr(CLng(pStreamBuffer)).
    ''' </summary>
    Public Delegate Function PF_AUDIO_BROADCAST_CLIENT_CALLBACK(ByVal pClient As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_BROADCAST_SERVER_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_DECODER_BROADCAST_CLIENT_CALLBACK(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_DECODER_BROADCAST_SERVER_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Delivers the video and audio format values together in one call, with the frame rate as a
    ''' Double and every other value as UInt32.
    ''' </summary>
    Public Delegate Function PF_BROADCAST_CLIENT_CONNECTED_CALLBACK(ByVal pClient As UInt32, ByVal nVideoWidth As UInt32, ByVal nVideoHeight As UInt32, ByVal bVideoIsInterleaved As UInt32, ByVal dVideoFrameRate As Double, ByVal nAudioChannels As UInt32, ByVal nAudioBitsPerSample As UInt32, ByVal nAudioSampleFrequency As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_BROADCAST_CLIENT_RECORD_DONE_CALLBACK(ByVal pClient As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_BROADCAST_CLIENT_SNAPSHOT_DONE_CALLBACK(ByVal pClient As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_BROADCAST_CLIENT_SNAPSHOT_STREAM_CALLBACK(ByVal pClient As UInt32, ByVal pszFilePathName As String, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' pszValue is ByRef, so the handler supplies the value by assigning to it. In the SET variant
    ''' below, the value only comes in.
    ''' </summary>
    Public Delegate Function PF_BROADCAST_SERVER_GET_CUSTOM_PROPERTY_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal pszProperty As String, ByRef pszValue As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_BROADCAST_SERVER_SET_CUSTOM_PROPERTY_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal pszProperty As String, ByVal pszValue As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_BROADCAST_SERVER_SNAPSHOT_DONE_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_BROADCAST_SERVER_SNAPSHOT_STREAM_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal pszFilePathName As String, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Video stream callbacks add bIsKeyFrame just before pUserData; the audio forms above lack it
    ''' and otherwise match parameter for parameter.
    ''' </summary>
    Public Delegate Function PF_VIDEO_BROADCAST_CLIENT_CALLBACK(ByVal pClient As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal bIsKeyFrame As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_BROADCAST_SERVER_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal bIsKeyFrame As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' The 3D decoder form adds iChNum after the device handle; otherwise it matches
    ''' PF_VIDEO_DECODER_BROADCAST_CLIENT_CALLBACK.
    ''' </summary>
    Public Delegate Function PF_VIDEO_DECODER_3D_BROADCAST_CLIENT_CALLBACK(ByVal pDevice As UInt32, ByVal iChNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_DECODER_BROADCAST_CLIENT_CALLBACK(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_DECODER_BROADCAST_SERVER_CALLBACK(ByVal pServer As UInt32, ByVal iSessionNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

#Region "Callback - Device common"

    ''' <summary>
    ''' Decoder and preview callbacks name their data pFrameBuffer. Record and encoder callbacks
    ''' name it pStreamBuffer and add iRecNum after the device handle, so one handler can serve
    ''' several recordings.
    ''' </summary>
    Public Delegate Function PF_AUDIO_DECODER_FILE_CALLBACK(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_PREVIEW_CALLBACK(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_RECORD_CALLBACK(ByVal pDevice As UInt32, ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' The two input values come after the device handle. The seven format values that follow are
    ''' in the same order as in PF_BROADCAST_CLIENT_CONNECTED_CALLBACK, so one helper can unpack
    ''' both.
    ''' </summary>
    Public Delegate Function PF_FORMAT_CHANGED_CALLBACK(ByVal pDevice As UInt32, ByVal nVideoInput As UInt32, ByVal nAudioInput As UInt32, ByVal nVideoWidth As UInt32, ByVal nVideoHeight As UInt32, ByVal bVideoIsInterleaved As UInt32, ByVal dVideoFrameRate As Double, ByVal nAudioChannels As UInt32, ByVal nAudioBitsPerSample As UInt32, ByVal nAudioSampleFrequency As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_RECORD_DONE_CALLBACK(ByVal pDevice As UInt32, ByVal iRecNum As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Has the same signature as PF_NO_SIGNAL_DETECTED_CALLBACK, so one method can be bound to both
    ''' delegate types through AddressOf.
    ''' </summary>
    Public Delegate Function PF_SIGNAL_REMOVED_CALLBACK(ByVal pDevice As UInt32, ByVal nVideoInput As UInt32, ByVal nAudioInput As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_SNAPSHOT_DONE_CALLBACK(ByVal pDevice As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_DECODER_3D_FILE_CALLBACK(ByVal pDevice As UInt32, ByVal iChNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_DECODER_FILE_CALLBACK(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Same parameter list as PF_VIDEO_RECORD_CALLBACK below, so one handler method fits both.
    ''' </summary>
    Public Delegate Function PF_VIDEO_HARDWARE_ENCODER_CALLBACK(ByVal pDevice As UInt32, ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal bIsKeyFrame As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' When an instance of any of these delegates is handed to unmanaged code, keep a reference to
    ''' it for as long as that code may call it. Otherwise the garbage collector can reclaim the
    ''' delegate.
    ''' </summary>
    Public Delegate Function PF_VIDEO_PREVIEW_CALLBACK(ByVal pDevice As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_RECORD_CALLBACK(ByVal pDevice As UInt32, ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal bIsKeyFrame As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

#Region "Callback - Communication Server"

    ''' <summary>
    ''' nEncoderFormat arrives as plain UInt32 rather than as one of the enums above, so comparing
    ''' it with enum members needs an explicit conversion. iProNum comes right after the server
    ''' handle.
    ''' </summary>
    Public Delegate Function PF_COMMUNICATION_SERVER_PROFILE_AUDIO_SETUP_CALLBACK(ByVal pServer As UInt32, ByVal iProNum As UInt32, ByVal nEncoderFormat As UInt32, ByVal nChannels As UInt32, ByVal nBitsPerSample As UInt32, ByVal nSampleFrequency As UInt32, ByVal nBitRate As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Like the audio form, this carries nEncoderFormat and nRecordMode as plain UInt32, followed
    ''' by the size, rate, quality, bit rate and GOP values in that order.
    ''' </summary>
    Public Delegate Function PF_COMMUNICATION_SERVER_PROFILE_VIDEO_SETUP_CALLBACK(ByVal pServer As UInt32, ByVal iProNum As UInt32, ByVal nEncoderFormat As UInt32, ByVal nWidth As UInt32, ByVal nHeight As UInt32, ByVal nFrameRate As UInt32, ByVal nRecordMode As UInt32, ByVal nQuality As UInt32, ByVal nBitRate As UInt32, ByVal nGOP As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

#Region "Callback - Share resource"

    ''' <summary>
    ''' The share callbacks take no device handle, so the recording is identified only by iRecNum.
    ''' The MX variants add iTrackNum right after it.
    ''' </summary>
    Public Delegate Function PF_AUDIO_DECODER_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_DECODER_MX_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal iTrackNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_AUDIO_MX_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal iTrackNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Unlike PF_MEDIA_SHARE_RECORD_CALLBACK below, this form keeps the device handle ahead of
    ''' iRecNum.
    ''' </summary>
    Public Delegate Function PF_MEDIA_RECORD_CALLBACK(ByVal pDevice As UInt32, ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_MEDIA_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Completion callbacks pass the finished file path as a String together with iRecNum, with no
    ''' buffer.
    ''' </summary>
    Public Delegate Function PF_SHARE_RECORD_DONE_CALLBACK(ByVal iRecNum As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_SHARE_RECORD_SNAPSHOT_DONE_CALLBACK(ByVal iRecNum As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' The stream form of a snapshot adds the buffer address and length after the path, matching
    ''' the other SNAPSHOT_STREAM callbacks apart from the leading identifier.
    ''' </summary>
    Public Delegate Function PF_SHARE_RECORD_SNAPSHOT_STREAM_CALLBACK(ByVal iRecNum As UInt32, ByVal pszFilePathName As String, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_DECODER_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pFrameBuffer As UInt32, ByVal nFrameBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIDEO_SHARE_RECORD_CALLBACK(ByVal iRecNum As UInt32, ByVal dSampleTime As Double, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal bIsKeyFrame As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

#Region "Callback - Virtual Device"

    ''' <summary>
    ''' Same shape as the device and file snapshot callbacks, with the camera handle as the first
    ''' parameter.
    ''' </summary>
    Public Delegate Function PF_VIRTUAL_CAMERA_SNAPSHOT_DONE_CALLBACK(ByVal pCamera As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_VIRTUAL_CAMERA_SNAPSHOT_STREAM_CALLBACK(ByVal pCamera As UInt32, ByVal pszFilePathName As String, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

#Region "Callback - File common"

    ''' <summary>
    ''' The file handle takes the first slot; the remaining parameters match the device snapshot
    ''' callbacks exactly.
    ''' </summary>
    Public Delegate Function PF_FILE_SNAPSHOT_DONE_CALLBACK(ByVal pFile As UInt32, ByVal pszFilePathName As String, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    Public Delegate Function PF_FILE_SNAPSHOT_STREAM_CALLBACK(ByVal pFile As UInt32, ByVal pszFilePathName As String, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

#Region "Callback - Device video"

    ''' <summary>
    ''' Reports the video and audio input values at the moment no signal is found, with no format
    ''' data, since there is none to report.
    ''' </summary>
    Public Delegate Function PF_NO_SIGNAL_DETECTED_CALLBACK(ByVal pDevice As UInt32, ByVal nVideoInput As UInt32, ByVal nAudioInput As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

    ''' <summary>
    ''' Same signature as PF_FILE_SNAPSHOT_STREAM_CALLBACK and
    ''' PF_VIRTUAL_CAMERA_SNAPSHOT_STREAM_CALLBACK, so one method can serve all three when the first
    ''' handle is treated only as a number.
    ''' </summary>
    Public Delegate Function PF_SNAPSHOT_STREAM_CALLBACK(ByVal pDevice As UInt32, ByVal pszFilePathName As String, ByVal pStreamBuffer As UInt32, ByVal nStreamBufferLen As UInt32, ByVal pUserData As UInt32) As ReturnOfCallbackEnum

#End Region

End Class

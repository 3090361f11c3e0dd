''' <summary>
''' Values are single bits (THREE is 4, FOUR is 8), and IMMEDIATE sets only the top bit.
''' </summary>
Public Enum PresentIntervalEnum As UInt32
    CVRSDK_PRESENT_INTERVAL_DEFAULT = &H0
    CVRSDK_PRESENT_INTERVAL_ONE = &H1
    CVRSDK_PRESENT_INTERVAL_TWO = &H2
    CVRSDK_PRESENT_INTERVAL_THREE = &H4
    CVRSDK_PRESENT_INTERVAL_FOUR = &H8
    CVRSDK_PRESENT_INTERVAL_IMMEDIATE = &H80000000UI

End Enum

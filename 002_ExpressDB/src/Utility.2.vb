Imports CommonResources
Imports System.IO.Ports

Partial Public Class Utility

    ''' <summary>
    ''' Command codes for function 22 packets. The values must match the display board firmware.
    ''' </summary>
    Public Enum Function22CommandCode

        CMD_RESET_DISPLAY = 1
        CMD_REFLASH = 2
        CMD_REPORT_VERSION = 3
        CMD_DISPLAY_REQUEST = 4

    End Enum

    ''' <summary>
    ''' Members take implicit values from 0 in declaration order, so inserting or reordering a
    ''' member shifts every value after it.
    ''' </summary>
    Public Enum FunctionCode
        CFC_DISTRIBUTOR_CODE    'mandatory - do not change!
        CFC_CURRENT_PALETTE     'color palette - do not change!
        CFC_CHARACTER_COLOR     'color palette - do not change!
        CFC_DATA_TO_DISPLAY      'mandatory - do not change!
        CFC_RENDER               'mandatory - do not change!
        CFC_SCREEN_CAPTURE_FLAGS   'for debugging purposes   
        CFC_INVALID
    End Enum

End Class

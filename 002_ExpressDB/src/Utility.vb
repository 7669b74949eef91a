Imports CommonResources
Imports System.IO.Ports

Partial Public Class Utility


    ''' <summary>
    ''' Command codes sent as the first byte of a function 47 packet. LoadDisplayBoard uses
    ''' CMD_GET_BUFFER_SIZE, CMD_REFLASH_FAST and CMD_COMM_CHK; the values must match the
    ''' display board firmware.
    ''' </summary>
    Public Enum RemoteCallCommandCode
        CMD_GET_CAPTURED_SCREEN_INFO = 1
        CMD_OPEN_CAPTURED_SCREEN = 2
        CMD_GET_NEXT_PIXEL_ROW = 3
        CMD_REFLASH_FAST = 4
        CMD_GET_BUFFER_SIZE = 5
        CMD_COMM_CHK = 6
        CMD_GET_VERSION = 7
        CMD_GET_MODEL = 8
        CMD_SET_DEMO_COLORS = 9
    End Enum

    ''' <summary>
    ''' Codes the display board returns in the first reply byte. EraseDisplayFlash keeps
    ''' repeating its request while it gets RT_PARTIAL, and a display code commit counts as
    ''' successful on RT_ENTER_BOOTLOADER.
    ''' </summary>
    Public Enum RemoteCallReturnCode
        'remote call return codes
        RT_SUCCESS = 0
        RT_UNKNOWN_FUNCTION = 1
        RT_LAST_ROW = 2
        RT_UNKNOWN_SCREEN = 3    'there is no screen open, or no screen with such number
        RT_CALL_SEQUENCE_ERROR = 4    'operation not allowed at this step of the sequence
        RT_TOO_MUCH_DATA = 5
        RT_INTERNAL_ERROR = 6
        RT_PARTIAL = 7
        RT_NO_CMD = 8
        RT_PARAM_ERROR = 9
        RT_UNKNOWN_SUBFUNCTION = 10
        RT_DATA_CORRUPT = 11
        'internal bootloader flow
        RT_ENTER_BOOTLOADER = 38
    End Enum

End Class

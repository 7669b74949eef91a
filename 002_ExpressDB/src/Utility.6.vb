Imports System.IO.Ports
Imports CommonResources
Partial Public Class Utility
    'parameters definitions for PIC reflash
    Private Const PIC_APP_START_ADDR As UInteger = 0
    ''' <summary>
    ''' The config words end at 0x1000E + 4 - 1 = 0x10011, so this range takes in the ID and
    ''' config records.
    ''' </summary>
    Private Const PIC_APP_END_ADDR As UInteger = &H10011    '65553 - include ID and Config word.
    Private Const PIC_PGRM_START As UInteger = 0 ' PIC erase starts from address 0
    Private Const PIC_PGRM_LEN As UInteger = &H8000
    Private Const PIC_ID_START As UInteger = &H10000
    Private Const PIC_ID_LEN As UInteger = 8
    Private Const PIC_CONFIG_START As UInteger = &H1000E
    Private Const PIC_CONFIG_LEN As UInteger = 4
    Private Const LAST_DSP_VERSION_MAJOR_NO_PIC_FN As Integer = 103
    Private Const LAST_DSP_VERSION_MINOR_NO_PIC_FN As Integer = 5

    'magic numbers exchanged with the device by the PIC functions

    Private Const FUN57_MAGIC As UInt32 = &H708931
    ''' <summary>
    ''' Each magic is sent by sendAndReceiveMagic, and the device must answer with its 24-bit
    ''' complement. The values must match the device firmware.
    ''' </summary>
    Private Const FUN58_MAGIC As UInt32 = &HC8CC6E
    Private Const FUN59_MAGIC As UInt32 = &H4AE91E
    Private Const FUN60_MAGIC As UInt32 = &HAA2171

    'Function P_ADDR of execute code expects this address before execute code instruction sends it down in little endian (last to first)
    Private Const P_ADDR As UInt32 = &H30000        ' 196608 

    ' PIC program activities
    Public Shared PICImagePath As String = Nothing
    ''' <summary>
    ''' Selects, in ReflashDSP, the whole-image 32 KiB chunk path instead of the page-by-page
    ''' path.
    ''' </summary>
    Public Shared UseFastDSPFunctions As Boolean = True
End Class

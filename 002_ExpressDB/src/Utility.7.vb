' Defines the display board packet and reply types. MSPBufferType holds the command byte, the
' count of content bytes and the content that DSPfun_WritePacket sends.
Imports CommonResources
Imports System.IO.Ports
Partial Public Class Utility

    Public Class MSPBufferType
        Public command As Byte ' command code
        Public length As Byte
        Public content(MSP_BUFF_SIZE) As Byte
    End Class

    Public Class F47_GetCapturedScreenInfoReturn
        Public ReturnCode As Byte
        Public NumberOfCapturedScreens As Byte
        Public XResolution As Byte
        Public YResolution As Byte
    End Class

    Public Class F47_CapturedScreenRowReturn
        Public ReturnCode As Byte
        Public RowCount As Byte
        Public Pixels(MAX_OLED_BUFF_SIZE) As UInt16
    End Class

End Class

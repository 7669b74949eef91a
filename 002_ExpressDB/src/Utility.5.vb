' Holds the target firmware versions, device-matching strings, transfer sizes, baud-rate table,
' I2C addresses and the reflash-type flags used throughout Utility.
Imports CommonResources
Partial Public Class Utility

    ''' <summary>
    ''' AskForConfimation compares these against device reports. A DSP report of 10606 splits into
    ''' 106 and 6 through \ 100 and Mod 100.
    ''' </summary>
    Public Const NEW_DSP_VERSION_MAJOR = 106
    Public Const NEW_DSP_VERSION_MINOR = 6
    Public Const NEW_MSP_FW_VERSION_MAJOR = 3
    Public Const NEW_MSP_FW_VERSION_MINOR = 30
    Public Const NEW_MSP_FW_VERSION_POINT = 3

    ''' <summary>
    ''' The constructor Or's in the DSP firmware, display font and display firmware flags; the PIC
    ''' flag is not set there.
    ''' </summary>
    Public Shared ReflashType As ReflashTypes
    '    This is the lowest display hardware version we support.
    Public Const MIN_SUPPORTED_MSP_HW_VERSION = 16
    Public Const PRODUCT_NAME = "ERO•SCAN™"
    Public Const PRODUCT_NAME_GENERIC = "ER-36™"
    Public Const FTDI_DEVICE_DESCRIPTION1 = "EROSCAN"
    Public Const FTDI_DEVICE_DESCRIPTION2 = "GSI OAE"
    Public Const FTDI_DEVICE_DESCRIPTION3 = "Welch Allyn OAE Screener"
    Public Const FTDI_DEVICE_DESCRIPTION4 = "OtoRead"
    Public Const FTDI_DEVICE_SERIAL_PREFIX = "erX"
    Public Const MSP_CODE_FILE_NAME = "OLED_dl_code.bin"
    Public Const LOG_FILE_NAME = "DSP_MSP_Reflash_Log.txt"
    Public Const SERIAL_LOG_FILE_NAME = "Serial_Tool_Log.txt"
    Public Const RESET_LOG_FILE_NAME = "Reset_Tool_Log.txt"
    Public Const MSP_BUFF_SIZE = 80
    Public Const MAX_OLED_BUFF_SIZE = 32768
    Public Const DSP_SECTOR_SIZE = 65536
    ''' <summary>
    ''' Declared as Double, so products with it are computed in floating point. 256 pages of 256
    ''' bytes make one 65536-byte sector.
    ''' </summary>
    Public Const DSP_PAGES_PER_SECTOR As Double = 256
    Public Const DSP_PAGE_SIZE = 256
    Public Const DSP_PAGE_BUFFER_SIZE = 258
    Public Const DSP_SECTOR_COUNT = 16
    Public Const DSP_BUFFER_SIZE = 32768
    Public Shared FontAndModelFileName As String = ""
    ' the earliest firmware version that is able to report the brand
    Public Const MIN_VERSION_WITH_BRAND_SUPPORT As Integer = 10200
    ''' <summary>
    ''' CheckBranding compares this against the value from GetBrandID when the firmware reports
    ''' 10200 or later.
    ''' </summary>
    Public Const BRAND_ID As ULong = 4111023036


    'baud rate data
    Public Const BAUD_RATE_1 As UInt32 = 19200
    ''' <summary>
    ''' fun51 sends the index byte and switches the port to the matching rate only after the device
    ''' replies 0.
    ''' </summary>
    Public Const BAUD_RATE_1_INDEX As Byte = 1
    Public Const BAUD_RATE_2 As UInt32 = 57600
    Public Const BAUD_RATE_2_INDEX As Byte = 2
    Public Const BAUD_RATE_3 As UInt32 = 115200
    Public Const BAUD_RATE_3_INDEX As Byte = 3
    Public Const BAUD_RATE_4 As UInt32 = 230400
    Public Const BAUD_RATE_4_INDEX As Byte = 4
    Public Const BAUD_RATE_5 As UInt32 = 460800
    Public Const BAUD_RATE_5_INDEX As Byte = 5
    Public Const BAUD_RATE_6 As UInt32 = 921600
    Public Const BAUD_RATE_6_INDEX As Byte = 6

    'Baud Rate data
    Public Const POLL_BAUD_RATE As UInt32 = BAUD_RATE_3
    Public Const POLL_BAUD_RATE_INDEX As Byte = BAUD_RATE_3_INDEX
    Public Const FAST_BAUD_RATE As UInt32 = BAUD_RATE_6
    Public Const FAST_BAUD_RATE_INDEX As Byte = BAUD_RATE_6_INDEX

    'I2C Addresses
    Public Const I2C_ADDR_EEPROM As Byte = &HA0
    Public Const I2C_ADDR_BATT_MON As Byte = &HAA
    Public Const I2C_ADDR_PIC_RTC As Byte = &HD0
    Public Const I2C_ADDR_PIC_MAN As Byte = &H90
    ''' <summary>
    ''' i2c_gen_read_write_exists sends this address to test whether function 54 is supported.
    ''' </summary>
    Public Const I2C_ADDR_INVALID As Byte = &HFC

    ''' <summary>
    ''' The values are combined with Or and tested with And.
    ''' </summary>
    <Flags>
    Public Enum ReflashTypes
        ReflashDSPFirmware = 1
        ReflashDisplayFont = 2
        ReflashDisplayFirmware = 4
        ReflashPICFirmware = 8
    End Enum


End Class

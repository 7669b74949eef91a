' Stand-in for FTD2XX_NET.FTDI, the .NET wrapper of the FTDI USB driver (D2XX).
' It is the driver's view of the simulated instruments attached (stubs/Instrument): each running
' one registers itself in /tmp/ftdi-sim/<port>.txt with lines port=, description=, serial= and
' pid=. A file whose process has ended, or whose port is gone, is no device. With no simulated
' instrument running the device count is 0, the list is empty, and opening a device finds none.
' The serial line itself is the port that GetCOMPort names; Read reads nothing here.
Imports System.Collections.Generic
Imports System.IO

Namespace FTD2XX_NET

    Public Class FTDI

        Public Enum FT_STATUS
            FT_OK = 0
            FT_INVALID_HANDLE = 1
            FT_DEVICE_NOT_FOUND = 2
        End Enum

        Public Class FT_DEVICE_INFO_NODE
            Public Description As String
            Public SerialNumber As String
            Public LocId As UInteger
        End Class

        Public Const REGISTRY_FOLDER As String = "/tmp/ftdi-sim"

        Private opened As Dictionary(Of String, String)

        ''' <summary>The attached devices, by file name; LocId is the position in this list plus 1.</summary>
        Private Shared Function Devices() As List(Of Dictionary(Of String, String))
            Dim list As New List(Of Dictionary(Of String, String))
            If Not Directory.Exists(REGISTRY_FOLDER) Then Return list
            Dim files As String() = Directory.GetFiles(REGISTRY_FOLDER, "*.txt")
            Array.Sort(files, StringComparer.Ordinal)
            For Each f As String In files
                Dim device As New Dictionary(Of String, String)
                Try
                    For Each line As String In File.ReadAllLines(f)
                        Dim eq As Integer = line.IndexOf("="c)
                        If eq > 0 Then device(line.Substring(0, eq)) = line.Substring(eq + 1)
                    Next
                Catch ex As IOException
                    Continue For
                End Try
                If device.ContainsKey("pid") AndAlso device.ContainsKey("port") AndAlso
                   Directory.Exists("/proc/" & device("pid")) AndAlso File.Exists(device("port")) Then list.Add(device)
            Next
            Return list
        End Function

        Public Function GetLibraryVersion(ByRef LibraryVersion As UInteger) As FT_STATUS
            LibraryVersion = &H30200UI
            Return FT_STATUS.FT_OK
        End Function

        Public Function GetDriverVersion(ByRef DriverVersion As UInteger) As FT_STATUS
            If opened Is Nothing Then Return FT_STATUS.FT_INVALID_HANDLE
            DriverVersion = &H20000UI
            Return FT_STATUS.FT_OK
        End Function

        Public Function GetNumberOfDevices(ByRef devcount As UInteger) As FT_STATUS
            devcount = CUInt(Devices().Count)
            Return FT_STATUS.FT_OK
        End Function

        ''' <summary>Fills the caller's array with the attached devices, as many as it holds.</summary>
        Public Function GetDeviceList(devicelist As FT_DEVICE_INFO_NODE()) As FT_STATUS
            Dim list As List(Of Dictionary(Of String, String)) = Devices()
            For i As Integer = 0 To Math.Min(list.Count, devicelist.Length) - 1
                Dim node As New FT_DEVICE_INFO_NODE()
                list(i).TryGetValue("description", node.Description)
                list(i).TryGetValue("serial", node.SerialNumber)
                node.LocId = CUInt(i + 1)
                devicelist(i) = node
            Next
            Return FT_STATUS.FT_OK
        End Function

        Public Function OpenByLocation(location As UInteger) As FT_STATUS
            Dim list As List(Of Dictionary(Of String, String)) = Devices()
            If location < 1 OrElse location > list.Count Then Return FT_STATUS.FT_DEVICE_NOT_FOUND
            opened = list(CInt(location) - 1)
            Return FT_STATUS.FT_OK
        End Function

        Public Function SetTimeouts(ReadTimeout As UInteger, WriteTimeout As UInteger) As FT_STATUS
            Return If(opened IsNot Nothing, FT_STATUS.FT_OK, FT_STATUS.FT_INVALID_HANDLE)
        End Function

        Public Function SetBaudRate(BaudRate As UInteger) As FT_STATUS
            Return If(opened IsNot Nothing, FT_STATUS.FT_OK, FT_STATUS.FT_INVALID_HANDLE)
        End Function

        ''' <summary>The serial port of the opened device, as SerialPort.GetPortNames lists it.</summary>
        Public Function GetCOMPort(ByRef ComPortName As String) As FT_STATUS
            If opened Is Nothing Then
                ComPortName = ""
                Return FT_STATUS.FT_INVALID_HANDLE
            End If
            ComPortName = opened("port")
            Return FT_STATUS.FT_OK
        End Function

        Public Function Read(dataBuffer As Byte(), numBytesToRead As UInteger, ByRef numBytesRead As UInteger) As FT_STATUS
            numBytesRead = 0
            Return If(opened IsNot Nothing, FT_STATUS.FT_OK, FT_STATUS.FT_INVALID_HANDLE)
        End Function

        ''' <summary>Cycling the port closes the handle; the simulated port stays listed throughout.</summary>
        Public Function CyclePort() As FT_STATUS
            Return Close()
        End Function

        Public Function Close() As FT_STATUS
            If opened Is Nothing Then Return FT_STATUS.FT_INVALID_HANDLE
            opened = Nothing
            Return FT_STATUS.FT_OK
        End Function

    End Class

End Namespace

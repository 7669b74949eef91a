' Stand-in for the old 32feet.NET Bluetooth API (InTheHand.Net, InTheHand.Net.Sockets,
' InTheHand.Net.Bluetooth), the one with BluetoothClient.DiscoverDevices(count, authenticated,
' remembered, unknown, discoverableOnly). No Bluetooth radio is here, so discovery finds nothing.
Namespace InTheHand.Net

    Public Class BluetoothAddress
    End Class

End Namespace

Namespace InTheHand.Net.Sockets

    Public Class BluetoothDeviceInfo
        Public Property DeviceName As String
        Public Property DeviceAddress As InTheHand.Net.BluetoothAddress
        Public Property Authenticated As Boolean
        Public Property Remembered As Boolean
    End Class

    Public Class BluetoothClient
        Implements IDisposable

        Public Function DiscoverDevices(maxDevices As Integer, authenticated As Boolean, remembered As Boolean,
                                        unknown As Boolean, discoverableOnly As Boolean) As BluetoothDeviceInfo()
            Return New BluetoothDeviceInfo() {}
        End Function

        ''' <summary>Nothing to release: no radio socket is opened.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

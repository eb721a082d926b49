' Stand-in for the NorthernApex.FTDI library, which lists the FTDI devices on the USB bus. Here
' the bus is the text file that FTDI_DEVICES_FILE names: one device a line as "<vid>:<pid> <serial>",
' the ids in hex as lsusb shows them.
Namespace NorthernApex.FTDI

    Public Class FTDI
        Public Enum StatusCode
            OK = 0
            DeviceNotFound
            IOError
        End Enum

        Public Class DeviceInfo
            Public Property ID As UInteger
            Public Property SerialNumber As String
        End Class
    End Class

    Public Class FTDIUSBPort
        Public Shared Function GetDeviceList(ByRef devices As List(Of FTDI.DeviceInfo), ByRef status As FTDI.StatusCode) As Boolean
            devices = New List(Of FTDI.DeviceInfo)
            status = FTDI.StatusCode.OK
            Dim listFile = Environment.GetEnvironmentVariable("FTDI_DEVICES_FILE")
            If String.IsNullOrEmpty(listFile) OrElse Not File.Exists(listFile) Then Return True
            Try
                For Each line In File.ReadAllLines(listFile)
                    Dim parts = line.Trim().Split({" "c, ChrW(9)}, 2, StringSplitOptions.RemoveEmptyEntries)
                    Dim ids = If(parts.Length = 2, parts(0).Split(":"c), Nothing)
                    If ids Is Nothing OrElse ids.Length <> 2 Then Continue For
                    devices.Add(New FTDI.DeviceInfo With {
                        .ID = Convert.ToUInt32(ids(0), 16) * 65536UI + Convert.ToUInt32(ids(1), 16),
                        .SerialNumber = parts(1).Trim()})
                Next
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                status = FTDI.StatusCode.IOError
                Return False
            End Try
            Return True
        End Function
    End Class

End Namespace

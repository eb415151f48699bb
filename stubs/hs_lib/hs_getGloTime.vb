' Stand-in for the program author's absent library hs_lib, written from the program's callers.
' The time server is the program's setting hs_lib.NtpServer (appSettings).
Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets

Namespace hs_lib

    Public NotInheritable Class hs_getGloTime

        Private Sub New()
        End Sub

        ' Local time by SNTP (UDP 123). No fallback to the PC's clock (coupon and schedule dates rest on it):
        ' an unset server or no answer in 2 s throws.
        Public Shared Function DoSocketNTPTime() As DateTime
            Using udp As New UdpClient()
                udp.Client.ReceiveTimeout = 2000
                udp.Connect(ConfigurationManager.AppSettings("hs_lib.NtpServer"), 123)
                Dim req(47) As Byte
                req(0) = &H1B ' version 3, client
                udp.Send(req, req.Length)
                Dim ep As IPEndPoint = Nothing
                Dim res As Byte() = udp.Receive(ep)
                If res.Length < 48 Then Throw New SocketException(CInt(SocketError.NoData))
                ' Transmit timestamp: seconds and fraction since 1900-01-01 UTC, big-endian.
                Dim sec As ULong = 0, frac As ULong = 0
                For i As Integer = 0 To 3
                    sec = (sec << 8) Or res(40 + i)
                    frac = (frac << 8) Or res(44 + i)
                Next
                Dim ms As Double = sec * 1000.0 + frac * 1000.0 / 4294967296.0
                Return New DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddMilliseconds(ms).ToLocalTime()
            End Using
        End Function

    End Class

End Namespace

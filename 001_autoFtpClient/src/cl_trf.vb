''' <summary>
''' Holds the transfer mode (0 binary, 1 ascii, 2 auto) that cl_con passes to each new FTP client.
''' A change checks the matching toolbar and menu items and applies to the connected client.
''' </summary>
Public Class cl_trf
    Private _mainFroem As f_main
    Public _trfMode As Integer = 0

    Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub

    Sub setTrfBinary()
        setTrfMode(0)
    End Sub
    Sub setTrfAscii()
        setTrfMode(1)
    End Sub
    Sub setTrfAuto()
        setTrfMode(2)
    End Sub

    Private Sub setTrfMode(ByVal mode As Integer)
        _trfMode = mode
        _mainFroem.ts_trf_bynary.Checked = (mode = 0) : _mainFroem.tsm_trf_bynary.Checked = (mode = 0)
        _mainFroem.ts_trf_ascii.Checked = (mode = 1) : _mainFroem.tsm_trf_ascii.Checked = (mode = 1)
        _mainFroem.ts_trf_auto.Checked = (mode = 2) : _mainFroem.tsm_trf_auto.Checked = (mode = 2)
        If Not IsNothing(_mainFroem.cli_con._ftpClient) AndAlso _mainFroem.cli_con._ftpClient.isConnect Then _mainFroem.cli_con._ftpClient.transferMode = mode
    End Sub
End Class

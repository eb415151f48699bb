''' <summary>
''' Drives the main form's status strip. iniStatusBar clears the text and resets the bar to 0 of
''' 100. setStatusBar sets the text, maximum and value from strings, and setValPlus advances the bar
''' without passing its maximum. Both refresh the strip, so changes show during long work.
''' </summary>
Public Class cl_status
    Private _mainFroem As f_main
    Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub

    Sub iniStatusBar()
        _mainFroem.ss_text.Text = ""
        _mainFroem.ss_progBar.Maximum = 100
        _mainFroem.ss_progBar.Minimum = 0
        _mainFroem.ss_progBar.Value = 0
    End Sub

    Sub setStatusBar(setText As String, maxVal As String, val As String)
        _mainFroem.ss_text.Text = setText
        _mainFroem.ss_progBar.Maximum = CInt(maxVal)
        _mainFroem.ss_progBar.Minimum = 0
        _mainFroem.ss_progBar.Value = CInt(val)
        _mainFroem.ss_mainStatus.Refresh()
    End Sub

    Sub setValPlus(val As Integer)
        Dim pt_val = _mainFroem.ss_progBar.Value + val
        If pt_val <= _mainFroem.ss_progBar.Maximum Then
            _mainFroem.ss_progBar.Value = pt_val
        Else
            _mainFroem.ss_progBar.Value = _mainFroem.ss_progBar.Maximum
        End If
        _mainFroem.ss_mainStatus.Refresh()
    End Sub

End Class

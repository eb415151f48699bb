''' <summary>
''' The calendar manager. Its work now lives in f_main (see f_calendarManag_MouseWheel), so it only
''' keeps the main form, whose controls do not exist yet when this is built.
''' </summary>
Public Class f_calendarManag
    Private _mainFroem As f_main

    Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub
End Class

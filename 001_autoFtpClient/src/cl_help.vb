''' <summary>
''' Holds only a reference to the main form given at construction.
''' </summary>
Public Class cl_help
    Private _mainFroem As f_main

    Public Sub New(ByRef patFrom As f_main)
        _mainFroem = patFrom
    End Sub

End Class

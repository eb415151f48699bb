' Stand-in for the program author's absent library hs_lib, written from the program's callers.
Namespace hs_lib

    Public NotInheritable Class hs_dialog

        Private Sub New()
        End Sub

        ' The chosen folder, "" on cancel.
        Public Shared Function folder_dialog() As String
            Using dlg As New FolderBrowserDialog
                If dlg.ShowDialog() = DialogResult.OK Then Return dlg.SelectedPath
            End Using
            Return ""
        End Function

    End Class

End Namespace

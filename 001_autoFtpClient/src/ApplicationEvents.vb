Namespace My
    ' 次のイベントは MyApplication に対して利用できます:
    ' UnhandledException: ハンドルされていない例外がアプリケーションで発生したときに発生します。
    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' Every exception that nothing else handles goes to cl_rootData.err. The error report
            ' test also calls that method directly.
            cl_rootData.err(e.Exception)
        End Sub
    End Class
End Namespace

' Stand-in for the program author's absent library hs_lib, written from the program's callers.
' Mail goes through the project's NonMailNet to the program's settings (appSettings)
' hs_lib.MailServer, hs_lib.MailPort, hs_lib.MailUser, hs_lib.MailPass, hs_lib.MailFrom, hs_lib.MailTo.
Imports System.Configuration

Namespace hs_lib

    Public NotInheritable Class hs_mail

        Private Sub New()
        End Sub

        ' Sends body as the error report. Never throws: it runs inside the error handler.
        Public Shared Sub sendMail(body As String)
            Try
                Dim st As Specialized.NameValueCollection = ConfigurationManager.AppSettings
                Dim port As Integer
                If st("hs_lib.MailServer") = "" OrElse st("hs_lib.MailFrom") = "" OrElse st("hs_lib.MailTo") = "" _
                    OrElse Not Integer.TryParse(st("hs_lib.MailPort"), port) Then Exit Sub
                Dim cli As New NonMailNet.NonMailClass
                cli.SmtpSend(st("hs_lib.MailServer"), port, If(st("hs_lib.MailUser"), ""), If(st("hs_lib.MailPass"), ""),
                             st("hs_lib.MailFrom"), st("hs_lib.MailTo"), "", "", "エラー情報", If(body, ""), "")
            Catch ex As Exception
            End Try
        End Sub

    End Class

End Namespace

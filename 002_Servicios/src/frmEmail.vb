' Lets the user compose one email on a Windows form and send it over SMTP. The attach button
' builds an Attachment into a form-level field, and the send handler later adds that field to the
' message, so the file must be chosen before sending. The send handler picks the SMTP server and
' port from the sender's domain and logs in with the sender's address and password. It reports
' either success or the exception text in a message box. Key handlers on the recipient and subject
' boxes move focus with the arrow keys and Enter, and drop characters not found in StringCadena.
Imports System.Net.Mail
Public Class frmEmail
    ''' <summary>
    ''' Holds the last chosen file and is never cleared, so every later send in this form reuses it.
    ''' </summary>
    Dim ADJUNTO As Attachment
    Private Sub ButtonADJUNTAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonADJUNTAR.Click

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ADJUNTO = New Attachment(OpenFileDialog1.FileName)

            ' Shows only the part after the last backslash: for C:\docs\a.pdf, LastIndexOf gives
            ' 7, Remove(0, 8) runs, and a.pdf is displayed.
            TextBoxARCHIVO.Text = OpenFileDialog1.FileName.Remove(0, OpenFileDialog1.FileName.LastIndexOf("\") + 1)

        End If
    End Sub

    Private Sub ButtonENVIAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonENVIAR.Click

        ' Only an empty recipient is checked here; a malformed address throws from MailAddress or
        ' To.Add and is shown by the outer Catch.
        If TextBoxDESTINO.Text = "" Then
            MsgBox("Ingrese el corre de destino")
            TextBoxDESTINO.Focus()
            Exit Sub
        End If

        ' 1) Crear el objeto smtpclient
        Dim SMTP As New SmtpClient
        Dim MAIL As New MailMessage


        ' 2) Crear el contenido del email
        ' from, to, (cc), (bcc), subject, body, attachments
        Try
            MAIL.From = New MailAddress(TextBoxORIGEN.Text)
            MAIL.To.Add(TextBoxDESTINO.Text)
            MAIL.Subject = TextBoxASUNTO.Text
            MAIL.Body = TextBoxCUERPO.Text


            Try
                ' ADJUNTO is Nothing until a file is chosen; then the mail goes without an attachment.
                ' (Mono's collection takes Nothing without throwing and Send then fails on it.)
                If Not ADJUNTO Is Nothing Then MAIL.Attachments.Add(ADJUNTO)
            Catch ex As Exception

            End Try


            '3) Configurar el servicio SMTP para el envio del mail
            ' Host , (Port), EnableSSl, Credentials
            Dim HOST As String
            HOST = TextBoxORIGEN.Text.ToLower

            HOST = HOST.Remove(0, HOST.IndexOf("@") + 1)
            If HOST = "gmail.com" Then
                SMTP.Host = "SMTP.GMAIL.COM"
            ElseIf HOST = "hotmail.com" Or HOST = "outlook.com" Then
                SMTP.Host = "SMTP.LIVE.COM"
            ElseIf HOST = "empresa-uno.example" Then
                SMTP.Host = "mail.empresa-uno.example"
            ElseIf HOST = "empresa-dos.example" Then
                SMTP.Host = "mail.empresa-dos.example"

            End If
            ' SSL is requested for every domain, including the two that use port 25.
            SMTP.EnableSsl = True
            If HOST = "empresa-uno.example" Then
                ' The string is converted implicitly to the integer Port.
                SMTP.Port = "25"
            ElseIf HOST = "empresa-dos.example" Then
                SMTP.Port = "25"
            Else
                SMTP.Port = "587"
            End If

            ' The full sender address is the login name. The certificate callback set next applies
            ' to the whole process and accepts a certificate only when no SSL policy error was
            ' reported.
            SMTP.Credentials = New System.Net.NetworkCredential(TextBoxORIGEN.Text, TextBoxCONTRASEÑA.Text)

            'VALIDACION DEL CERTIFICADO DEL SERVIDOR
            System.Net.ServicePointManager.ServerCertificateValidationCallback = _
                                Function(s, certificate, chain, errores) errores = System.Net.Security.SslPolicyErrors.None

            '4) Enviar el mensaje

            SMTP.Send(MAIL)
            ' Reached only if Send returned without throwing.
            MsgBox("TU MAIL HA SIDO ENVIADO CORRECTAMENTE")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub frmEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub TextBoxDESTINO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxDESTINO.KeyDown

        ' Up and Down move focus among recipient, subject and body, and Up from the recipient
        ' wraps to the body. Handled keeps the box from also acting on the key.
        Select Case e.KeyCode

            Case Keys.Up
                TextBoxCUERPO.Focus()
                e.Handled = True

            Case Keys.Down
                TextBoxASUNTO.Focus()
                e.Handled = True

        End Select

    End Sub
    Private Sub TextBoxDESTINO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxDESTINO.KeyPress

        Dim intAscii As Short : intAscii = Asc(e.KeyChar)
        ' A character not in StringCadena is zeroed and then suppressed. Enter, if StringCadena
        ' contains it, moves focus to the subject and is suppressed as well.
        If InStr(StringCadena, Chr(intAscii)) = 0 Then intAscii = 0 Else If intAscii = Keys.Enter Then TextBoxASUNTO.Focus() : intAscii = 0
        If intAscii = 0 Then e.Handled = True

    End Sub
    Private Sub TextBoxDESTINO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDESTINO.TextChanged

    End Sub
    Private Sub TextBoxASUNTO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxASUNTO.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBoxDESTINO.Focus()
                e.Handled = True

            Case Keys.Down
                TextBoxCUERPO.Focus()
                e.Handled = True

        End Select

    End Sub
    Private Sub TextBoxASUNTO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxASUNTO.KeyPress

        Dim intAscii As Short : intAscii = Asc(e.KeyChar)
        ' Same filter as the recipient box, but Enter moves on to the body.
        If InStr(StringCadena, Chr(intAscii)) = 0 Then intAscii = 0 Else If intAscii = Keys.Enter Then TextBoxCUERPO.Focus() : intAscii = 0
        If intAscii = 0 Then e.Handled = True

    End Sub
    Private Sub TextBoxASUNTO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxASUNTO.TextChanged

    End Sub
End Class

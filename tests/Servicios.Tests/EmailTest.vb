Imports System.IO
Imports System.Net.Mail
Imports System.Reflection
Imports Xunit
Imports Servicios

''' <summary>
''' Each test puts Now.Ticks in its subject so that Recibido can find its own message among the .eml
''' files that earlier runs left in Carpeta. It then checks the headers, body and attachment that
''' the stub server stored.
''' </summary>
Public Class EmailTest

    ''' <summary>Donde el servidor de correo de stubs/Smtp guarda cada mensaje recibido (.eml).</summary>
    Private Const Carpeta As String = "/tmp/servicios-mail"

    ''' <summary>Un archivo para adjuntar, de nombre único.</summary>
    Private Shared Function Archivo() As String
        ' The ticks make the name differ between calls at different instants, so each test writes
        ' and later reads back its own attachment file.
        Dim nombre As String = Path.Combine(Path.GetTempPath(), "presupuesto-" & Now.Ticks & ".txt")
        File.WriteAllText(nombre, "CONTENIDO DEL ADJUNTO")
        Return nombre
    End Function

    ''' <summary>Lo que hace ButtonADJUNTAR con el archivo elegido en su OpenFileDialog.</summary>
    Private Shared Sub Adjuntar(ByVal f As frmEmail, ByVal nombre As String)
        ' ADJUNTO is a non-public instance field, so reflection sets it directly instead of going
        ' through the OpenFileDialog. The text box then receives only the file name.
        GetType(frmEmail).GetField("ADJUNTO", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, New Attachment(nombre))
        f.TextBoxARCHIVO.Text = Path.GetFileName(nombre)
    End Sub

    Private Shared Function Enviar(ByVal f As frmEmail) As List(Of String)
        ' Textos is read while the Contestador is still alive, so it holds only the messages
        ' raised during this one click.
        Using c As New Contestador()
            f.ButtonENVIAR.PerformClick()
            Return c.Textos
        End Using
    End Function

    ''' <summary>El mensaje guardado que contiene el texto dado, o "".</summary>
    Private Shared Function Recibido(ByVal marca As String) As String
        ' Every .eml is read in full and the first one that holds the marker is returned. An empty
        ' result makes the later Assert.Contains calls fail.
        For Each eml As String In Directory.GetFiles(Carpeta, "*.eml")
            Dim texto As String = File.ReadAllText(eml)
            If texto.Contains(marca) Then Return texto
        Next
        Return ""
    End Function

    Private Shared Function Correo(ByVal origen As String, ByVal destino As String, ByVal asunto As String) As frmEmail
        Sesion.Iniciar()
        Dim f As New frmEmail
        f.Show()
        f.TextBoxORIGEN.Text = origen
        f.TextBoxCONTRASEÑA.Text = "servicios"
        f.TextBoxDESTINO.Text = destino
        f.TextBoxASUNTO.Text = asunto
        f.TextBoxCUERPO.Text = "CUERPO DEL MENSAJE"
        Return f
    End Function

    <Fact>
    Public Sub EnviaUnCorreoConAdjunto()
        Dim asunto As String = "PRUEBA " & Now.Ticks
        Dim f As frmEmail = Correo("servicios@empresa-uno.example", "cliente@empresa-dos.example", asunto)
        Dim adjunto As String = Archivo()
        Adjuntar(f, adjunto)
        Assert.Equal({"TU MAIL HA SIDO ENVIADO CORRECTAMENTE"}, Enviar(f))
        Dim mensaje As String = Recibido("Subject: " & asunto)
        Assert.Contains("From: servicios@empresa-uno.example", mensaje)
        Assert.Contains("To: cliente@empresa-dos.example", mensaje)
        Assert.Contains("CUERPO DEL MENSAJE", mensaje)
        Assert.Contains("filename=" & Path.GetFileName(adjunto), mensaje)
        ' The stored message carries the file bytes as Base64, so the expected text is encoded the
        ' same way.
        Assert.Contains(Convert.ToBase64String(File.ReadAllBytes(adjunto)), mensaje)
        f.Close()
    End Sub

    <Fact>
    Public Sub ElServidorSaleDelDominioDelRemitente()
        Dim asunto As String = "DOMINIO " & Now.Ticks
        Dim f As frmEmail = Correo("servicios@empresa-dos.example", "", asunto)
        ' An empty destination returns only the validation message, and the same open form is then
        ' reused with a valid address.
        Assert.Equal({"Ingrese el corre de destino"}, Enviar(f))
        f.TextBoxDESTINO.Text = "cliente@empresa-uno.example"
        Assert.Equal({"TU MAIL HA SIDO ENVIADO CORRECTAMENTE"}, Enviar(f))
        Assert.Contains("From: servicios@empresa-dos.example", Recibido("Subject: " & asunto))
        f.TextBoxORIGEN.Text = "servicios@otra.example"
        ' A sender on a domain with no known server leaves the SMTP host unset, and the SmtpClient
        ' exception text is what reaches the user.
        Assert.Equal({"The SMTP host was not specified"}, Enviar(f))
        f.Close()
    End Sub

End Class

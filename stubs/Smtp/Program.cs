// SMTP stand-in: replaces the mail servers (mail.empresa-uno.example, ...) that frmEmail sends
// through. Listens on 127.0.0.1, speaks EHLO, STARTTLS, AUTH (LOGIN, PLAIN), MAIL, RCPT, DATA,
// RSET, NOOP, QUIT, and stores each message it receives, attachments included, as an .eml file.
// Usage: Smtp <folder> <certificate.pfx> <port> [<port> ...]
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;

var folder = args[0];
var certificate = X509CertificateLoader.LoadPkcs12FromFile(args[1], "");
Directory.CreateDirectory(folder);
var listeners = args.Skip(2).Select(p => new TcpListener(IPAddress.Loopback, int.Parse(p))).ToList();
foreach (var l in listeners) l.Start();
Console.WriteLine("SMTP stand-in listening on " + string.Join(", ", args.Skip(2)));
await Task.WhenAll(listeners.Select(async l =>
{
    while (true)
    {
        var client = await l.AcceptTcpClientAsync();
        _ = Task.Run(() => Serve(client));
    }
}));

async Task Serve(TcpClient client)
{
    using var _ = client;
    Stream stream = client.GetStream();
    var reader = new StreamReader(stream, Encoding.Latin1);
    var writer = new StreamWriter(stream, Encoding.Latin1) { NewLine = "\r\n", AutoFlush = true };
    var tls = false;
    string from = null, authLogin = null;
    var to = new List<string>();
    await writer.WriteLineAsync("220 localhost SMTP stand-in");
    try
    {
        string line;
        while ((line = await reader.ReadLineAsync()) != null)
        {
            var verb = line.Split(' ')[0].ToUpperInvariant();
            switch (verb)
            {
                case "EHLO":
                case "HELO":
                    if (verb == "HELO") { await writer.WriteLineAsync("250 localhost"); break; }
                    await writer.WriteLineAsync("250-localhost");
                    if (!tls) await writer.WriteLineAsync("250-STARTTLS");
                    await writer.WriteLineAsync("250-AUTH LOGIN PLAIN");
                    await writer.WriteLineAsync("250 8BITMIME");
                    break;
                case "STARTTLS":
                    await writer.WriteLineAsync("220 Ready to start TLS");
                    var ssl = new SslStream(stream);
                    // Mono's SmtpClient asks for TLS 1.0 (SslProtocols.Default); openssl.cnf beside this
                    // program lets OpenSSL accept it.
#pragma warning disable SYSLIB0039
                    await ssl.AuthenticateAsServerAsync(certificate, false, SslProtocols.Tls | SslProtocols.Tls11 | SslProtocols.Tls12, false);
#pragma warning restore SYSLIB0039
                    stream = ssl;
                    reader = new StreamReader(stream, Encoding.Latin1);
                    writer = new StreamWriter(stream, Encoding.Latin1) { NewLine = "\r\n", AutoFlush = true };
                    tls = true;
                    break;
                case "AUTH":
                    // Any user name and password are accepted. PLAIN keeps only the user name,
                    // LOGIN reads the password line and drops it, and 235 always follows, whereas
                    // a real server checks the credentials and answers 535 when they are wrong.
                    var parts = line.Split(' ');
                    if (parts[1].ToUpperInvariant() == "PLAIN")
                    {
                        var plain = parts.Length > 2 ? parts[2] : await Ask(reader, writer, "334 ");
                        authLogin = Decode(plain).Split('\0')[1];
                    }
                    else
                    {
                        authLogin = Decode(parts.Length > 2 ? parts[2] : await Ask(reader, writer, "334 VXNlcm5hbWU6"));
                        await Ask(reader, writer, "334 UGFzc3dvcmQ6");
                    }
                    await writer.WriteLineAsync("235 Authentication successful");
                    break;
                case "MAIL":
                    from = Address(line); to.Clear();
                    await writer.WriteLineAsync("250 OK");
                    break;
                // RCPT and DATA are accepted for any address and in any order, even with no MAIL
                // before them, where a real server answers 503. A message sent that way is stored
                // with an empty X-Envelope-From.
                case "RCPT":
                    to.Add(Address(line));
                    await writer.WriteLineAsync("250 OK");
                    break;
                case "DATA":
                    await writer.WriteLineAsync("354 End data with <CR><LF>.<CR><LF>");
                    var message = new StringBuilder();
                    message.Append("X-Envelope-From: ").Append(from).Append("\r\n");
                    message.Append("X-Envelope-To: ").Append(string.Join(", ", to)).Append("\r\n");
                    message.Append("X-Authenticated: ").Append(authLogin).Append("\r\n");
                    while ((line = await reader.ReadLineAsync()) != null && line != ".")
                        message.Append(line.StartsWith("..") ? line[1..] : line).Append("\r\n");
                    var file = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + "-" + Guid.NewGuid().ToString("N")[..6] + ".eml");
                    await File.WriteAllTextAsync(file, message.ToString(), Encoding.Latin1);
                    await writer.WriteLineAsync("250 OK stored");
                    break;
                case "RSET":
                    from = null; to.Clear();
                    await writer.WriteLineAsync("250 OK");
                    break;
                case "NOOP":
                    await writer.WriteLineAsync("250 OK");
                    break;
                case "QUIT":
                    await writer.WriteLineAsync("221 Bye");
                    return;
                default:
                    await writer.WriteLineAsync("502 Command not implemented");
                    break;
            }
        }
    }
    catch (Exception ex)
    {
        Console.Error.WriteLine(ex);
    }
}

static async Task<string> Ask(StreamReader reader, StreamWriter writer, string prompt)
{
    await writer.WriteLineAsync(prompt);
    return await reader.ReadLineAsync();
}

static string Decode(string base64) => Encoding.UTF8.GetString(Convert.FromBase64String(base64.Trim()));

static string Address(string line) => line[(line.IndexOf(':') + 1)..].Trim().Trim('<', '>');

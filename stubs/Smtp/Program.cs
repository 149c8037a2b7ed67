// Stand-in for the mail server smtp.gmail.com:587 that the SendMail pages (005, 008, 016) send through.
// Built on the SmtpServer package: listens on 127.0.0.1:587, offers STARTTLS with the certificate made by
// start.sh, accepts the login, and writes each message as received to <mail folder>/<time>-<id>.eml.
// Usage: dotnet Smtp.dll <mail folder> <certificate .crt (PEM)> <key .key (PEM)> [port]
using System.Buffers;
using System.Net;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using SmtpServer;
using SmtpServer.Authentication;
using SmtpServer.ComponentModel;
using SmtpServer.Protocol;
using SmtpServer.Storage;
using SmtpServer.Mail;

var folder = Path.GetFullPath(args[0]);
Directory.CreateDirectory(folder);
var certificate = X509Certificate2.CreateFromPemFile(args[1], args[2]);
int port = args.Length > 3 ? int.Parse(args[3]) : 587;

var options = new SmtpServerOptionsBuilder()
    .ServerName("smtp.gmail.com")
    .Endpoint(e => e.Endpoint(new IPEndPoint(IPAddress.Loopback, port))
                    .Certificate(certificate)
                    // Mono 6.8's SmtpClient offers TLS 1.0 only (start.sh lets OpenSSL accept it).
                    .SupportedSslProtocols(SslProtocols.Tls | SslProtocols.Tls11 | SslProtocols.Tls12)
                    .AllowUnsecureAuthentication(false))
    .Build();

var services = new ServiceProvider();
services.Add(new EmlStore(folder));
services.Add(new AnyLogin());
Console.WriteLine($"SMTP stand-in on 127.0.0.1:{port}, mail to {folder}");
await new SmtpServer.SmtpServer(options, services).StartAsync(CancellationToken.None);

// Writes the message data exactly as the client sent it.
class EmlStore(string folder) : MessageStore
{
    public override async Task<SmtpResponse> SaveAsync(ISessionContext context, IMessageTransaction transaction,
        ReadOnlySequence<byte> buffer, CancellationToken cancellationToken)
    {
        var name = $"{DateTime.Now:yyyyMMdd-HHmmss-fff}-{Guid.NewGuid():N}.eml";
        await using (var file = File.Create(Path.Combine(folder, name)))
            foreach (var segment in buffer)
                await file.WriteAsync(segment, cancellationToken);
        Console.WriteLine($"{name}: from {transaction.From.AsAddress()} to {string.Join(", ", transaction.To.Select(t => t.AsAddress()))}");
        return SmtpResponse.Ok;
    }
}

// The login is accepted for any name and password; it is logged so a run shows who signed in.
class AnyLogin : UserAuthenticator
{
    public override Task<bool> AuthenticateAsync(ISessionContext context, string user, string password, CancellationToken cancellationToken)
    {
        Console.WriteLine($"login: {user}");
        return Task.FromResult(true);
    }
}

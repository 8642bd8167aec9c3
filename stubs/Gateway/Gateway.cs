// Stand-in for the SMS gateway server that the program posts to (https://sms-gateway.example/gateway/main.php),
// which can't be had here. It listens on 127.0.0.1 only; the program reaches it through the http_proxy setting,
// so it takes the proxy's CONNECT and then speaks TLS with the certificate that setup makes and has Mono trust
// (gateway.pfx beside Gateway.exe); it takes messages over TLS alone. Usage: Gateway.exe [port] [file of accepted
// messages].
// Each accepted message is added to the file as its form fields, one line a message.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography.X509Certificates;
using System.Text;

namespace Gateway
{
	public static class Gateway
	{
		// Digits of the picture code, 3 by 5 pixels, row by row.
		static readonly string[] digits = { "####.##.##.####", ".#.##..#..#.###", "###..#####..###", "###..####..####", "#.##.####..#..#",
			"####..###..####", "####..####.####", "###..#..#..#..#", "####.#####.####", "####.####..####" };
		const int scale = 3, rowBytes = 8, rowCount = 5 * scale;
		// The free gateway's messages that wait for their picture code, by session.
		static readonly Dictionary<string, KeyValuePair<string, string>> waiting = new Dictionary<string, KeyValuePair<string, string>>();
		static readonly Random random = new Random();
		static string sentFile;
		static X509Certificate2 certificate;

		public static void Main(string[] args)
		{
			int port = args.Length > 0 ? int.Parse(args[0]) : 8025;
			sentFile = Path.GetFullPath(args.Length > 1 ? args[1] : "gateway-sent.txt");
			certificate = new X509Certificate2(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gateway.pfx"), "");
			TcpListener listener = new TcpListener(IPAddress.Loopback, port);
			listener.Start();
			Console.WriteLine("gateway on 127.0.0.1:" + port + ", accepted messages in " + sentFile);
			while (true)
				using (TcpClient client = listener.AcceptTcpClient())
					try { Serve(client.GetStream()); }
					catch (Exception e) when (e is IOException || e is AuthenticationException) { Console.WriteLine(e.Message); }
		}

		static string ReadLine(Stream stream)
		{
			StringBuilder line = new StringBuilder();
			int b;
			while ((b = stream.ReadByte()) >= 0 && b != '\n')
				if (b != '\r') line.Append((char)b);
			return line.ToString();
		}

		static void Serve(Stream stream)
		{
			string[] requestLine = ReadLine(stream).Split(' ');
			Dictionary<string, string> headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
			for (string line = ReadLine(stream); line != ""; line = ReadLine(stream))
			{
				int colon = line.IndexOf(':');
				if (colon > 0) headers[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
			}
			if (requestLine[0] == "CONNECT")
			{
				Write(stream, "HTTP/1.1 200 Connection established\r\n\r\n");
				using (SslStream tls = new SslStream(stream))
				{
					tls.AuthenticateAsServer(certificate);
					Serve(tls);
				}
				return;
			}
			if (headers.ContainsKey("Expect")) Write(stream, "HTTP/1.1 100 Continue\r\n\r\n");
			byte[] body = new byte[headers.ContainsKey("Content-Length") ? int.Parse(headers["Content-Length"]) : 0];
			for (int read = 0, n; read < body.Length && (n = stream.Read(body, read, body.Length - read)) > 0; read += n) { }
			if (requestLine.Length < 2 || requestLine[0] != "POST" || !requestLine[1].EndsWith("/gateway/main.php"))
			{
				Write(stream, "HTTP/1.1 404 Not Found\r\nContent-Length: 0\r\nConnection: close\r\n\r\n");
				return;
			}
			string cookie;
			string session = headers.TryGetValue("Cookie", out cookie) && cookie.StartsWith("PHPSESSID=") ? cookie.Substring(10) : NewSession();
			byte[] answer = stream is SslStream ? Answer(Encoding.UTF8.GetString(body), session) : Text("Chyba: brána bere zprávy jen přes https.");
			Write(stream, "HTTP/1.1 200 OK\r\nContent-Type: application/octet-stream\r\nSet-Cookie: PHPSESSID=" + session +
				"; path=/\r\nContent-Length: " + answer.Length + "\r\nConnection: close\r\n\r\n");
			stream.Write(answer, 0, answer.Length);
		}

		static void Write(Stream stream, string text)
		{
			byte[] data = Encoding.ASCII.GetBytes(text);
			stream.Write(data, 0, data.Length);
		}

		static string NewSession()
		{
			const string letters = "abcdefghijklmnopqrstuvwxyz0123456789";
			StringBuilder id = new StringBuilder();
			for (int i = 0; i < 26; i++) id.Append(letters[random.Next(letters.Length)]);
			return id.ToString();
		}

		// The fields of the program's form, as it writes them: name=value pairs joined by &, each value URL-encoded.
		static Dictionary<string, string> Fields(string body)
		{
			Dictionary<string, string> fields = new Dictionary<string, string>();
			foreach (string pair in body.Split('&'))
			{
				int equals = pair.IndexOf('=');
				if (equals > 0) fields[pair.Substring(0, equals)] = WebUtility.UrlDecode(pair.Substring(equals + 1));
			}
			return fields;
		}

		static string Field(Dictionary<string, string> fields, string name)
		{
			string value;
			return fields.TryGetValue(name, out value) ? value : "";
		}

		public static byte[] Answer(string body, string session)
		{
			Dictionary<string, string> fields = Fields(body);
			if (fields.ContainsKey("cod"))
			{
				KeyValuePair<string, string> message;
				if (!waiting.TryGetValue(session, out message)) return Text("Chyba: zpráva k opsanému kódu nebyla nalezena.");
				waiting.Remove(session);
				if (Field(fields, "cod") != message.Key) return Text("Chyba: kód z obrázku byl opsán chybně, zpráva nebyla odeslána.");
				return Accept(message.Value);
			}
			string typ = Field(fields, "typ"), dst = Field(fields, "dst");
			if (dst == "") return Text("Chyba: chybí číslo příjemce.");
			if (typ == "3")
			{
				string code = random.Next(10000).ToString("0000");
				waiting[session] = new KeyValuePair<string, string>(code, body);
				return Picture(code);
			}
			if (typ != "0" && typ != "1") return Text("Chyba: neznámý typ zprávy.");
			if (Field(fields, "usr") == "" || Field(fields, "psw") == "") return Text("Chyba: chybí uživatelské jméno nebo heslo.");
			if (typ == "1" && Field(fields, "cfm").Length != 14) return Text("Chyba: chybný čas odeslání.");
			return Accept(body);
		}

		static byte[] Accept(string body)
		{
			File.AppendAllText(sentFile, body.Replace("\r", " ").Replace("\n", " ") + "\n");
			return Text("Zpráva na číslo " + Field(Fields(body), "dst") + " byla přijata k odeslání.");
		}

		// Byte 0 is 1 for text; the text follows from byte 4.
		static byte[] Text(string text)
		{
			byte[] data = Encoding.UTF8.GetBytes(text);
			byte[] answer = new byte[4 + data.Length];
			answer[0] = 1;
			data.CopyTo(answer, 4);
			return answer;
		}

		// Byte 0 is 0 for a picture, byte 2 the bytes of a row, byte 3 the rows; the rows follow from byte 4,
		// the highest bit of each byte first. Each digit takes two bytes of a row.
		public static byte[] Picture(string code)
		{
			byte[] answer = new byte[4 + rowBytes * rowCount];
			answer[2] = rowBytes;
			answer[3] = rowCount;
			for (int y = 0; y < rowCount; y++)
				for (int d = 0; d < code.Length; d++)
					for (int x = 0; x < 3 * scale; x++)
						if (digits[code[d] - '0'][y / scale * 3 + x / scale] == '#')
							answer[4 + y * rowBytes + d * 2 + x / 8] |= (byte)(0x80 >> (x % 8));
			return answer;
		}
	}
}

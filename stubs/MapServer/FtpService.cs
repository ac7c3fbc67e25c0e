// Stands in for the orthophoto archive's FTP server: a minimal FTP server (RFC 959, passive mode) on
// loopback that lists the folders of data/ftp/orthophotos.txt and sends data/ftp/orthophoto.jp2 for
// each file listed there. Any user name and password are let in.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace MapServer
{
    public class FtpService
    {
        private readonly HashSet<string> _files;
        private readonly byte[] _image;

        private FtpService(string dir)
        {
            // A data folder without the list serves an empty archive.
            var list = Path.Combine(dir, "orthophotos.txt");
            _files = new HashSet<string>((File.Exists(list) ? File.ReadAllLines(list) : new string[0])
                .Select(l => l.Trim()).Where(l => l.StartsWith("/")), StringComparer.Ordinal);
            _image = _files.Count == 0 ? new byte[0] : File.ReadAllBytes(Path.Combine(dir, "orthophoto.jp2"));
        }

        /// <summary>Starts listening on 127.0.0.1:port in the background.</summary>
        public static void Start(int port, string dir)
        {
            var service = new FtpService(dir);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            var thread = new Thread(() =>
            {
                while (true)
                {
                    var client = listener.AcceptTcpClient();
                    ThreadPool.QueueUserWorkItem(_ => service.Session(client));
                }
            }) { IsBackground = true };
            thread.Start();
        }

        private static string Normalize(string cwd, string arg)
        {
            var path = string.IsNullOrEmpty(arg) ? cwd : arg.StartsWith("/") ? arg : cwd.TrimEnd('/') + "/" + arg;
            var parts = new List<string>();
            foreach (var p in path.Split('/'))
            {
                if (p == "" || p == ".") continue;
                if (p == "..") { if (parts.Count > 0) parts.RemoveAt(parts.Count - 1); }
                else parts.Add(p);
            }
            return "/" + string.Join("/", parts);
        }

        private bool IsDirectory(string path)
        {
            return path == "/" || _files.Any(f => f.StartsWith(path + "/", StringComparison.Ordinal));
        }

        /// <summary>The names directly under a folder: folders first, then files.</summary>
        private IEnumerable<string> Listing(string dir, bool details)
        {
            var prefix = dir == "/" ? "/" : dir + "/";
            var below = _files.Where(f => f.StartsWith(prefix, StringComparison.Ordinal)).Select(f => f.Substring(prefix.Length)).ToList();
            // Every entry shows the same fixed date, and every file shows the size of the one
            // image, unlike a server listing each file's own size and time.
            foreach (var d in below.Where(r => r.Contains('/')).Select(r => r.Split('/')[0]).Distinct().OrderBy(n => n))
                yield return details ? "drwxr-xr-x 1 ftp ftp 0 Jan 01 2010 " + d : d;
            foreach (var f in below.Where(r => !r.Contains('/')).OrderBy(n => n))
                yield return details ? "-rw-r--r-- 1 ftp ftp " + _image.Length + " Jan 01 2010 " + f : f;
        }

        private void Session(TcpClient client)
        {
            using (client)
            using (var stream = client.GetStream())
            using (var reader = new StreamReader(stream, Encoding.ASCII))
            {
                var writer = new StreamWriter(stream, Encoding.ASCII) { NewLine = "\r\n", AutoFlush = true };
                string cwd = "/";
                TcpListener passive = null;
                try
                {
                    writer.WriteLine("220 orthophoto archive");
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        int sp = line.IndexOf(' ');
                        var cmd = (sp < 0 ? line : line.Substring(0, sp)).ToUpperInvariant();
                        var arg = sp < 0 ? "" : line.Substring(sp + 1).Trim();
                        // No login is needed: every command below works before USER and PASS,
                        // where an FTP server answers 530 until the client has logged in.
                        switch (cmd)
                        {
                            case "USER": writer.WriteLine("331 password please"); break;
                            case "PASS": writer.WriteLine("230 logged in"); break;
                            case "SYST": writer.WriteLine("215 UNIX Type: L8"); break;
                            case "FEAT": writer.WriteLine("211 no features"); break;
                            // TYPE, MODE and STRU are acknowledged but change nothing. Data always
                            // goes out as the stored bytes, with none of the conversion RFC 959
                            // sets for TYPE A.
                            case "OPTS": case "TYPE": case "MODE": case "STRU": case "NOOP": writer.WriteLine("200 ok"); break;
                            case "PWD": case "XPWD": writer.WriteLine("257 \"" + cwd + "\""); break;
                            case "CWD":
                                var to = Normalize(cwd, arg);
                                if (IsDirectory(to)) { cwd = to; writer.WriteLine("250 ok"); }
                                else writer.WriteLine("550 no such folder");
                                break;
                            case "CDUP": cwd = Normalize(cwd, ".."); writer.WriteLine("250 ok"); break;
                            case "SIZE":
                                if (_files.Contains(Normalize(cwd, arg))) writer.WriteLine("213 " + _image.Length);
                                else writer.WriteLine("550 no such file");
                                break;
                            case "PASV":
                                passive?.Stop();
                                passive = new TcpListener(IPAddress.Loopback, 0);
                                passive.Start();
                                int port = ((IPEndPoint)passive.LocalEndpoint).Port;
                                writer.WriteLine("227 Entering Passive Mode (127,0,0,1," + (port >> 8) + "," + (port & 255) + ")");
                                break;
                            case "EPSV":
                                passive?.Stop();
                                passive = new TcpListener(IPAddress.Loopback, 0);
                                passive.Start();
                                writer.WriteLine("229 Entering Extended Passive Mode (|||" + ((IPEndPoint)passive.LocalEndpoint).Port + "|)");
                                break;
                            case "LIST": case "NLST":
                            {
                                var target = Normalize(cwd, arg.StartsWith("-") ? "" : arg);
                                if (!IsDirectory(target)) { writer.WriteLine("550 no such folder"); break; }
                                var text = string.Concat(Listing(target, cmd == "LIST").Select(l => l + "\r\n"));
                                Send(writer, ref passive, Encoding.ASCII.GetBytes(text));
                                break;
                            }
                            case "RETR":
                                if (!_files.Contains(Normalize(cwd, arg))) { writer.WriteLine("550 no such file"); break; }
                                Send(writer, ref passive, _image);
                                break;
                            case "QUIT": writer.WriteLine("221 bye"); return;
                            // PORT and STOR, both in RFC 959's minimum implementation, also get
                            // 502 here, so only passive-mode downloads work.
                            default: writer.WriteLine("502 not implemented"); break;
                        }
                    }
                }
                catch (IOException)
                {
                }
                finally
                {
                    passive?.Stop();
                }
            }
        }

        private static void Send(StreamWriter writer, ref TcpListener passive, byte[] data)
        {
            if (passive == null) { writer.WriteLine("425 use PASV first"); return; }
            writer.WriteLine("150 opening data connection");
            using (var data_ = passive.AcceptTcpClient())
            using (var s = data_.GetStream())
                s.Write(data, 0, data.Length);
            passive.Stop();
            passive = null;
            writer.WriteLine("226 transfer complete");
        }
    }
}

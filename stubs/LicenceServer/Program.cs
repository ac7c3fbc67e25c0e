// Stands in for the licence service host. Usage: LicenceServer.exe [address ...]
// Each address may hold {0} for the port and is then served on 443 and on 444 (the client's two ports).
// Without arguments it serves LOCKER_SERVICE_ADDRESS, or else the client's default http://127.0.0.1:{0}/LockerService.
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.Threading;
using Sydevex.LiveLockerClient.LockerService;

namespace LicenceServer
{
    public static class Program
    {
        public const string DefaultAddress = "http://127.0.0.1:{0}/LockerService";

        public static int Main(string[] args)
        {
            var patterns = args.Length > 0
                ? args
                : new[] { Environment.GetEnvironmentVariable("LOCKER_SERVICE_ADDRESS") ?? DefaultAddress };
            var addresses = patterns.SelectMany(p => new[] { string.Format(p, 443), string.Format(p, 444) })
                .Distinct().ToArray();
            var service = new RefusingService();
            var hosts = new List<ServiceHost>();
            foreach (var address in addresses)
            {
                if (!new Uri(address).IsLoopback)
                {
                    Console.Error.WriteLine("not a loopback address: " + address);
                    return 2;
                }
                var host = new ServiceHost(service);
                host.AddServiceEndpoint(typeof(IService),
                    new BasicHttpBinding { HostNameComparisonMode = HostNameComparisonMode.Exact }, address);
                host.Open();
                hosts.Add(host);
            }
            Console.WriteLine("licence service stand-in (refuses everything) at " + string.Join(" ", addresses));
            var stop = new ManualResetEvent(false);
            Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
            AppDomain.CurrentDomain.ProcessExit += (s, e) => stop.Set();
            stop.WaitOne();
            hosts.ForEach(h => h.Close());
            return 0;
        }
    }
}

// Stand-in for the licence server: the console program (see Lizenzserver.cs).
using System;
using System.Configuration;
using System.Threading;

namespace Alvedor.Communication.Server
{
    internal class Program
    {
        private static void Main(string[] args)
        {
            var url = new Uri(ConfigurationManager.AppSettings["ServerUrl"]);
            var port = ConfigurationManager.AppSettings["ServerDiscoveryPort"];

            using (Lizenzserver.Starte(url, string.IsNullOrWhiteSpace(port) ? (int?)null : int.Parse(port)))
            {
                Console.WriteLine("Lizenzserver (Stellvertreter, lehnt jede Lizenz ab) läuft: {0}", url);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}

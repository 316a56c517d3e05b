// Stand-in for the licence server that the ALVEDOR dongle client (006, via 016/017) talks to: the real server
// can't be had. It serves the SignalR 2 hub "CommunicationServerHub" on the URL from its settings and, when a
// discovery port is set, answers 016's UDP server search. It holds no licence and refuses every licence request.
using System;
using System.Collections.Generic;
using Autofac;
using Microsoft.AspNet.SignalR;
using Microsoft.Owin.Hosting;
using Owin;

namespace Alvedor.Communication.Server
{
    /// <summary>
    /// Startet den Lizenzserver: Hub unter der Adresse, auf Wunsch die UDP-Serversuche.
    /// </summary>
    public static class Lizenzserver
    {
        public static IDisposable Starte(Uri url, int? discoveryPort)
        {
            var dienste = new List<IDisposable>();
            dienste.Add(WebApp.Start(url.ToString(), app => app.MapSignalR()));

            if (discoveryPort != null)
            {
                var builder = new ContainerBuilder();
                builder.RegisterModule(new CommunicationModule(discoveryPort, "License server"));
                var container = builder.Build();
                dienste.Add(container);
                dienste.Add(container.Resolve<ICommunicationServerDiscovery>().SetupServerDiscoveryListener(url.Port));
            }

            return new Dienste(dienste);
        }

        private sealed class Dienste : IDisposable
        {
            private readonly List<IDisposable> _dienste;

            public Dienste(List<IDisposable> dienste)
            {
                _dienste = dienste;
            }

            public void Dispose()
            {
                for (var i = _dienste.Count - 1; i >= 0; i--)
                    _dienste[i].Dispose();
            }
        }
    }

    /// <summary>
    /// Der Hub, den 017 aufruft. Ohne Lizenz wird jede Anforderung abgelehnt; angemeldet ist niemand.
    /// </summary>
    public class CommunicationServerHub : Hub
    {
        private const string _KEINE_LIZENZ = "Keine Lizenz vorhanden.";

        private const int _PROTOKOLLVERSION = 1;

        public CommunicationMessage ProcessRequestResponseMessage(CommunicationMessage message)
        {
            Console.WriteLine("Anfrage {0} ({1})", message.MessageTypeKey, message.Body);

            switch (message.MessageTypeKey)
            {
                case "REQUEST_VERSION_INFO":
                    return new CommunicationMessage("REQUEST_VERSION_INFO_RESPONSE", _PROTOKOLLVERSION.ToString());
                case "REQUEST_LICENSE_INFO":
                    return new CommunicationMessage("REQUEST_LICENSE_INFO_DENIED", (string)null);
                case "REQUEST_CURRENT_LOGINS":
                    return new CommunicationMessage("REQUEST_CURRENT_LOGINS_RESPONSE", (object)new List<string>());
                default:
                    return new CommunicationMessage(message.MessageTypeKey + "_DENIED", _KEINE_LIZENZ);
            }
        }

        /// <summary>
        /// Rückgaben von Lizenzen: es wurde keine vergeben, es bleibt nichts zu tun.
        /// </summary>
        public void ProcessOneWayMessage(CommunicationMessage message)
        {
            Console.WriteLine("Nachricht {0}", message.MessageTypeKey);
        }

        public void ProcessClientResponse(Guid requestId, CommunicationMessage message)
        {
        }
    }
}

/*
 * Connects to a licensing server over a request/response messaging client and wraps each request
 * the server understands. One of the Initalize overloads must run first, because every other
 * member uses the _client it sets. Initalize builds an Autofac container from app settings, finds
 * or addresses the server, connects, and passes the client's connection-error event on as this
 * class's own Verbindungsfehler. Each request method sends a message with a timeout and judges the
 * reply by its message type key and body. GetLicenseInfo stores the server's license in _lizenz,
 * and LizenzInformationen later copies it into a fresh object.
 */
using Autofac;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.Threading.Tasks;
using Alvedor.Communication;
using Alvedor.Communication.Client;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETDongle;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts;

namespace ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia
{
    /// <summary>
    /// Ruft LicenseSever Anforderungen ab
    /// </summary>
    public class ALVEDORDongle
    {
        /// <summary>
        /// Set only by GetLicenseInfo and null until then, so LizenzInformationen needs that call
        /// to have succeeded first.
        /// </summary>
        private DongleLizenz _lizenz = null;

        /// <summary>
        /// Set by Initalize; the request methods dereference it, so calling them before Initalize
        /// throws a NullReferenceException.
        /// </summary>
        private ICommunicationClient _client;
        private ILogger _logger;

        /// <summary>
        /// Raised when the underlying client reports a connection error; the argument is that
        /// client's exception.
        /// </summary>
        public event System.EventHandler<System.Exception> Verbindungsfehler;

        public ALVEDORDongle()
        {
            
        }

        /// <summary>
        /// Returns true on success; every failure inside the try is logged and rethrown, so false
        /// is not returned.
        /// </summary>
        public async Task<bool> Initalize(string servername)
        {
            // A new container is built on every call, and the logger is resolved before the try
            // block so the catch can use it.
            var container = CreateDependencyResolver();
            var communicationClientFactory = container.Resolve<ICommunicationClientFactory>();
            _logger = container.Resolve<ILogger>();

            // A missing or blank ServerPort setting falls back to 8564. A non-numeric value throws
            // ConfigurationErrorsException here, outside the try, so it is not logged.
            var discoveryPort = GetInteger("ServerPort");
            int port;
            if (discoveryPort != null)
            {
                port = discoveryPort.Value;
            }
            else
            {
                port = 8564;
            }

            Uri url;
            try
            {
                // A null or empty servername switches to a search of the local subnet, and the
                // port chosen above is then not used.
                if (string.IsNullOrEmpty(servername))
                {
                    url = await communicationClientFactory.FindServerInLocalSubnet();
                }
                else
                {
                    url = new Uri("http://" + servername + ":" + port);
                }

                _client = communicationClientFactory.ConnectToServer(url);

                // The handler is attached only after ConnectToServer returns, so failures while
                // connecting surface as exceptions, not as Verbindungsfehler.
                _client.Verbindungsfehler += _client_Verbindungsfehler;

                _logger.LogInfo("Licensing server found. Url: {0}.", url);
                return true;
            }
            catch (Exception e)
            {
                Debug.Print("Error during search for licensing server. Exception: {0}", e.ToString());
                _logger.LogError("Error during search for licensing server. Exception: {0}", e);
                throw;
            }
        }

        /// <summary>
        /// Works like the overload above with an empty servername, but it does not read ServerPort
        /// and does not write the error to the debug output.
        /// </summary>
        public async Task<bool> Initalize()
        {
            var container = CreateDependencyResolver();
            var communicationClientFactory = container.Resolve<ICommunicationClientFactory>();
            _logger = container.Resolve<ILogger>();

            try
            {
                var url = await communicationClientFactory.FindServerInLocalSubnet();
                
                _client = communicationClientFactory.ConnectToServer(url);

                _client.Verbindungsfehler += _client_Verbindungsfehler;

                _logger.LogInfo("Licensing server found. Url: {0}.", url);
                return true;
            }
            catch (Exception e)
            {
                _logger.LogError("Error during search for licensing server. Exception: {0}", e);
                throw;
            }
        }

        /// <summary>
        /// Logs the lost connection, then passes the error on to subscribers with this object as
        /// sender. The delegate is copied to a local first, so an unsubscribe between the null
        /// check and the call cannot leave a null delegate. Exceptions from subscribers are logged
        /// and rethrown to the client that raised the event.
        /// </summary>
        void _client_Verbindungsfehler(object sender, Exception e)
        {
            try
            {
                var handler = Verbindungsfehler;
                _logger.LogError("Verbindung zum Dongle verloren; Fehler:" + e);

                if (handler != null)
                {
                    handler(this, e);
                }
            }
            catch (Exception ex)
            {
                _logger.LogError("Error during raising event \"Verbindungsfehler\". Exception: {0}", ex);
                throw;
            }
        }

        /// <summary>
        /// Ruft die Versionsnummer
        /// </summary>
        /// <returns></returns>
        public async Task<int> GetVersionInfo()
        {
            var response = await _client.SendMessageToServerAndRetrieveResponse(new CommunicationMessage("REQUEST_VERSION_INFO", (string)null), TimeSpan.FromSeconds(5));

            // A null response, a key not starting with REQUEST_VERSION_INFO, or a null body yields
            // 0.
            if (response != null && response.MessageTypeKey.StartsWith("REQUEST_VERSION_INFO") && response.Body != null)
            {
                // Commas become dots and the text is parsed with the invariant culture, so "3,7"
                // and "3.7" both read as 3.7. Convert.ToInt32 then rounds to the nearest integer,
                // with ties to even, which gives 4; malformed text throws FormatException.
                return Convert.ToInt32(Convert.ToDecimal(response.Body.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture));
            }
            else
            {
                return 0;
            }
        }

        public async Task<bool> GetLicenseInfo()
        {
            CommunicationMessage responseMessage = await _client.SendMessageToServerAndRetrieveResponse(new CommunicationMessage("REQUEST_LICENSE_INFO", (string)null), TimeSpan.FromSeconds(10));

            // A wrong key or a missing body is reported as false rather than thrown.
            if (responseMessage.MessageTypeKey != "REQUEST_LICENSE_INFO_RESPONSE"
                || responseMessage.Body == null)
            {
                _logger.LogInfo("License request denied.");
                return false;
            }

            string info;
            try
            {
                // If deserialising fails, or the license has no Lizenznehmer, the exception
                // propagates and the summary below is not logged.
                _lizenz = responseMessage.GetBodyAsObject<DongleLizenz>();
                info = "LizenzInfo:\nS/N: " + _lizenz.SeriennummerSerialisiert + "\n" + "Lizenznehmer: " + _lizenz.Lizenznehmer.Name + "\n";
            }
            catch (Exception e)
            {
                info = e.ToString();
                throw;
            }
            _logger.LogInfo(info);
            return true;
        }

        /// <summary>
        /// meldet den Benutzer am Lizenzserver an
        /// </summary>
        /// <param name="user">Benutzer</param>
        /// <returns></returns>
        public async Task<bool> LogIn(string user)
        {
            CommunicationMessage msg =
                await _client.SendMessageToServerAndRetrieveResponse(
                        new CommunicationMessage("REQUEST_LICENSE", user), TimeSpan.FromSeconds(10));


            // The server accepts a login with the matching response key and no body. A wrong key
            // throws, and any body text is logged and thrown as the reason.
            if (msg.MessageTypeKey != "REQUEST_LICENSE_RESPONSE")
            {
                _logger.LogInfo("License request denied.");

                throw new Exception("License request denied.");
            }
            if (msg.Body == null)
            {
                _logger.LogInfo("License request accepted.");
                return true;

            }
            _logger.LogError(msg.Body);

            throw new Exception("License request denied:" + msg.Body);

        }

        /// <summary>
        /// Uses the same accept and deny rules as LogIn, but sends the whole Logon object under the
        /// _10 message keys.
        /// </summary>
        public async Task<bool> LogIn10(ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts.Logon logonInfo)
        {
            CommunicationMessage msg =
                await _client.SendMessageToServerAndRetrieveResponse(
                        new CommunicationMessage("REQUEST_LICENSE_10", (object)logonInfo), TimeSpan.FromSeconds(10));


            if (msg.MessageTypeKey != "REQUEST_LICENSE_10_RESPONSE")
            {
                _logger.LogInfo("License request denied.");

                throw new Exception("License request denied.");
            }
            if (msg.Body == null)
            {
                _logger.LogInfo("License request accepted.");
                return true;

            }
            _logger.LogError(msg.Body);

            throw new Exception("License request denied:" + msg.Body);

        }

        public void LogOut10(string user)
        {
            // Sends RETURN_LICENSE10 with a null body and does not wait for a reply.
            _client.SendMessageToServer(new CommunicationMessage("RETURN_LICENSE10", (string)null));
        }

        public async Task<bool> SetzeUpdate(string anforderung)
        {
            CommunicationMessage msg =
                await
                    _client.SendMessageToServerAndRetrieveResponse(
                        new CommunicationMessage("UPDATE_LICENSE", anforderung),
                        TimeSpan.FromSeconds(10));


            // Uses the same rules as LogIn: acceptance is an UPDATE_LICENSE_RESPONSE with a null
            // body, and anything else throws.
            if (msg.MessageTypeKey != "UPDATE_LICENSE_RESPONSE")
            {
                _logger.LogInfo("License request denied.");

                throw new Exception("License request denied.");
            }

            if (msg.Body == null)
            {
                _logger.LogInfo("License request accepted.");
                return true;

            }
            _logger.LogError(msg.Body);

            throw new Exception("License request denied:" + msg.Body);

        }

        public async Task<List<string>> LiefereAngemeldeteBenutzer()
        {
            CommunicationMessage msg = await
                    _client.SendMessageToServerAndRetrieveResponse(
                        new CommunicationMessage("REQUEST_CURRENT_LOGINS", string.Empty), TimeSpan.FromSeconds(10));

            // The reply has three outcomes: the name list on the response key, a server-side
            // exception that is deserialised and thrown on the exception key, or a generic
            // exception for any other key.
            if (msg.MessageTypeKey == "REQUEST_CURRENT_LOGINS_RESPONSE")
            {
                return msg.GetBodyAsObject<List<string>>();
            }
            if (msg.MessageTypeKey == "REQUEST_CURRENT_LOGINS_EXCEPTION")
            {
                throw msg.GetBodyAsObject<System.Exception>();
            }

            _logger.LogInfo("Zugriff Lizenz fehlgeschlagen (Fehlerhafte Kommunikation).");
            throw new Exception("Zugriff Lizenz fehlgeschlagen (Fehlerhafte Kommunikation).");
        }

        /// <summary>
        /// meldet den Benutzer vom Lizenzserver ab
        /// </summary>
        /// <param name="user">Benutzer</param>
        /// <returns></returns>
        public void LogOut(string user)
        {
            // Sends RETURN_LICENSE with a null body and does not wait for a reply.
            _client.SendMessageToServer(new CommunicationMessage("RETURN_LICENSE", (string)null));
        }

        /// <summary>
        /// Each read builds a new DongleLizenz with new Lizenznehmer and module objects, so a
        /// caller editing those does not change _lizenz. Reading it before GetLicenseInfo has
        /// stored a license throws, because _lizenz is null.
        /// </summary>
        public ILizenz LizenzInformationen 
        { 
            get
            {
                var info = new DongleLizenz();

                info.GesamtzahlBenutzer = _lizenz.GesamtzahlBenutzer;
                info.Laufzeit = _lizenz.Laufzeit;

                info.Lizenznehmer = new DongleLizenznehmer();
                info.Lizenznehmer.Firmenname = _lizenz.Lizenznehmer.Firmenname;
                info.Lizenznehmer.Name = _lizenz.Lizenznehmer.Name;
                info.Lizenznehmer.Ort = _lizenz.Lizenznehmer.Ort;
                info.Lizenznehmer.PLZ = _lizenz.Lizenznehmer.PLZ;
                info.Lizenznehmer.Strasse = _lizenz.Lizenznehmer.Strasse;
                info.Lizenznehmer.VaillantLizenzNummer = _lizenz.Lizenznehmer.VaillantLizenzNummer;

                DongleLizenzmodul dlzm;
                IModul mod;
                // Each stored module becomes a new DongleModul in info.ProgramModule; this relies
                // on the DongleLizenz constructor creating that list, since it is not assigned
                // here.
                foreach (DongleLizenzmodul item in _lizenz.ProgramModule)
                {
                    dlzm = item;
                    mod = new DongleModul();

                    mod.Ablaufdatum = dlzm.Ablaufdatum;
                    mod.GesamtzahlLizenzen = dlzm.GesamtzahlLizenzen;
                    ((DongleModul)mod).SetzeID(dlzm.ID);
                    mod.Name = dlzm.Name;

                    info.ProgramModule.Add(mod);
                }

                info.Seriennummer = _lizenz.Seriennummer;
                info.Updatenummer = _lizenz.Updatenummer;
                return info;
            }
        }

        /// <summary>
        /// Registers the communication module with the ServerDiscoveryPort setting, which is null
        /// when unset, plus the client module. Initalize resolves the factory and the logger from
        /// the built container.
        /// </summary>
        private static IContainer CreateDependencyResolver()
        {
            var builder = new ContainerBuilder();
            builder.RegisterModule(new CommunicationModule(GetInteger("ServerDiscoveryPort"), "License client"));
            builder.RegisterModule(new CommunicationClientModule());

            return builder.Build();
        }

        /// <summary>
        /// Returns null for a missing or whitespace setting and the parsed value otherwise. For
        /// example, "8600" gives 8600, while "abc" throws ConfigurationErrorsException naming the
        /// key.
        /// </summary>
        private static int? GetInteger(string appsettingsKey)
        {
            var stringValue = ConfigurationManager.AppSettings[appsettingsKey];
            if (string.IsNullOrWhiteSpace(stringValue))
            {
                return null;
            }

            int integerValue;
            if (!int.TryParse(stringValue, out integerValue))
            {
                throw new ConfigurationErrorsException("The AppSetting with the key \"" + appsettingsKey + "\" is not a valid integer.");
            }

            return integerValue;
        }
    }
}

/*
 * Console client that resolves a communication client from an Autofac container and connects to
 * the license server address from the app settings, or to a default address. It also prints any
 * connection errors that arrive later. It then requests license info and prints the serial number
 * and licensee. Only after that succeeds does it request a license for the current user name and
 * print the result. Each of the two phases prints its own exceptions.
 */
using System;
using System.Configuration;
using Autofac;
using Alvedor.Communication;
using Alvedor.Communication.Client;
using ALVEDOR.Common.Softwareschutz.bnNETLizenz.torraLia;
using System.Runtime.CompilerServices;

namespace LicensingTestClient
{
    internal class Program
    {
        private static ICommunicationClient _client;

        private static void Main(string[] args)
        {
            // RunClient is async void and returns at its first await, so Main continues at once;
            // ReadLine keeps the process alive in the meantime.
            RunClient();
            Console.WriteLine("Client läuft ...");
            Console.ReadLine();
        }

        private static async void RunClient()
        {
            var container = CreateDependencyResolver();
            var communicationClientFactory = container.Resolve<ICommunicationClientFactory>();
            var logger = container.Resolve<ILogger>();

            try
            {
                // A malformed address makes the Uri constructor throw, and the catch prints it. In
                // that case _client stays null, so the first send throws and ends in the second
                // catch.
                var url = new Uri(ConfigurationManager.AppSettings["LicenseServerUrl"] ?? "http://licenseserver.example:8564");
                _client = communicationClientFactory.ConnectToServer(url);
                _client.Verbindungsfehler += _client_Verbindungsfehler;
                Console.WriteLine("Licensing server found. Url: {0}.", url);
            }
            catch (Exception e)
            {
                Console.WriteLine("Error during search for licensing server. Exception: {0}", e);
            }

            try
            {
                CommunicationMessage response =
                   await _client.SendMessageToServerAndRetrieveResponse(new CommunicationMessage("REQUEST_LICENSE_INFO"), TimeSpan.FromSeconds(5));

                {
                    var lizenzInfo = (DongleLizenz)null;
                    // Any reply other than the matching key with a body prints a denial and
                    // returns, so no license is requested.
                    if (response.MessageTypeKey == "REQUEST_LICENSE_INFO_RESPONSE" && response.Body != null)
                    {
                        lizenzInfo = response.GetBodyAsObject<DongleLizenz>();
                        var info = "LizenzInfo:\nS/N: " + lizenzInfo.SeriennummerSerialisiert + "\nLizenznehmer: " + lizenzInfo.Lizenznehmer.Name + "\n";
                        Console.WriteLine(info);
                    }
                    else
                    {
                        Console.WriteLine("License request denied.");
                        return;
                    }
                }
                // The string constructor puts the user name into the body as it is, not as JSON.
                response =
                   await _client.SendMessageToServerAndRetrieveResponse(new CommunicationMessage("REQUEST_LICENSE", Environment.UserName), TimeSpan.FromSeconds(5));
                // A wrong key means denial, an empty body means acceptance, and any other body
                // text is printed.
                if (response.MessageTypeKey != "REQUEST_LICENSE_RESPONSE")
                    Console.WriteLine("License request denied.");
                else if (response.Body == null)
                    Console.WriteLine("License request accepted.");
                else
                    Console.WriteLine(response.Body);
            }
            catch (Exception e)
            {
                Console.WriteLine("Error during communication with licensing server. Exception: {0}", e);
            }
        }

        private static void _client_Verbindungsfehler(object sender, Exception e)
        {
            Console.WriteLine(e.ToString());
        }

        private static IContainer CreateDependencyResolver()
        {
            var builder = new ContainerBuilder();
            builder.RegisterModule(new CommunicationModule(GetInteger("ServerDiscoveryPort"), "License client"));
            builder.RegisterModule(new CommunicationClientModule());
            return builder.Build();
        }

        /// <summary>
        /// A missing or blank setting gives null, and text that is not an integer throws. For
        /// example, "42a" throws, while " 42 " gives 42 because TryParse accepts surrounding
        /// spaces.
        /// </summary>
        private static int? GetInteger(string appsettingsKey)
        {
            var key = ConfigurationManager.AppSettings[appsettingsKey];
            if (string.IsNullOrWhiteSpace(key))
                return (int?)null;
            int result;
            if (!int.TryParse(key, out result))
                throw new ConfigurationErrorsException("The AppSetting with the key \"" + appsettingsKey + "\" is not a valid integer.");
            return result;
        }
    }
}

/*
 * Creates communication clients from injected dependencies. FindServerInLocalSubnet runs broadcast
 * discovery on a background task, using the retry interval taken from the settings object.
 * ConnectToServer builds a SignalR-based client for a given URL, and that client starts connecting
 * as soon as it is constructed.
 */
using System;
using System.Threading.Tasks;

namespace Alvedor.Communication.Client
{
  internal class SignalRBasedCommunicationClientFactory : ICommunicationClientFactory
  {
    private readonly ILogger _logger;
    private readonly TimeSpan _searchRetryInterval;
    private readonly ICommunicationServerDiscovery _serverDiscovery;

    public SignalRBasedCommunicationClientFactory(
      ILogger logger,
      SignalRBasedCommunicationClientFactorySetting settings,
      ICommunicationServerDiscovery serverDiscovery)
    {
      if (logger == null) throw new ArgumentNullException("logger");
      if (settings == null) throw new ArgumentNullException("settings");
      if (serverDiscovery == null) throw new ArgumentNullException("serverDiscovery");

      _logger = logger;
      _searchRetryInterval = settings.SearchRetryInterval;
      _serverDiscovery = serverDiscovery;
    }

    public Task<Uri> FindServerInLocalSubnet(TimeSpan? timeout = null)
    {
      // A null timeout becomes 5 seconds; zero or negative values throw synchronously, before any
      // task is started.
      if (timeout == null)
      {
        timeout = TimeSpan.FromSeconds(5);
      }
      else if (timeout <= TimeSpan.Zero)
      {
        throw new ArgumentException("The timeout must not be negative nor 0.", "timeout");
      }

      _logger.LogInfo("Starting search for communication server.");

      return Task.Factory.StartNew(
        () =>
        {
          // Runs on a thread-pool task; timeout.Value cannot fail here because timeout was made
          // non-null above.
          var serverUri = _serverDiscovery.FindServerViaBroadcast(_searchRetryInterval, timeout.Value);

          // A null discovery result faults the returned task, so a caller awaiting it sees this
          // exception.
          if (serverUri == null) throw new Exception("Communication server not found.");

          return serverUri;
        });
    }

    public ICommunicationClient ConnectToServer(Uri url)
    {
      _logger.LogDebug("Creating communication client connected to: " + url);

      // Returns without waiting for the connection; the client awaits it internally before each
      // send.
      return new SignarlRBaseCommunicationClient(_logger, url);
    }
  }
}

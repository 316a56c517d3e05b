/*
 * Finds a communication server on the local network by UDP broadcast, and answers such searches on
 * the server side. A client calls FindServerViaBroadcast, which binds a UDP client to a free port
 * and starts a receive loop. That loop starts a broadcast loop on the same client, and the search
 * ends when a reply carrying a server URL arrives or the timeout cancels the shared token. A
 * server calls SetupServerDiscoveryListener, which binds to the discovery port and answers each
 * exact request text with its own address in the requester's subnet; disposing the returned object
 * stops it.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;

namespace Alvedor.Communication
{
    internal class CommunicationServerDiscovery : ICommunicationServerDiscovery
    {
        #region variables

        /// <summary>
        /// Request and response are plain text; a reply is the response text directly followed by
        /// the server URL.
        /// </summary>
        private const string _SEARCH_FOR_SERVER_REQUEST = "FindServerInLocalSubnetRequest";

        private const string _SEARCH_FOR_SERVER_RESPONSE = "FindServerInLocalSubnetResponse";

        private readonly ILogger _logger;

        private readonly IUdpClientFactory _udpClientFactory;

        private readonly IRandomRetryDelay _retryDelay;

        private readonly ISubnetHelper _subnetHelper;

        private readonly int _port;

        private readonly StringComparer _stringComparer;

        #endregion

        #region constructor

        public CommunicationServerDiscovery(ILogger logger, IUdpClientFactory udpClientFactory, IRandomRetryDelay retryDelay, ISubnetHelper subnetHelper, CommunicationServerDiscoverySettings settings)
        {
            if (udpClientFactory == null)
                throw new ArgumentNullException("udpClientFactory");

            if (retryDelay == null)
                throw new ArgumentNullException("retryDelay");

            if (settings == null)
                throw new ArgumentNullException("settings");

            // This port is both the broadcast target and the listener's binding port, so it must
            // be a valid UDP port.
            if (settings.Port < 1 || settings.Port > 65535)
                throw new ArgumentException("The port must be between 1 and 65535.", "settings");

            this._logger = logger;
            this._udpClientFactory = udpClientFactory;
            this._retryDelay = retryDelay;
            this._subnetHelper = subnetHelper;
            this._port = settings.Port;
            this._stringComparer = settings.StringComparer;
        }

        #endregion

        #region public methods

        /// <summary>
        /// Returns the URL sent by the first server that answers, or null when the timeout passes
        /// first. Argument errors are thrown before anything is logged; any later failure is logged
        /// as an error and rethrown.
        /// </summary>
        public Uri FindServerViaBroadcast(TimeSpan retryInterval, TimeSpan timeout)
        {
            if (retryInterval <= TimeSpan.Zero)
                throw new ArgumentException("Retry interval must not be negative nor 0.");

            if (timeout <= TimeSpan.Zero)
                throw new ArgumentException("Timeout must not be negative nor 0.");

            this._logger.LogInfo("Starting search for communication server. Timeout: {0}, Retry interval: {1}.", timeout, retryInterval);

            try
            {
                // The token cancels itself after the timeout and is shared by the receive and
                // broadcast loops. The client binds to port 0, a free port picked by the system,
                // and replies come back to it because requests are sent from the same client.
                using (var cancellationTokenSource = new CancellationTokenSource(timeout))
                using (var client = this._udpClientFactory.Create(0))
                {
                    try
                    {
                        var serverUrlTask = this.StartReceivingTask(retryInterval, client, cancellationTokenSource.Token);

                        // Throws OperationCanceledException when the timeout fires first, which
                        // leads to the null return below.
                        serverUrlTask.Wait(cancellationTokenSource.Token);

                        this._logger.LogInfo("Communication server found. Url: {0}.", serverUrlTask.Result);

                        return new Uri(serverUrlTask.Result);
                    }
                    catch (OperationCanceledException exception)
                    {
                        this._logger.LogDebug("Search for communication server has been aborted. Exception: {0}", exception);

                        return null;
                    }
                    finally
                    {
                        // Cancelling on every exit, including success, ends the broadcast loop
                        // before the token source is disposed.
                        cancellationTokenSource.Cancel();
                    }
                }
            }
            catch (Exception exception)
            {
                // Any other failure, such as a faulted receive task or an invalid URL, is logged
                // and rethrown unchanged.
                this._logger.LogError("Exception occurred during search for communication server. Exception: {0}", exception);

                throw;
            }
        }

        /// <summary>
        /// Runs the receive loop on a background task whose result is the text after the response
        /// prefix of the first matching datagram. Datagrams without the prefix are skipped, and the
        /// loop receives again until cancelled.
        /// </summary>
        private Task<string> StartReceivingTask(TimeSpan retryInterval, IUdpClient client, CancellationToken cancallationToken)
        {
            var task = Task.Factory.StartNew(() =>
            {
                var broadcastingWasStarted = false;

                do
                {
                    // The receive is started before the first broadcast, so it is already pending
                    // when the first request goes out.
                    var responseTask = client.ReceiveAsync();

                    if (!broadcastingWasStarted)
                    {
                        this.StartBroadcastingTask(client, retryInterval, cancallationToken);

                        broadcastingWasStarted = true;
                    }

                    // On timeout this throws OperationCanceledException, which ends the task as
                    // cancelled.
                    responseTask.Wait(cancallationToken);

                    var response = responseTask.Result.Message;
                    if (response == null) continue;

                    if (!response.StartsWith(CommunicationServerDiscovery._SEARCH_FOR_SERVER_RESPONSE)) continue;

                    return response.Substring(CommunicationServerDiscovery._SEARCH_FOR_SERVER_RESPONSE.Length, response.Length - CommunicationServerDiscovery._SEARCH_FOR_SERVER_RESPONSE.Length);
                } while (!cancallationToken.IsCancellationRequested);

                return null;
            }, cancallationToken);

            return task;
        }

        /// <summary>
        /// Sends the request to the limited broadcast address on the discovery port until the token
        /// is cancelled, pausing between sends. A failed send is logged and does not stop the loop.
        /// </summary>
        private void StartBroadcastingTask(IUdpClient client, TimeSpan retryInterval, CancellationToken cancallationToken)
        {
            Task.Factory.StartNew(() =>
                {
                    try
                    {
                        var endPoint = new IPEndPoint(IPAddress.Broadcast, this._port);

                        this._logger.LogDebug("Server discovery broadcast. IP endpoint: {0}", endPoint);

                        while (!cancallationToken.IsCancellationRequested)
                        {
                            try
                            {
                                client.Send(CommunicationServerDiscovery._SEARCH_FOR_SERVER_REQUEST, endPoint);
                            }
                            catch (SocketException exception)
                            {
                                this._logger.LogError("Error during server discovery broadcast. {0}", exception);
                            }

                            // With the default 200 ms interval, each pause lasts 201 to 299 ms,
                            // and cancellation is noticed only after the pause ends.
                            Thread.Sleep(retryInterval + this._retryDelay.GetRetryDelay());
                        }
                    }
                    catch (OperationCanceledException)
                    {
                    }

                    this._logger.LogDebug("Server discovery broadcast has been stopped.");
                }
                , cancallationToken);
        }

        /// <summary>
        /// Binds a UDP client to the discovery port and runs the listener loop in the background.
        /// The returned object disposes the client and then the token source, and disposing the
        /// client is what ends the loop.
        /// </summary>
        public IDisposable SetupServerDiscoveryListener(int communicationServerPort)
        {
            this._logger.LogInfo("Starting server discovery UDP listener. Discovery port: {0}, communication server port: {1}", this._port, communicationServerPort);

            var cancellationTokenSource = new CancellationTokenSource();

            var client = this._udpClientFactory.Create(this._port);

            Task.Factory.StartNew(() => this.ServerDiscoveryListener(client, cancellationTokenSource, communicationServerPort), cancellationTokenSource.Token);

            return new DisposableWrapper(new IDisposable[] { client, cancellationTokenSource });
        }

        /// <summary>
        /// Answers each datagram whose whole text equals the request, using the configured
        /// comparer. The reply is the response prefix followed by a URL built from this host's
        /// address in the sender's subnet and the given server port. An error for one datagram is
        /// logged and the loop continues; ObjectDisposedException, raised once the client is
        /// disposed, ends it.
        /// </summary>
        private async Task ServerDiscoveryListener(IUdpClient client, CancellationTokenSource cancellationTokenSource, int communicationServerPort)
        {
            do
            {
                try
                {
                    var response = await client.ReceiveAsync();

                    if (this._stringComparer.Equals(response.Message, CommunicationServerDiscovery._SEARCH_FOR_SERVER_REQUEST))
                    {
                        var address = this._subnetHelper.GetOwnAddressInSameSubnet(response.RemoteEndPoint.Address);
                        var serverUrl = new UriBuilder("http", address.ToString(), communicationServerPort);

                        this._logger.LogInfo("Server discovery request received. Remote endpoint: {0}. Sending following communication server url: {1}", response.RemoteEndPoint.Address, serverUrl);

                        client.Send(CommunicationServerDiscovery._SEARCH_FOR_SERVER_RESPONSE + serverUrl, response.RemoteEndPoint);
                    }
                }
                catch (ObjectDisposedException)
                {
                    break;
                }
                catch (Exception exception)
                {
                    this._logger.LogError("Error during processing server discovery request. {0}", exception);
                }
            } while (!cancellationTokenSource.IsCancellationRequested);
        }

        /// <summary>
        /// Disposes several objects in list order as one. Each object gets its Dispose call even
        /// when an earlier one throws, and all failures are then thrown together in one
        /// AggregateException.
        /// </summary>
        private sealed class DisposableWrapper : IDisposable
        {
            private readonly IList<IDisposable> _disposables;

            public DisposableWrapper(IList<IDisposable> disposables)
            {
                if (disposables == null)
                    throw new ArgumentNullException("disposables");

                this._disposables = disposables;
            }

            public void Dispose()
            {
                var exceptions = new List<Exception>();

                foreach (var disposable in _disposables)
                {
                    try
                    {
                        disposable.Dispose();
                    }
                    catch (Exception exception)
                    {
                        exceptions.Add(exception);
                        continue;
                    }
                }

                if (exceptions.Count > 0) 
                    throw new AggregateException("At least one exception occurred while disposing objects. See inner exception for more information.", exceptions);
            }
        }

        #endregion
    }
}

/*
 * SignalR client for the CommunicationServerHub. The constructor registers handlers for the
 * server's one-way and request/response calls, then starts the connection without waiting.
 * Incoming messages surface through MessageReceivedFromServer; for request/response calls, the
 * ResponseMessage left on the event args is sent back through ProcessClientResponse together with
 * the server's request ID. Both send methods first await the stored connection task. A connection
 * error disposes the connection and then raises Verbindungsfehler.
 */
using System;
using System.Threading.Tasks;

using Microsoft.AspNet.SignalR.Client;

namespace Alvedor.Communication.Client
{
  internal class SignarlRBaseCommunicationClient : ICommunicationClient, IDisposable
  {
    private readonly ILogger _logger;
    /// <summary>
    /// Task returned by Start; it is awaited before each send so that invocations wait for the
    /// connection.
    /// </summary>
    private readonly Task _connectionTask;
    private readonly HubConnection _connection;
    private readonly IHubProxy _hubProxy;

    public event EventHandler<MessageEventArgs> MessageReceivedFromServer;
    public event EventHandler<Exception> Verbindungsfehler;

    public SignarlRBaseCommunicationClient(ILogger logger, Uri serverUrl)
    {
      if (logger == null) throw new ArgumentNullException("logger");
      if (serverUrl == null) throw new ArgumentNullException("serverUrl");

      _logger = logger;
      _connection = new HubConnection(serverUrl.ToString());
      _connection.Error += OnConnectionError;
      _hubProxy = _connection.CreateHubProxy("CommunicationServerHub");

      // The proxy and its handlers are set up before Start, since the SignalR client needs hub
      // proxies to exist before the connection starts.
      _hubProxy.On<CommunicationMessage>(
        "ProcessOneWayMessage",
        message =>
        {
          _logger.LogDebug(
            "Received call of \"ProcessOneWayMessage\", raising event \"MessageReceivedFromServer\". Server url: {0}.",
            serverUrl);
          try
          {
            // Copying the delegate keeps a subscriber that unsubscribes between the check and the
            // call from causing a null invocation.
            var handler = MessageReceivedFromServer;
            if (handler != null)
              handler(this, new MessageEventArgs(message));
          }
          catch (Exception ex)
          {
            _logger.LogError(
              "Error during raising event \"MessageReceivedFromServer\". Server url: {0}. Exception: {1}",
              serverUrl,
              ex);
            throw;
          }
        });

      _hubProxy.On<Guid, CommunicationMessage>(
        "ProcessRequestResponseMessage",
        (requestId, message) =>
        {
          _logger.LogDebug(
            "Received call of \"ProcessRequestResponseMessage\", raising event \"MessageReceivedFromServer\" and sending response back to server. Server url: {0}.",
            serverUrl);
          try
          {
            var handler = MessageReceivedFromServer;
            // Handlers may set ResponseMessage on these args; whatever it holds afterwards is sent
            // back, even when nobody is subscribed.
            var messageEventArgs = new MessageEventArgs(message, true);

            if (handler != null)
              handler(this, messageEventArgs);

            // The returned task is not awaited; requestId is passed back unchanged with the
            // response.
            _hubProxy.Invoke("ProcessClientResponse", requestId, messageEventArgs.ResponseMessage);
          }
          catch (Exception ex)
          {
            _logger.LogError(
              "Error during raising event \"MessageReceivedFromServer\" and sending response back to server. Server url: {0}. Request ID: {1} Exception: {2}",
              serverUrl,
              requestId,
              ex);
            throw;
          }
        });

      logger.LogInfo("Connecting to server with the url: " + serverUrl);

      _connectionTask = _connection.Start();
    }

    private void OnConnectionError(Exception obj)
    {
      try
      {
        // Exceptions from disposing are swallowed so the error event below is still raised.
        Disconnect();
      }
      catch (Exception)
      {
      }

      try
      {
        var handler = Verbindungsfehler;
        if (handler != null) handler(this, obj);
      }
      catch (Exception ex2)
      {
        // Subscriber exceptions are only logged, because this runs inside the connection's Error
        // callback.
        _logger.LogError(
          "Error during raising event \"Verbindungsfehler\". Exception: {0}",
          ex2);
      }
    }
    /// <summary>
    /// If Start faulted, every later await rethrows that failure, so every subsequent send fails.
    /// </summary>
    public async Task<string> WaitForConnectionToComplete()
    {
      await _connectionTask;

      return _connection.ConnectionId;
    }

    /// <summary>
    /// Because the method is async void, callers cannot await it; connection and invoke failures
    /// are only logged.
    /// </summary>
    public async void SendMessageToServer(CommunicationMessage message)
    {
      _logger.LogDebug("Sending message to server.");

      try
      {
        await WaitForConnectionToComplete();
        await _hubProxy.Invoke("ProcessOneWayMessage", message);
      }
      catch (Exception ex)
      {
        _logger.LogError("Error during sending message to server. Exception: {0}.", ex);
      }
    }
    public async Task<CommunicationMessage> SendMessageToServerAndRetrieveResponse(
      CommunicationMessage message,
      TimeSpan? timeout = null)
    {
      _logger.LogDebug(
        "Sending message to server that requires a response. Timeout: {0}.",
        timeout.HasValue ? timeout.ToString() : "none");

      try
      {
        await WaitForConnectionToComplete();
        var requestTask = _hubProxy.Invoke<CommunicationMessage>("ProcessRequestResponseMessage", message);

        // Wait blocks the calling thread. For example, with a 2-second timeout and a reply after 3
        // seconds, a TimeoutException is thrown and the request keeps running. Without a timeout,
        // the call waits for the server indefinitely.
        if (timeout.HasValue && !requestTask.Wait(timeout.Value))
          throw new TimeoutException(string.Format("Licensing server didn't respond in {0}.", timeout));

        return await requestTask;
      }
      catch (Exception ex)
      {
        _logger.LogError("Error during sending message to server and waiting for response. Exception: {0}.", ex);
        // Rethrown after logging so callers see the timeout or hub error.
        throw;
      }
    }

    public void Disconnect()
    {
      _logger.LogInfo("Disconnecting from server.");

      // The connection field is readonly and never recreated, so this client cannot be reused
      // after disposal.
      _connection.Dispose();
    }

    public void Dispose()
    {
      Disconnect();
    }
  }
}

/*
 * Contract for a connected client: one-way sends, request/response sends with an optional timeout,
 * disconnecting, and events for server messages and connection errors.
 */
using System;
using System.Threading.Tasks;

namespace Alvedor.Communication.Client
{
  public interface ICommunicationClient
  {
    void Disconnect();
    void SendMessageToServer(CommunicationMessage message);

    Task<CommunicationMessage> SendMessageToServerAndRetrieveResponse(
      CommunicationMessage message,
      TimeSpan? timeout = null);

    event EventHandler<MessageEventArgs> MessageReceivedFromServer;
    event EventHandler<Exception> Verbindungsfehler;
  }
}

/*
 * Contract for locating a server on the local subnet and connecting a client to a URL.
 */
using System;
using System.Threading.Tasks;

namespace Alvedor.Communication.Client
{
  public interface ICommunicationClientFactory
  {
    Task<Uri> FindServerInLocalSubnet(TimeSpan? timeout = null);

    ICommunicationClient ConnectToServer(Uri url);
  }
}

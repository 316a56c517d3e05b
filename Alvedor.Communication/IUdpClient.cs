/*
 * Text-based UDP client that receives decoded datagrams with their sender and sends strings to an
 * endpoint.
 */
using System;
using System.Net;
using System.Threading.Tasks;

namespace Alvedor.Communication
{
    internal interface IUdpClient : IDisposable
    {
        Task<UdpResponse> ReceiveAsync();

        void Send(string message, IPEndPoint endPoint);
    }
}

/*
 * Creates UDP clients bound to a given local port.
 */
namespace Alvedor.Communication
{
    internal interface IUdpClientFactory
    {
        #region methods

        IUdpClient Create(int serverPort);

        #endregion
    }
}

/*
 * Supplies the built-in communication defaults through the shared Global instance: discovery port
 * 8563, server port 8564, UTF-8 messages, culture-invariant comparison, a 200 ms search retry
 * interval and a 2 s server response timeout. The setters are private, so these values can only be
 * set inside this class.
 */
using System;
using System.Text;

namespace Alvedor.Communication
{
    public class DefaultValues : IDefaultValues
    {
        #region public properties

        public static readonly IDefaultValues Global = new DefaultValues()
        {
            ServerDiscoveryPort = 8563,
            ServerPort = 8564,
            MessageEncoding = Encoding.UTF8,
            StringComparer = StringComparer.InvariantCulture,
            SearchRetryInterval = TimeSpan.FromMilliseconds(200),
            ServerResponseTimeout = TimeSpan.FromSeconds(2),
        };

        #endregion

        #region properties

        public int ServerDiscoveryPort { get; private set; }

        public int ServerPort { get; private set; }

        public Encoding MessageEncoding { get; private set; }

        public StringComparer StringComparer { get; private set; }

        public TimeSpan SearchRetryInterval { get; private set; }

        public TimeSpan ServerResponseTimeout { get; private set; }

        #endregion
    }
}

/*
 * Holds the discovery port and the comparer used to match request text; a null comparer reads back
 * as the culture-invariant comparer, so the getter never returns null.
 */
using System;

namespace Alvedor.Communication
{
    internal class CommunicationServerDiscoverySettings
    {
        #region variables

        private StringComparer _stringComparer;

        #endregion

        #region constructors

        public CommunicationServerDiscoverySettings()
        {
        }

        public CommunicationServerDiscoverySettings(int port)
        {
            this.Port = port;
        }

        #endregion

        #region properties

        public int Port { get; set; }

        public StringComparer StringComparer
        {
            get { return this._stringComparer ?? StringComparer.InvariantCulture; }
            set { this._stringComparer = value; }
        }

        #endregion
    }
}

using System;

namespace Alvedor.Communication
{
    /// <summary>
    /// Eine Nachricht vom Server; verlangt der Server eine Antwort, legt der Empfänger sie in ResponseMessage.
    /// </summary>
    public class MessageEventArgs : EventArgs
    {
        #region constructors

        public MessageEventArgs(CommunicationMessage message)
            : this(message, false)
        {
        }

        public MessageEventArgs(CommunicationMessage message, bool requiresResponse)
        {
            this.Message = message;
            this.RequiresResponse = requiresResponse;
        }

        #endregion

        #region properties

        public CommunicationMessage Message { get; private set; }

        public bool RequiresResponse { get; private set; }

        public CommunicationMessage ResponseMessage { get; set; }

        #endregion
    }
}

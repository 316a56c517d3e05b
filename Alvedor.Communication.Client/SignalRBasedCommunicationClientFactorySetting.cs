/*
 * Carries the search retry interval from the module registration into the factory, which passes it
 * to broadcast discovery.
 */
using System;

namespace Alvedor.Communication.Client
{
  internal class SignalRBasedCommunicationClientFactorySetting
  {
    public TimeSpan SearchRetryInterval { get; set; }

    public SignalRBasedCommunicationClientFactorySetting(TimeSpan searchRetryInterval)
    {
      SearchRetryInterval = searchRetryInterval;
    }
  }
}

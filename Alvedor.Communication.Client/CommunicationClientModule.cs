/*
 * Autofac module that registers the client factory per lifetime scope, together with a settings
 * object carrying the search retry interval, which defaults from the global values.
 */
using System;

using Autofac;

namespace Alvedor.Communication.Client
{
  public class CommunicationClientModule : Module
  {
    public TimeSpan SearchRetryInterval { get; set; }

    public CommunicationClientModule()
    {
      SearchRetryInterval = DefaultValues.Global.SearchRetryInterval;
    }

    protected override void Load(ContainerBuilder builder)
    {
      base.Load(builder);

      // The lambda reads SearchRetryInterval at resolve time, so a value set after Load still
      // reaches the factory.
      builder.Register(context => new SignalRBasedCommunicationClientFactorySetting(SearchRetryInterval))
             .AsSelf()
             .InstancePerLifetimeScope();

      builder.RegisterType<SignalRBasedCommunicationClientFactory>()
             .As<ICommunicationClientFactory>()
             .InstancePerLifetimeScope();
    }
  }
}

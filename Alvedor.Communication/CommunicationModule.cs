/*
 * Autofac module that wires up server discovery: a settings object built from the given or default
 * discovery port and the string comparer, an NLog-backed logger, the random retry delay, the
 * subnet helper, a UDP client factory using the message encoding, and the discovery service
 * itself. The registrations capture this module, so MessageEncoding and StringComparer are read
 * each time a component is resolved, not when Load runs.
 */
using System;
using System.Text;
using Autofac;
using Newtonsoft.Json;

namespace Alvedor.Communication
{
    public class CommunicationModule : Module
    {
        #region variables

        private readonly string _loggerName;

        private readonly int _serverDiscoveryPort;

        #endregion

        #region Contructor

        public CommunicationModule(int? serverDiscoveryPort, string loggerName)
        {
            var defaultValues = DefaultValues.Global;


            _loggerName = loggerName;
            // A null port falls back to the global default, 8563.
            _serverDiscoveryPort = serverDiscoveryPort ?? defaultValues.ServerDiscoveryPort;
            this.MessageEncoding = defaultValues.MessageEncoding;
            this.StringComparer = defaultValues.StringComparer;
        }

        #endregion

        #region properties

        public Encoding MessageEncoding { get; set; }

        public System.StringComparer StringComparer { get; set; }

        #endregion

        #region methods

        #region autofac

        protected override void Load(ContainerBuilder builder)
        {
            base.Load(builder);

            // Settings, factory and discovery service are shared within one lifetime scope; the
            // other registrations give a new instance per resolve.
            builder.Register(context => new CommunicationServerDiscoverySettings() { Port = this._serverDiscoveryPort, StringComparer = this.StringComparer}).AsSelf().InstancePerLifetimeScope();
            builder.Register(context => new NLogBasedLogger(this._loggerName)).As<ILogger>();
            builder.RegisterType<RandomRetryDelay>().As<IRandomRetryDelay>();
            builder.RegisterType<SubnetHelper>().As<ISubnetHelper>();
            builder.Register(context => new UdpClientFactory(this.MessageEncoding)).As<IUdpClientFactory>().InstancePerLifetimeScope();
            builder.RegisterType<CommunicationServerDiscovery>().As<ICommunicationServerDiscovery>().InstancePerLifetimeScope();
        }

        #endregion

        #endregion
    }
}

/*
 * Builds net.tcp endpoints for the IAtivador and IMonitor services on loopback ports 8730 and
 * 8731. Servers get hosts and clients get channel proxies. Both sides take their binding from
 * Bind() and their address from the same string helpers, so client and host settings match.
 */
using System;




using System.ServiceModel;

using System.ServiceModel.Channels;



namespace Bradabex.Servicos.GerenciadorIndustrial.Common
{
    public class Tools
    {

        public Tools()
        {
        }

        private static string Ip()
        {

            return "127.0.0.1";

        }

        private static string Protocolo()
        {

            return "net.tcp";

        }

        private static System.ServiceModel.Channels.Binding Bind()
        {

            // Sets no transport security, buffered transfer and at most one connection, and
            // rejects any message larger than 65536 bytes.
            return new NetTcpBinding(System.ServiceModel.SecurityMode.None) {TransferMode = TransferMode.Buffered, MaxBufferPoolSize = 524288, MaxBufferSize = 65536, MaxConnections = 1, MaxReceivedMessageSize = 65536};

        }

        private static string Ativador()
        {

            return Protocolo() + "://" + Ip() + ":8730/ativador";

        }

        public static Uri UrlAtivador()
        {

            return new Uri(Ativador());

        }

        public static ServiceHost ServidorAtivador(IAtivador Ativador)
        {

            // The host wraps the given instance and is returned unopened, so the caller must call
            // Open.
            ServiceHost srv = new ServiceHost(Ativador);

            srv.AddServiceEndpoint(typeof(IAtivador), Bind(), UrlAtivador());

            return srv;

        }

        public static IAtivador ClienteAtivador()
        {

            // Each call creates a new factory and a new channel.
            return new ChannelFactory<IAtivador>(Bind(), new EndpointAddress(Ativador())).CreateChannel();

        }

        private static string Monitor()
        {

            return Protocolo() + "://" + Ip() + ":8731/monitor";

        }

        public static Uri UrlMonitor()
        {

            return new Uri(Monitor());

        }

        public static ServiceHost ServidorMonitor(IMonitor Monitor)
        {

            ServiceHost srv = new ServiceHost(Monitor);

            srv.AddServiceEndpoint(typeof(IMonitor), Bind(), UrlMonitor());

            return srv;

        }

        public static IMonitor ClienteMonitor()
        {

            return new ChannelFactory<IMonitor>(Bind(), new EndpointAddress(Monitor())).CreateChannel();

        }

    }

}

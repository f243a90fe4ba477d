/*
 * Holds one shared WCF client for the Noemi web service. It is built on first access and discarded
 * by Close, so the next access builds a new one. The endpoint comes from the ServiceNoemi app
 * setting, with a built-in HTTPS address used when the setting is absent.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Net;
using System.Resources;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Wrapper NoemiService
    /// </summary>
    /// <remarks>
    /// Singleton pour WCF basicHttpBinding, thread-safe
    /// Pas de support WCF SOAP 1.1 pour windows xp SP2 sans TLS 1.0.
    /// TLS 1.1 et TLS 1.2 désactivés par défaut dans .NET 4.0, les activer :
    /// <add name="Net4TlsHandler_Net4" type="S_Registry.SchUseStrongCrypto,S_Registry" />
    /// TLS 1.1 est disponible dans .NET 4.6
    /// </remarks>
    /// <create>03/04/2012</create>
    /// <modified>08/10/2014</modified>
    public sealed class S_NoemiService
    {
        /// <summary>
        /// The volatile field and the second null check inside the lock make concurrent first
        /// callers create exactly one instance.
        /// </summary>
        private static volatile S_NoemiService instance;
        private static object syncRoot = new object();
        public ServiceReferenceNoemi.ServiceNoemiClient srv;

        private S_NoemiService()
        {
            // Initialisation Soap 1.1
            BasicHttpBinding binding = new BasicHttpBinding();
            binding.Name = "BasicHttpBinding_IServiceNoemi";
            binding.Security.Mode = BasicHttpSecurityMode.Transport;
            binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.None;

            // This sets TLS 1.2 for every ServicePointManager connection in the process, not only
            // for this client.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

            EndpointAddress endPoint = new EndpointAddress(System.Configuration.ConfigurationManager.AppSettings["ServiceNoemi"] ?? "https://noemiws.service.example/ServiceNoemi.svc");
            // A plain http endpoint cannot use transport security, so security is switched off for
            // it.
            if (endPoint.Uri.Scheme == Uri.UriSchemeHttp) binding.Security.Mode = BasicHttpSecurityMode.None;
            srv = new ServiceReferenceNoemi.ServiceNoemiClient(binding, endPoint);
        }

        public static S_NoemiService Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                            instance = new S_NoemiService();
                    }
                }
                return instance;
            }
        }

        public Boolean isOpen()
        {
            // Created counts as usable because a WCF client opens itself on its first call; a
            // Faulted or Closed client does not count.
            if (srv != null && (srv.State == CommunicationState.Opened || srv.State == CommunicationState.Created))
                return true;
            else
                return false;
        }

        public void Close()
        {
            if (srv != null)
            {
                try
                {
                    srv.Close();
                }
                catch (CommunicationException)
                {
                    // Close can throw when the channel is faulted or times out; Abort then tears
                    // the channel down without a graceful close.
                    srv.Abort();
                }
                catch (TimeoutException)
                {
                    srv.Abort();
                }
                srv = null;
            }

            // Clearing the singleton makes the next Instance call build a fresh client; code still
            // holding the old instance sees srv as null.
            instance = null;
        }
    }
}

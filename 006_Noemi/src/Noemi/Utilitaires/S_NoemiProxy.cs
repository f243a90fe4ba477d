using System;
using System.Net;
using System.Windows.Forms;
using System.Resources;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Elmero Noemi Proxy
    /// </summary>
    /// <remarks>
    /// Singleton proxy global à NOEMI
    /// Ne pas oublier App.Config :
    /// Forcer l'autodetect de la conf du proxy :
    ///    <system.net>
    ///      <defaultProxy useDefaultCredentials="true" />
    ///    </system.net>
    /// </remarks>
    public class S_NoemiProxy
    {
        private const string RegKeyProxyAddress = "pa";
        private const string RegKeyProxyLogin = "pu";
        private const string RegKeyProxyPasswd = "pp";
        private S_WinReg winReg;

        // Clés et IVs pour chiffrement
        private Crypto cryptoPasswd;
        
        // Singleton
        private static volatile S_NoemiProxy instance;
        private static object syncRoot = new object();

        private S_NoemiProxy()
        {
            winReg = S_WinReg.Instance;
            
            #region Config Crypto
            cryptoPasswd = new Crypto("<PROXY_CRYPTO_KEY>"
                , "<PROXY_CRYPTO_IV>");
            #endregion

            // The proxy is set before the credentials, since the credentials attach to whichever
            // default proxy is current.
            initProxy();
            initCredentials();
        }

        public static S_NoemiProxy Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                            instance = new S_NoemiProxy();
                    }
                }
                return instance;
            }
        }


        /// <summary>
        /// The proxy counts as set when the test address does not go to itself.
        /// </summary>
        public bool isProxy
        {
            get
            {
                // Vérifie si WebRequest.DefaultProxy a bien été positionné (ou automatiquement par le système)
                Uri testUri = new Uri("http://www.proxytest.example");
                Uri testProxyUri = WebRequest.DefaultWebProxy.GetProxy(testUri);

                // GetProxy returns the address itself when no proxy applies.
                if (testUri.Host == testProxyUri.Host)
                    return false;
                else
                    return true;
            }
        }

        public bool isCredentials
        {
            get
            {
                // Au moins une authentification fait qu'on a un proxy d'authentification
                if (WebRequest.DefaultWebProxy.Credentials == null)
                    return false;
                else
                    return true;
            }
        }



        /// <summary>
        /// An address that cannot be parsed is ignored and the current proxy stays.
        /// </summary>
        public void initProxy()
        {
            // Lire le proxy stocké
            string proxy = winReg.getNoemiReg(RegKeyProxyAddress);

            // Vérifie qu'il existe
            if (!String.IsNullOrEmpty(proxy))
            {
                try
                {
                    // Création et assignation du proxy à l'API
                    WebRequest.DefaultWebProxy = new WebProxy(proxy);
                }
                catch
                {
                    // do nothing
                }
            }
        }

        public Uri getProxy()
        {
            Uri testUri = new Uri("http://www.proxytest.example");
            Uri testProxyUri = WebRequest.DefaultWebProxy.GetProxy(testUri);

            if (testUri.Host == testProxyUri.Host)
                return null;
            else
                return testProxyUri;
        }

        public void setProxy(string address, int port)
        {
            string strProxy = address + ":" + port.ToString();

            // true sets bypass on local addresses.
            WebRequest.DefaultWebProxy = new WebProxy(strProxy, true);
            initCredentials();

            // On stocke
            winReg.setNoemiReg(RegKeyProxyAddress, strProxy);
        }

        public void resetProxy()
        {
            // Goes back to the system setting and clears the stored address, so the next start
            // also uses the system.
            WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy();

            // On stocke
            winReg.setNoemiReg(RegKeyProxyAddress, "");
        }

        public void initCredentials()
        {
            // Lire les identifiants stockés
            string login = winReg.getNoemiReg(RegKeyProxyLogin);
            string passwd = winReg.getNoemiReg(RegKeyProxyPasswd);

            // Vérifie qu'ils existent
            if (!String.IsNullOrEmpty(login) && !String.IsNullOrEmpty(passwd))
            {
                // A password that fails to decrypt leaves the proxy without credentials.
                try
                {
                    // Déchiffrement du mot de passe
                    string plainPasswd = cryptoPasswd.DecryptString(passwd);

                    // Création et assignation des identifiants au proxy
                    WebRequest.DefaultWebProxy.Credentials = new NetworkCredential(login, plainPasswd);
                }
                catch
                {
                    // do nothing
                }
            }
        }

        /// <summary>
        /// Null when no credentials are set or they are not a NetworkCredential.
        /// </summary>
        public NetworkCredential getCredentials()
        {
            return WebRequest.DefaultWebProxy.Credentials as NetworkCredential;
        }

        /// <summary>
        /// The clear password stays only in memory; only the encrypted form is written.
        /// </summary>
        public void setCredentials(string login, string passwd)
        {
            // Création et assignation des identifiants au proxy
            WebRequest.DefaultWebProxy.Credentials = new NetworkCredential(login, passwd);
            
            // Chiffrement du mot de passe
            string cryptedPasswd = cryptoPasswd.EncryptString(passwd);

            // On stocke
            winReg.setNoemiReg(RegKeyProxyLogin, login);
            winReg.setNoemiReg(RegKeyProxyPasswd, cryptedPasswd);
        }

        public void resetCredentials()
        {
            WebRequest.DefaultWebProxy.Credentials = null;

            // On stocke
            winReg.setNoemiReg(RegKeyProxyLogin, "");
            winReg.setNoemiReg(RegKeyProxyPasswd, "");
        }
    }
}

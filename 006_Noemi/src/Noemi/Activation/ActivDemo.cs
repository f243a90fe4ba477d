/*
 * Keeps the demo activation state for one user. That state is a signature and an encrypted
 * expiration date, cached in the company registry, checked locally and refreshed from the web
 * service. The constructor loads the cached values. verifWeb replaces them with the server reply
 * and records the connection time. verifLocalHash checks the signature against the user code plus
 * the decrypted date and sets isActiv from it. verifLocal asks the server once more when the
 * cached signature fails, and verifWebAuto runs the web check only when ConnectionManagement
 * reports that a connection is due.
 */
using System;
using System.Resources;
using System.Reflection;
using Noemi.Utilitaires;
using Noemi.ServiceReferenceNoemi;

namespace Noemi.Activation
{
    public class ActivDemo
    {
        // local
        const int nbJourConnection = 7;

        private const String RegKeyCodeActivDemo = "codeActivDemo";
        private const String RegKeyCodeExpirationDemo = "codeExpirationDemo";
        /// <summary>
        /// These key names differ from those in ActivLicence, including the last connection key, so
        /// demo and licence values are stored separately.
        /// </summary>
        private const String RegKeyLastConnection = "dLastConnection";

        private ResourceManager maRM;
        private S_NoemiService nService;
        private S_WinReg winReg;

        private ConnectionManagement connect;
        /// <summary>
        /// Encrypts the expiration date before it reaches the registry and decrypts it again in
        /// verifLocalHash; the same key pair must be used for both directions or every stored date
        /// becomes unreadable.
        /// </summary>
        private Crypto cryptoExpiration;

        private String codeActivDemo;
        private String codeExpirationDemo;
        /// <summary>
        /// Backing field for isActiv; only verifLocalHash assigns it, so it keeps its previous
        /// value until a hash check runs.
        /// </summary>
        private bool isActivLocal;

        public bool isActiv { get { return isActivLocal; } }
        public DateTime dtExpiration { get; private set; }

        public ActivDemo()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            nService = S_NoemiService.Instance; ;
            winReg = S_WinReg.Instance;
            connect = new ConnectionManagement(new Crypto("DEMO_CONNECTION_KEY_PLACEHOLDER", "DEMO_CONNECTION_IV_PLACEHOLDER"), winReg.getSocieteReg(RegKeyLastConnection), nbJourConnection);
            cryptoExpiration = new Crypto("EXCHANGE_KEY_PLACEHOLDER", "EXCHANGE_IV_PLACEHOLDER");
            // On a first run these cached values can be empty; verifLocal then does nothing until
            // verifWeb has stored a signature.
            codeActivDemo = winReg.getSocieteReg(RegKeyCodeActivDemo);
            codeExpirationDemo = winReg.getSocieteReg(RegKeyCodeExpirationDemo);
        }

        /// <summary>
        /// Does nothing while the connection interval has not elapsed; otherwise it refreshes from
        /// the server first, so the local check that follows works on the new values.
        /// </summary>
        public void verifWebAuto(string codeActivUser)
        {
            if (connect.isConnection())
            {
                verifWeb(codeActivUser);
                verifLocal( codeActivUser);
            }
        }

        public void verifWeb(string codeActivUser)
        {
            try
            {
                CInfoDemo info;
                if (Constante.societe == "EE")
                {
                    info = nService.srv.VerifDemoEE(codeActivUser);
                }
                else
                {
                    info = nService.srv.VerifDemoEE(codeActivUser); // temporaire tant que pas separe les bases de données pour MI.
                }
               
                // A CInfo of 0 is treated as success; a null reply or any other code clears the
                // cached signature instead.
                if (info != null && (int)info.CInfo == 0)
                {
                    // initialisation des variables
                    codeActivDemo = info.CSignature;
                    dtExpiration = info.CExpiration;
                    // dtExpiration is set directly here, but only the encrypted date string is
                    // persisted, and verifLocalHash later recomputes dtExpiration from that
                    // string.
                    codeExpirationDemo = cryptoExpiration.EncryptString(ToolBox.dateToString(info.CExpiration));
                    winReg.setSocieteReg(RegKeyCodeActivDemo, codeActivDemo);
                    winReg.setSocieteReg(RegKeyCodeExpirationDemo, codeExpirationDemo);
                    connect.modifLastConnection(System.DateTime.Now);
                    // The updated last connection value is written back so the next construction
                    // of ActivDemo reads the new time.
                    winReg.setSocieteReg(RegKeyLastConnection, connect.lastConnection);
                }
                else
                {
                    // si code donne info vide , on efface le registry
                    codeActivDemo = "";
                    // With codeActivDemo empty, verifLocal skips the hash check, so isActiv keeps
                    // whatever value it had before.
                    winReg.setSocieteReg(RegKeyCodeActivDemo, codeActivDemo);
                }
            }
            catch (Exception ex)
            {
                NoemiError nErr = new NoemiError(ex, "\nNoemi.ActivDemo.verifWeb()");
                nErr.PushError();
            }
        }

        /// <summary>
        /// Runs only when a signature is cached; if the hash fails, one web refresh is attempted
        /// and the hash is checked again, and that second result sets isActiv.
        /// </summary>
        public void verifLocal(string codeActivUser)
        {
            if (!String.IsNullOrEmpty(codeActivDemo))
            {
                if (!verifLocalHash(codeActivUser))
                {
                    verifWeb(codeActivUser);
                    verifLocalHash(codeActivUser);
                }
            }
        }

        /// <summary>
        /// The signed string is the user code, a dash and the decrypted date string, e.g. user
        /// "ABC" and date string "D" give "ABC-D". Because the comparison is &gt;= DateTime.Today,
        /// a demo expiring today is still active.
        /// </summary>
        private bool verifLocalHash(string codeActivUser)
        {
            try
            {
                string strDecryptExpiration = cryptoExpiration.DecryptString(codeExpirationDemo);

                dtExpiration = ToolBox.stringToDate(strDecryptExpiration);
                string signedData = codeActivUser + "-" + strDecryptExpiration;
                // verif signature
                Crypto2 crypto2 = new Crypto2();
                bool bRet = crypto2.VerifySignedHash(signedData, codeActivDemo);
                if (bRet)
                {
                    isActivLocal = dtExpiration >= DateTime.Today; 
                }
                else
                {
                    isActivLocal = false;
                }

                return bRet;
            }
            catch (Exception ex)
            {
                NoemiError nErr = new NoemiError(ex, "\nNoemi.ActivDemo.verifLocalHash()");
                nErr.ShowError();
                nErr.PushError();
                return false;
            }
        }

        /// <summary>
        /// TotalDays of the difference is inserted into the SF_ResteNbJours format, e.g. an
        /// expiration 10 days after today gives "10" and an expiration today gives "0"; a time of
        /// day in dtExpiration would produce a fractional count.
        /// </summary>
        public string getInfoExpiration()
        {
            if (dtExpiration >= DateTime.Today)
            {
                string strDelai = (dtExpiration - DateTime.Today).TotalDays.ToString();

                return dtExpiration.ToShortDateString() + ", " + string.Format(maRM.GetString("SF_ResteNbJours"), strDelai);
            }
            else
            {
                return maRM.GetString("DemoExpire");
            }
        }
    }
}

/*
 * Manages a licence tied to a serial number. It caches the server's signature, encrypted
 * expiration date and option list in the company registry and checks them locally. verifWeb
 * queries the EE or MI service variant and persists the reply, and verifLocalHash rebuilds the
 * signed string from user code, date and options to set isActiv. addLicence activates through the
 * service directly; addLicenceWeb and supprLicenceWeb go through a browser page, taking any reply
 * from a validation dialog. The option checks return true only while the licence is active.
 */
using System;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using Noemi.Utilitaires;
using Noemi.Presentation.Activ;
using Noemi.ServiceReferenceNoemi;

namespace Noemi.Activation
{
    public class ActivLicence
    {
        // local
        const int nbJourConnection = 7;

        /// <summary>
        /// The serial number is written to the registry only after activation succeeds, in
        /// addLicence, addLicenceWeb and getOldLicence; a failed attempt resets it to null instead.
        /// </summary>
        public const String RegKeySerialNumber = "SerialNumber";
        private const String RegKeyCodeActivLicence = "codeActivLicence";
        private const String RegKeyCodeExpirationLicence = "codeExpirationLicence";
        private const String RegKeyCodeOptionLicence = "codeOptionLicence";
        /// <summary>
        /// Distinct from the demo's last connection key, so each class keeps its own refresh
        /// interval.
        /// </summary>
        private const String RegKeyLastConnection = "lLastConnection";

        private ResourceManager maRM;
        private S_NoemiService nService;
        private S_WinReg winReg;

        private ConnectionManagement connect;
        private Crypto cryptoExpiration;

        private String codeActivLicence;
        private String codeExpirationLicence;
        private bool isActivLocal;

        /// <summary>
        /// Option codes in server order; verifLocalHash appends them in this order to the signed
        /// string, and the registry keeps them joined by ';'.
        /// </summary>
        public String[] option;

        public bool isActiv { get { return isActivLocal; } }
        public DateTime dtExpiration { get; private set; }
        public string numSerie { get; private set; }

        public ActivLicence()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            nService = S_NoemiService.Instance;
            winReg = S_WinReg.Instance;
            connect = new ConnectionManagement( new Crypto("LICENCE_CONNECTION_KEY_PLACEHOLDER", "LICENCE_CONNECTION_IV_PLACEHOLDER"),winReg.getSocieteReg(RegKeyLastConnection), nbJourConnection);
            cryptoExpiration = new Crypto("LICENCE_EXPIRATION_KEY_PLACEHOLDER", "LICENCE_EXPIRATION_IV_PLACEHOLDER");
            numSerie = winReg.getSocieteReg(RegKeySerialNumber);
            codeActivLicence = winReg.getSocieteReg(RegKeyCodeActivLicence);
            codeExpirationLicence = winReg.getSocieteReg(RegKeyCodeExpirationLicence);
            string codeOption = winReg.getSocieteReg(RegKeyCodeOptionLicence);
            // A missing or empty registry value gives an empty array rather than null; "BR;LOGO"
            // gives {"BR","LOGO"}.
            if (string.IsNullOrEmpty(codeOption))
            {
                option = new string[]{};
            }
            else
            {
                option = codeOption.Split(';');                
            }
        }

        public void verifWebAuto(string codeActivUser)
        {
            if (connect.isConnection())
            {
                verifWeb(codeActivUser);
                verifLocal( codeActivUser);
            }
        }

        /// <summary>
        /// Sends the cached serial number with the user code, so addLicence must set numSerie
        /// before calling this.
        /// </summary>
        public void verifWeb( string codeActivUser)
        {
            try
            {
                CInfoLicence info;
                if (Constante.societe == "EE")
                {
                    info = nService.srv.VerifActLicenceEE(codeActivUser, numSerie);
                }
                else
                {
                    info = nService.srv.VerifActLicenceMI(codeActivUser, numSerie);
                }
                // Same success rule as the demo: a non-null reply with CInfo 0.
                if (info != null && (int)info.CInfo == 0)
                {
                    // initialisation des variables
                    codeActivLicence = info.CSignature;
                    dtExpiration = info.CExpiration;
                    codeExpirationLicence = cryptoExpiration.EncryptString(ToolBox.dateToString(info.CExpiration));

                    // option takes the server array as is; when it is null or empty the registry
                    // gets "" so the next construction yields an empty array.
                    option = info.COption;
                    winReg.setSocieteReg(RegKeyCodeActivLicence, codeActivLicence);
                    winReg.setSocieteReg(RegKeyCodeExpirationLicence, codeExpirationLicence);
                    connect.modifLastConnection(System.DateTime.Now );
                    winReg.setSocieteReg(RegKeyLastConnection, connect.lastConnection);
                    // Each item is prefixed with ';' and the first character is then dropped, e.g.
                    // {"BR","LOGO"} gives ";BR;LOGO" then "BR;LOGO"; the length check guarantees
                    // Substring(1) has a character to drop.
                    if (info.COption != null && info.COption.Length > 0)
                    {
                        string strListOptions = "";
                        foreach(string item in info.COption)
                        {
                            strListOptions += ";" + item;
                        }
                        strListOptions = strListOptions.Substring(1);
                        winReg.setSocieteReg(RegKeyCodeOptionLicence, strListOptions);
                    }
                    else
                    {
                        winReg.setSocieteReg(RegKeyCodeOptionLicence, "");
                    }

                }
                else
                {
                    // si code donne info vide, on invalide au premier controle
                    codeActivLicence = "";
                    // Only the signature is cleared; the expiration, options and serial number
                    // stay cached.
                    winReg.setSocieteReg(RegKeyCodeActivLicence, codeActivLicence);
                }
            }
            catch (Exception ex)
            {
                NoemiError nErr =new NoemiError(ex, "Noemi.ActivLicence.verifWeb()");                   
                nErr.PushError();
            }
        }

        /// <summary>
        /// Unlike the demo, a valid signature with a past expiration also triggers one web refresh,
        /// so a renewed licence is picked up on the next check.
        /// </summary>
        public void verifLocal(string codeActivUser)
        {
            if (!String.IsNullOrEmpty(codeActivLicence))
            {
                if (!verifLocalHash(codeActivUser) || !isActiv)
                {
                    verifWeb(codeActivUser);
                    verifLocalHash(codeActivUser);
                }
            }
        }

        /// <summary>
        /// With user "U1", date string "D" and options {"BR","LOGO"} the signed string is
        /// "U1-D-BR-LOGO"; option order and the dash separator must stay exactly as signed or the
        /// check fails.
        /// </summary>
        private bool verifLocalHash(string codeActivUser)
        {
            try
            {
                string strDecryptExpiration = cryptoExpiration.DecryptString(codeExpirationLicence);

                dtExpiration = ToolBox.stringToDate(strDecryptExpiration);
               
                string signedData = codeActivUser + "-" + strDecryptExpiration;
                foreach (string item in option)
                {
                    signedData += "-" + item;
                }
                // verif signature
                Crypto2 crypto2 = new Crypto2();
                bool bRet = crypto2.VerifySignedHash(signedData, codeActivLicence);
                if (bRet)
                {
                    // The signature and the date are checked separately: bRet can be true while
                    // isActivLocal is false for an expired licence.
                    isActivLocal = dtExpiration >= DateTime.Today; ;
                }
                else
                {
                    isActivLocal = false;
                }
                return bRet;
            }
            catch (Exception ex)
            {
                NoemiError nErr = new NoemiError(ex, "Noemi.ActivLicence.verifLocalHash()");
                nErr.ShowError();
                nErr.PushError();
                return false;
            }
        }

        /// <summary>
        /// Reopens the serial dialog until activation succeeds, and Cancel returns false at once.
        /// Each attempt refreshes from the service with the typed serial and then rechecks locally.
        /// On failure numSerie goes back to null and a warning is shown before the dialog returns.
        /// </summary>
        public bool addLicence(string codeActivUser)
        {
            bool activ = false;
            while (!activ)
            {
                using (Noemi.Presentation.Activ.FM_NewLicence fClef = new Noemi.Presentation.Activ.FM_NewLicence())
                {
                    if (fClef.ShowDialog() == DialogResult.OK)
                    {
                        numSerie = fClef.clef;
                        verifWeb(codeActivUser);
                        verifLocal(codeActivUser);
                        activ = isActiv;
                        if (activ)
                        {
                            winReg.setSocieteReg(RegKeySerialNumber, numSerie);
                        }
                        else
                        {
                            // Clearing the serial makes ActivationChecking.isLicence false again.
                            numSerie = null;
                            MessageBox.Show(maRM.GetString("InfoCleNonValide"), maRM.GetString("Activation"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                    else
                    {
                        return false;   // sortie sans verifiactivation
                    }
                }
            }
            return activ;
        }

        /// <summary>
        /// Variant without the service call: company, user code and serial are serialized,
        /// encrypted and put in a URL opened in the default browser. The server's answer then comes
        /// back through FM_ValiderAddLicence. Cancel in either dialog returns false without
        /// touching the registry serial.
        /// </summary>
        public bool addLicenceWeb(string codeActivUser)
        {
            bool activ = false;
            while (!activ)
            {
                using (Noemi.Presentation.Activ.FM_NewLicence fClef = new Noemi.Presentation.Activ.FM_NewLicence())
                {
                    if (fClef.ShowDialog() == DialogResult.OK)
                    {
                        numSerie = fClef.clef;                     
                        InfoAddLicenceServeur retour = new InfoAddLicenceServeur();
                        retour.societe = Constante.societe;
                        retour.codeActivUser = codeActivUser;
                        retour.numSerie= numSerie;
                        string strInfo = "";
                        strInfo = retour.stringInfoXMLCrypto;
                        string strURL = "https://" + Constante.urlNoemiServeur + "/AddLicence/AfficherInforUrl?user=" + strInfo;
                        System.Diagnostics.Process.Start(strURL);

                        InfoRetourAddLicence info = new InfoRetourAddLicence();
                        using (Noemi.Presentation.Activ.FM_ValiderAddLicence fValiderAddLicence = new Noemi.Presentation.Activ.FM_ValiderAddLicence())
                        {
                            if (fValiderAddLicence.ShowDialog() == DialogResult.OK)
                            {
                                try
                                {
                                    // copier takes the four data fields into a new object, so
                                    // later changes to the dialog's instance do not affect this
                                    // one.
                                    info = fValiderAddLicence.infoRetour.copier();

                                    codeActivLicence = info.codeActivLicence;
                                    dtExpiration = info.dtExpiration;
                                    // The reply carries the expiration as a DateTime, which is
                                    // re-encrypted locally exactly as verifWeb does.
                                    codeExpirationLicence = cryptoExpiration.EncryptString(ToolBox.dateToString(info.codeExpirationLicence));
                                    option = info.option;

                                    winReg.setSocieteReg(RegKeyCodeActivLicence, codeActivLicence);
                                    winReg.setSocieteReg(RegKeyCodeExpirationLicence, codeExpirationLicence);

                                    connect.modifLastConnection(System.DateTime.Now);
                                    winReg.setSocieteReg(RegKeyLastConnection, connect.lastConnection);

                                    if (info.option != null && info.option.Length > 0)
                                    {
                                        string strListOptions = "";
                                        foreach (string item in info.option)
                                        {
                                            strListOptions += ";" + item;
                                        }
                                        strListOptions = strListOptions.Substring(1);
                                        winReg.setSocieteReg(RegKeyCodeOptionLicence, strListOptions);
                                    }
                                    else
                                    {
                                        winReg.setSocieteReg(RegKeyCodeOptionLicence, "");
                                    }

                                    // Checks the signature against the values just stored; if that
                                    // fails, verifLocal falls back to verifWeb over the service.
                                    verifLocal(codeActivUser);
                                    activ = isActiv;
                                }
                                catch (Exception ex)
                                {
                                    NoemiError nErr = new NoemiError(ex, "Noemi.ActivLicence.verifLocalHash()");
                                    nErr.ShowError();
                                    nErr.PushError();
                                    activ = false;
                                }
                            }
                            else
                            {
                                return false;   // sortie sans verifiactivation
                            }
                        }
                        if (activ)
                        {
                            winReg.setSocieteReg(RegKeySerialNumber, numSerie);
                        }
                        else
                        {
                            numSerie = null;
                            MessageBox.Show(maRM.GetString("InfoCleNonValide"), maRM.GetString("Activation"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                    else
                    {
                        return false;   // sortie sans verifiactivation
                    }
                }
            }
            return activ;
        }

        // fonction de suppression d'une licence (appelée sur le formulaire de saisie d'un serialNumber
        public void supprLicence(string codeActivUser)
        {
            if (!String.IsNullOrEmpty(numSerie))
            {
                if (Constante.societe == "EE")
                {
                    nService.srv.SupprActLicenceEE(codeActivUser, numSerie);
                }
                else
                {
                    nService.srv.SupprActLicenceMI(codeActivUser, numSerie);
                    
                }
                // remise a zero licence locale
                isActivLocal = false;
                numSerie = null;
                codeActivLicence = null;
                codeExpirationLicence = null;
                // option becomes null, not an empty array; the option checks stay safe only
                // because isActivLocal is false from here on.
                option = null;
              
                winReg.setSocieteReg(RegKeySerialNumber, "");
                winReg.setSocieteReg(RegKeyCodeActivLicence, "");
                winReg.setSocieteReg(RegKeyCodeExpirationLicence, "");
                winReg.setSocieteReg(RegKeyCodeOptionLicence, "");
            }         
        }

        /// <summary>
        /// Same local reset as supprLicence, but the removal goes through a browser URL, so the
        /// local licence is cleared whether or not the server page completes.
        /// </summary>
        public void supprLicenceWeb(string codeActivUser)
        {
            if (!String.IsNullOrEmpty(numSerie))
            {
                InfoAddLicenceServeur retour = new InfoAddLicenceServeur();
                retour.societe = Constante.societe;
                retour.codeActivUser = codeActivUser;
                retour.numSerie = numSerie;
                string strInfo = "";
                strInfo = retour.stringInfoXMLCrypto;
                string strURL = "https://" + Constante.urlNoemiServeur + "/RemoveLicence/AfficherInforUrl?user=" + strInfo;
                System.Diagnostics.Process.Start(strURL);

                // remise a zero licence locale
                isActivLocal = false;
                numSerie = null;
                codeActivLicence = null;
                codeExpirationLicence = null;
                option = null;

                winReg.setSocieteReg(RegKeySerialNumber, "");
                winReg.setSocieteReg(RegKeyCodeActivLicence, "");
                winReg.setSocieteReg(RegKeyCodeExpirationLicence, "");
                winReg.setSocieteReg(RegKeyCodeOptionLicence, "");
            }         
        }

        /// <summary>
        /// Codes compare exactly and case-sensitively, e.g. "br" would not enable this option.
        /// </summary>
        public bool isBR()
        {
            if (isActiv)
            {
                return Array.Exists(option, opt => opt == "BR");
            }
            return false;
        }

        public bool isLogo()
        {
            if (isActiv)
            {
                return Array.Exists(option, opt => opt == "LOGO");
            }
            return false;
        }

        public bool isVolume()
        {
            if (isActiv)
            {
                return Array.Exists(option, opt => opt == "VOLUME");
            }
            return false;
        }

        public bool isCalcul()
        {
            if (isActiv)
            {
                return Array.Exists(option, opt => opt == "CALCUL");
            }
            return false;
        }

        public string getInfoExpiration()
        {
            if (dtExpiration >= DateTime.Today)
            {
                string strDelai = (dtExpiration - DateTime.Today).TotalDays.ToString();

                return dtExpiration.ToShortDateString() + ", " + string.Format(maRM.GetString("SF_ResteNbJours"), strDelai);
            }
            else
            {
                // Unlike the demo, the expired text still begins with the expiration date.
                return dtExpiration.ToShortDateString() + ", " + maRM.GetString("LicenceExpire");
            }
        }

        /// <summary>
        /// Moves a serial number from an older "Clef" registry value: its first 17 characters
        /// become numSerie and are activated as in addLicence. The old "Clef" and "LastConnection"
        /// entries are then deleted whatever the result. A value shorter than 17 characters throws
        /// in Substring, and the empty catch then leaves the old entries in place.
        /// </summary>
        public void getOldLicence(string codeActivUser)
        {
            try
            {
                // récupère le numero de serie
                String Clef = winReg.getSocieteReg("Clef");
                // et le stoque dans le registry privé
                if (!String.IsNullOrEmpty(Clef))
                {
                    numSerie = Clef.Substring(0, 17);
                    verifWeb(codeActivUser);
                    verifLocal(codeActivUser);
                    if (isActiv)
                    {
                        winReg.setSocieteReg(RegKeySerialNumber, numSerie);
                    }
                    else
                    {
                        numSerie = null;
                    }

                    winReg.delSocieteReg("Clef");
                    winReg.delSocieteReg("LastConnection");

                }
            }
            catch
            {
            }
        }
    }
}

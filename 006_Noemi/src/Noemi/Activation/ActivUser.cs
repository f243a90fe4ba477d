/*
 * Tracks whether this user and machine are activated, combining an offline signature check with a
 * periodic check against the server. The constructor loads the lock flag, activation code, mail
 * and an encrypted last-check date from the registry. verifLocal then sets the local result,
 * verifWeb (called directly or through verifWebAuto's interval test) updates the lock and the
 * code, and isActiv combines both. The registration flows write each new code to the property and
 * to the registry, so later checks and the licence and agency calls use it.
 */
using Noemi.ServiceReferenceNoemi;
using Noemi.Utilitaires;
using System;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using Noemi.Presentation.Activ;
using System.Diagnostics;

namespace Noemi.Activation
{
    /// <summary>
    /// Gestion de l'activation manuel de l'utilisateur
    /// </summary>
    public class ActivUser
    {
        #region Static variable
        /// <summary>
        /// Days allowed between two server checks. ConnectionManagement asks for a new check once
        /// the stored date plus this many days is earlier than now: a last check on the 1st means
        /// no new check until the 8th has passed.
        /// </summary>
        private const int nbJourConnection = 7;
        /// <summary>
        /// Registry value names read in the constructor and written back by the verification and
        /// registration methods.
        /// </summary>
        private const string RegKeyLock = "codelk";
        private const string RegKeyCodeActivUser = "codeActivUser";
        private const string RegKeyLastConnection = "uLastConnection";
        private const string RegKeyMail = "mail";
        #endregion

        #region Variable
        /// <summary>
        /// Resource lookups for the translated texts of the retry message box in
        /// enregistrerUserCli.
        /// </summary>
        private ResourceManager maRM;

        private S_NoemiService nService;
        private S_WinReg winReg;

        private PC myPC;
        private ConnectionManagement connect;
        /// <summary>
        /// Result of the last verifLocal. It stays false until a signature check succeeds, so
        /// isActiv is false on a fresh instance.
        /// </summary>
        private bool isActivLocal;
        #endregion

        /// <summary>
        /// Set in the constructor from whether the lock registry value is non-empty; verifWeb
        /// writes "true" or an empty string to keep both in step.
        /// </summary>
        public bool isLocked { get; private set; }
        public string codeActivUser { get; private set; }
        public string mail { get; private set; }

        /// <summary>
        /// Renvoi True si Activé
        /// </summary>
        public bool isActiv
        {
            get
            {
                // Both conditions are needed: a valid signature does not count once the server has
                // locked the code, and being unlocked means nothing without a verified code.
                return (!isLocked && isActivLocal);
            }
        }

        public bool isCodeActivUser
        {
            get
            {
                return (!String.IsNullOrEmpty(codeActivUser));
            }
        }

        public bool isMail
        {
            get
            {
                return (!String.IsNullOrEmpty(mail));
            }
        }


        public ActivUser(PC myPC)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            nService = S_NoemiService.Instance;
            winReg = S_WinReg.Instance;

            this.myPC = myPC;

            // The last-check date is stored encrypted. ConnectionManagement decrypts it only
            // inside isConnection and re-encrypts it in modifLastConnection.
            connect = new ConnectionManagement(new Crypto("CONNECTION_KEY_PLACEHOLDER", "CONNECTION_IV_PLACEHOLDER"), winReg.getNoemiReg(RegKeyLastConnection), nbJourConnection);

            // Any non-empty stored value counts as locked, not only the "true" that verifWeb
            // writes.
            isLocked = (!String.IsNullOrEmpty(winReg.getNoemiReg(RegKeyLock)));
            codeActivUser = winReg.getNoemiReg(RegKeyCodeActivUser);
            mail = winReg.getNoemiReg(RegKeyMail);
        }

        /// <summary>
        /// Vérification locale de l'activation
        /// </summary>
        public void verifLocal()
        {
            // Without a code there is nothing to verify, and isActivLocal keeps its previous
            // value.
            if (!String.IsNullOrEmpty(codeActivUser))
            {
                try
                {
                    String noemiID;
                    // The identifier the code must match depends on the domain check: the user
                    // name in one branch, the stored mail in the other, each followed by the
                    // machine UID. A change of user name, mail or hardware serials therefore makes
                    // the check fail.
                    if (ToolBox.isELMERODomain())
                        noemiID = "ELMERO-" + ToolBox.getUserName() + "-" + myPC.getUID();
                    else
                        noemiID = "NOSCAFF-" + mail + "-" + myPC.getUID();

                    Crypto2 decrypt = new Crypto2();

                    // The boolean from VerifySignedHash replaces the previous local result.
                    isActivLocal = decrypt.VerifySignedHash(noemiID, codeActivUser);

                }
                catch (Exception e)
                {
                    // On an exception isActivLocal is left as it was, and the error is both shown
                    // and pushed.
                    NoemiError noemiError = new NoemiError(e, "\nNoemi.ActivUser.verifLocal()");
                    noemiError.ShowError();
                    noemiError.PushError();
                }
            }
        }

        /// <summary>
        /// Vérifier l'application sur le WEB
        /// </summary>
        public void verifWebAuto()
        {
            //Teste si on a déjà verifié il y à -7 jour
            if (connect.isConnection())
            {
                // The server is contacted only when the interval has elapsed or when the stored
                // date is missing or unreadable, since isConnection returns true in all those
                // cases.
                verifWeb();
            }
        }

        /// <summary>
        /// Vérification du code sur le serveur
        /// </summary>
        public void verifWeb()
        {
            if (!String.IsNullOrEmpty(codeActivUser))
            {
                try
                {
                    // Three answers change state; any other CInfoActiv value leaves the code, the
                    // lock and the last-check date as they were.
                    CInfoActiv result = nService.srv.VerifActivUser(codeActivUser);
                    if (result == CInfoActiv.Valid)
                    {
                        // Bien validé
                        connect.modifLastConnection(DateTime.Now);
                        // Only a Valid answer refreshes the date, so the interval restarts from
                        // this check; the encrypted string is persisted at once.
                        winReg.setNoemiReg(RegKeyLastConnection, connect.lastConnection);
                        isLocked = false;
                        winReg.setNoemiReg(RegKeyLock, String.Empty);
                    }
                    else if (result == CInfoActiv.NotFound)
                    {
                        // Format du code activation invalide
                        codeActivUser = String.Empty;
                        // The code is wiped both in memory and in the registry, so isCodeActivUser
                        // becomes false and the licence calls stop reaching the server.
                        winReg.setNoemiReg(RegKeyCodeActivUser, codeActivUser);
                        isLocked = false;
                        winReg.setNoemiReg(RegKeyLock, String.Empty);
                    }
                    else if(result == CInfoActiv.Locked)
                    {
                        //Code utilisateur bloquer depuis le serveur
                        isLocked = true;
                        // The lock is persisted, so a later instance reads it back in its
                        // constructor and isActiv stays false until a Valid answer clears it.
                        winReg.setNoemiReg(RegKeyLock, "true");
                    }
                }
                catch (Exception e)
                {  
                    // Unlike verifLocal, failures here are only pushed, not shown.
                    NoemiError noemiError = new NoemiError(e, "\nNoemi.ActivUser.verifWeb()");
                    noemiError.PushError();
                }
            }
        }


        public void enregistrerUserElmero()
        {
            string codeActiv = null;
            #pragma warning disable CS0618
            // Registers the current user name and machine description; an empty or null answer
            // leaves the existing code untouched.
            codeActiv = nService.srv.EnregistrerUserScaff(ToolBox.getUserName(), myPC.getCPC());
#pragma warning restore CS0618
            if (!String.IsNullOrEmpty(codeActiv))
            {
                codeActivUser = codeActiv;
                winReg.setNoemiReg(RegKeyCodeActivUser, codeActiv);
            }
        }

        /// <summary>
        /// Under Mono, a dialog asked for from FM_Start's background worker (Init) is shown through
        /// Invoke on the thread of the start's window, as FM_Start shows its own.
        /// </summary>
        private static T surFenetres<T>(Func<T> montrer)
        {
            // The first open form is taken as the start window; with no form open, the delegate
            // runs directly.
            Form start = Application.OpenForms.Count > 0 ? Application.OpenForms[0] : null;
            // Invoke is used only under Mono, detected through the Mono.Runtime type, and only
            // when called off the window's thread. Invoke returns object, hence the cast to T.
            return Type.GetType("Mono.Runtime") != null && start != null && start.InvokeRequired ? (T)start.Invoke(montrer) : montrer();
        }

        /// <summary>
        /// Shows the registration form in a loop until a registration succeeds or the user gives
        /// up, and returns whether it succeeded. With the server reachable, the profile is
        /// registered or an existing account is recovered. Otherwise the encrypted profile is
        /// opened in the browser and the user types the code received by mail. isNewCodeMail turns
        /// off new-user mode on the form, so the next pass recovers instead of registering.
        /// </summary>
        public bool enregistrerUserCli(NoemiUser user, bool isNewCodeMail)
        {
            bool savedSuccess = false;
            while (!savedSuccess)
            {
                bool isRecup = true;
                DialogResult test;
                infoEchangeServeur infTrans = new infoEchangeServeur();

                // A warning for one specific domain name, shown before each pass of the form.
                if (myPC.DomainName == "TELROLIO")
                    MessageBox.Show("Le réseau TELROLIO peut bloquer l'envoi du formulaire. Nous travaillons à la résolution de cet incident.\n\nSi vous rencontrez des problèmes lors de l'envoi du formulaire, alors nous vous prions de contacter directement le support informatique d'TELROLIO.", "Incident TELROLIO", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                // Reachability is tested once to configure the form and again after it closes, so
                // the branch below follows the state at submission time.
                using (FM_EnregistrementUser formTMP = new FM_EnregistrementUser(user, user.testConnextion(nService)))
                {
                    if (isNewCodeMail)
                        formTMP.isNewUser = false;

                    test = surFenetres(formTMP.ShowDialog);
                    // false means recover an existing account by mail; true means register a new
                    // one.
                    isRecup = !formTMP.isNewUser;
                    infTrans.noemiUser = formTMP.noemiUser;
                    infTrans.pc = myPC;
                }

                // Any result other than OK ends the loop with savedSuccess false.
                if (test != DialogResult.OK)
                    break;

                if (user.testConnextion(nService))
                {
                    bool test2 = false;
                    if (isRecup)
                        test2 = user.recupererUser(nService);
                    else
                        test2 = user.enregistrerUser(nService);

                    if (test2)
                    {
                        // The mail is persisted only after the server accepted it, because
                        // verifLocal builds its identifier from it.
                        mail = user.Mail;
                        winReg.setNoemiReg(RegKeyMail, mail);
                        savedSuccess = true;
                    }
                    else
                    {
                        // OK on this warning loops back to the form; Cancel ends the loop and
                        // returns false.
                        if (surFenetres(() => MessageBox.Show(maRM.GetString("ErrMail"), maRM.GetString("Activation"), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)) == DialogResult.Cancel)
                            break;
                    }
                }
                else
                {
                    string strInfoXMLCrypto = "";
                    // infTrans carries the profile from the form and this PC, encrypted into a
                    // single URL parameter.
                    strInfoXMLCrypto = infTrans.stringInfoXMLCrypto;

                    Process.Start("https://noemireg.example/Dialog/AfficherInforUrl?user=" + strInfoXMLCrypto);

                    // Stored before the code is typed, since the signature that verifLocal checks
                    // is built from this mail.
                    mail = user.Mail;
                    winReg.setNoemiReg(RegKeyMail, mail);
                    FM_ValiderCodeWeb fmRetour;
                    using (fmRetour = new FM_ValiderCodeWeb())
                    {
                        // OK submits the mail code. Retry goes round the loop again with the form
                        // in recovery mode. Any other result ends the loop.
                        DialogResult retour = surFenetres(fmRetour.ShowDialog);
                        if (retour == DialogResult.OK)
                        {
                            // An empty code makes ValiderUserCliWeb return false, and the loop
                            // shows the registration form again. A non-empty code is saved and
                            // checked at once by verifLocal.
                            if (ValiderUserCliWeb(fmRetour.mailCode.codeRetourMail))
                            {
                                verifLocal();
                                // Set whatever verifLocal decided; isActiv reports the outcome of
                                // the check.
                                savedSuccess = true;
                            }
                            else
                                continue;
                        }
                        else if (retour == DialogResult.Retry)
                            isNewCodeMail = true;
                        else
                            break;
                    }
                }
            }
            return savedSuccess;
        }

        /// <summary>
        /// Maps the code dialog's result to a string: the typed code on OK, "new" on Retry, null
        /// otherwise.
        /// </summary>
        private string ShowFmMailCodeWeb()
        {
            FM_ValiderCodeWeb fmRetour = new FM_ValiderCodeWeb();
            DialogResult retour = fmRetour.ShowDialog();
            if (retour == DialogResult.OK)
                return fmRetour.mailCode.codeRetourMail;
            else if (retour == DialogResult.Retry)
                return "new";
            else
                return null;
        }

        /// <summary>
        /// Stores a typed code without asking the server; only the empty check is made here, and
        /// the signature is checked later by verifLocal.
        /// </summary>
        public bool ValiderUserCliWeb(string mailCode)
        {
            bool valueBack = false;
            if (!String.IsNullOrEmpty(mailCode))
            {
                codeActivUser = mailCode;
                winReg.setNoemiReg(RegKeyCodeActivUser, mailCode);
                valueBack = true;
            }
            return valueBack;
        }

        public void effacerMail()
        {
            // Clears only the in-memory mail; the registry value stays and is read again by the
            // next instance.
            mail = null;
        }

        /// <summary>
        /// Enregistrement du code envoyé par mail
        /// </summary>
        public bool validerUserCli(string mailCode)
        {
            bool valueBack = false;
            // Exchanges the current mail and the mailed code for an activation code; an empty
            // answer leaves everything unchanged and returns false.
            String code = nService.srv.ValiderUser(mail, mailCode, myPC.getCPC());
            if (!String.IsNullOrEmpty(code))
            {
                codeActivUser = code;
                winReg.setNoemiReg(RegKeyCodeActivUser, code);
                valueBack = true;
            }
            return valueBack;
        }

        /// <summary>
        /// Enregistre le nom de l'agence pour la licence
        /// </summary>
        public bool enregistrerAgence(string agence)
        {
            bool msg = false;
            // Without an activation code the server is not called and false is returned;
            // demanderLicence and isDemande follow the same pattern.
            if (!String.IsNullOrEmpty(codeActivUser))
            {
                msg = nService.srv.EnregistrerAgence(codeActivUser, agence, Constante.societe);
            }
            return msg;
        }

        /// <summary>
        /// Fait une demande d'obtention de license
        /// </summary>
        public bool demanderLicence(string msg)
        {
            bool test = false;
            if (!String.IsNullOrEmpty(codeActivUser))
            {
                test = nService.srv.DemanderLicence(codeActivUser, Constante.societe, msg);
            }
            return test;
        }

        public bool demanderLicenceWeb(string msg, string agence)
        {
            // Returns true once Process.Start has returned, which says nothing about whether the
            // request was received; a failing launch throws instead.
            bool retour = true;
            InfoLicenceServeur info = new InfoLicenceServeur();
            info.msgUser = msg;
            info.societe = Constante.societe;
            info.codeActivUser = codeActivUser;
            info.nomAgence = agence;

            string strInfoXMLCrypto = "";
            strInfoXMLCrypto = info.stringInfoXMLCrypto;

            Process.Start("https://noemireg.example/Licence/AfficherInforUrl?user=" + strInfoXMLCrypto);
            return retour;
        }

        /// <summary>
        /// Vérifier si on a déjà fait une demande de Licence
        /// </summary>
        public bool isDemande()
        {
            bool demande = false;
            if (!String.IsNullOrEmpty(codeActivUser))
            {
                demande = nService.srv.IsDemande(codeActivUser);
            }
            return demande;
        }

    }

}

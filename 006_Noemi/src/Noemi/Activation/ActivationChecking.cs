/*
 * Acts as the single entry point for activation: it builds one ActivUser, ActivDemo and
 * ActivLicence and forwards user, demo and licence operations to them with the user's activation
 * code. isActiv combines their results. In the domain detected by ToolBox it is always true; for
 * "EE" it needs an active demo or licence plus a valid date check; otherwise only the date check
 * counts. Feature queries apply the same domain bypass and then fall back to licence options. The
 * date check object exists only outside that domain.
 */
using System;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Microsoft.Win32;
using Noemi.Presentation.Activ;
using Noemi.Utilitaires;

using Noemi.ServiceReferenceNoemi;

namespace Noemi.Activation
{
    public class ActivationChecking
    {
        private ResourceManager maRM;
        private DateVerif dateVerif;
        private PC myPC;

        private ActivUser activUser;
        private ActivDemo activDemo;
        private ActivLicence activLicence;

        /// <summary>
        /// Only verifWebAuto takes this lock, so two startup checks cannot update the same user,
        /// demo and licence objects at once; the other verif methods run unlocked.
        /// </summary>
        private object webLock = new object();

        //propriété
        public string getCodeActivUser
        {
            get
            {
                return activUser.codeActivUser;
            }
        }

        public string getMailUser
        {
            get
            {
                return activUser.mail;
            }
        }

        public bool isMail
        {
            get
            {
                return activUser.isMail;
            }
        }

        public bool isUser
        {
            get
            {
                return activUser.isActiv;
            }
        }

        public bool isLocked
        {
            get
            {
                return activUser.isLocked;
            }
        }

        /// <summary>
        /// A licence counts as present as soon as a serial number is known, even if it is not
        /// active; isLicenceActiv adds the activity check.
        /// </summary>
        public bool isLicence
        {
            get
            {
                return !String.IsNullOrEmpty(activLicence.numSerie);
            }
        }

        public bool isLicenceActiv
        {
            get
            {
                return isLicence && activLicence.isActiv;
            }
        }

        // constructeur
        public ActivationChecking()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

            // dateVerif stays null inside the domain; isActiv returns before reading it there and
            // saveDateVerif checks for null.
            if (!ToolBox.isELMERODomain())
            {
                // date
                dateVerif = new DateVerif();
                dateVerif.VerifDate();
            }

            myPC = new PC();

            activUser = new ActivUser(myPC);
            activDemo = new ActivDemo();
            activLicence = new ActivLicence();
        }

        // verification auto au démarage
        public void verifWebAuto()
        {
            // Only a known user triggers anything. Demo and licence refreshes follow only if the
            // user check left the user active outside the domain: the demo only for "EE", the
            // licence only when a serial number is stored. Each object still applies its own
            // connection interval.
            lock (webLock)
            {
                if (activUser.isCodeActivUser)  // user connu
                {
                    activUser.verifWebAuto();
                    // demo lié à l'utilisateur
                    if (activUser.isActiv && !ToolBox.isELMERODomain())
                    {
                        // demo
                        if (Constante.societe == "EE")
                        {
                            activDemo.verifWebAuto(getCodeActivUser);
                        }
                        if (isLicence)
                        {
                            activLicence.verifWebAuto(getCodeActivUser);
                        }
                    }
                }
            }
        }

        public void verifLocalUser()
        {
            activUser.verifLocal();
        }

        public void verifLocalDemo()
        {
            activDemo.verifLocal(getCodeActivUser);
        }

        public void verifLocalLicence()
        {
            activLicence.verifLocal(getCodeActivUser);
        }

        public void verifWebUser()
        {
            activUser.verifWeb(); // verifUser pour updater et dégager bloquer
            activUser.verifLocal();
        }

        public void verifWebDemo()
        {
            activDemo.verifWeb(getCodeActivUser);
            activDemo.verifLocal(getCodeActivUser);
        }

        public void verifWebLicence()
        {
            if (isLicence)
            {
                activLicence.verifWeb(getCodeActivUser);
                activLicence.verifLocal(getCodeActivUser);
            }
        }

        // gestion utilisateur
        public void newUserScaff()
        {
            activUser.enregistrerUserElmero();
            activUser.verifLocal();
        }

        public bool enregistrerUserCli(NoemiUser user, bool isNewCodeMail)
        {
            return activUser.enregistrerUserCli(user, isNewCodeMail);
        }

        public bool validerUserCli(string mailCode)
        {
            return activUser.validerUserCli(mailCode);
        }

        public bool testConnexion()
        {
            NoemiUser user = new NoemiUser();
            return user.testConnextion(S_NoemiService.Instance);
        }

        public void effacerMail()
        {
            activUser.effacerMail();
        }

        public bool enregistrerAgence(string agence)
        {
            return activUser.enregistrerAgence(agence);
        }

        // gestion licence
        public bool demanderLicence(string msg)
        {
            return activUser.demanderLicence(msg);
        }
        public bool demanderLicenceWeb(string msg, string agence)
        {
            return activUser.demanderLicenceWeb(msg, agence);
        }

        public bool isDemande()
        {
            return activUser.isDemande();
        }

        // demo ou licence
        public bool isActiv()
        {
            // E.g. for "EE" with an expired demo, an active licence and a valid date, the result
            // is true; with an invalid date it is false whatever the activations say.
            bool bRet = false;
            if (ToolBox.isELMERODomain())
            {
                bRet = true;
            }
            else if (Constante.societe == "EE")
            {
                bRet = (activDemo.isActiv || activLicence.isActiv) && dateVerif.dateIsValid;
            }
            else
            {
                bRet = dateVerif.dateIsValid;
            }
            return bRet;
        }

        public bool isBR()
        {
            return ToolBox.isELMERODomain() || activLicence.isBR();
        }

        public bool isLogo()
        {
            return ToolBox.isELMERODomain() || activLicence.isLogo();
        }

        public bool isVolume()
        {
            // An active demo also unlocks volume, while the other features need a licence option.
            return ToolBox.isELMERODomain() || activLicence.isVolume() || activDemo.isActiv;
        }

        public bool isCalcul()
        {
            // For "EE" only the CALCUL option enables calculation.
            if ( Constante.societe == "EE")
            {
                return ToolBox.isELMERODomain() || activLicence.isCalcul();
            }
            else
            {
                // en mi , calcul = incluse dans Volume
                return ToolBox.isELMERODomain() || activLicence.isCalcul() || activLicence.isVolume();
            }
        }       

        /// <summary>
        /// The licence takes precedence whenever a serial number is known, even an inactive one;
        /// the demo text is used only for "EE" without a serial.
        /// </summary>
        public string getInfoExpiration()
        {
            string strInfo;
            if (isLicence)
            {
                strInfo = activLicence.getInfoExpiration();
            }
            else if (Constante.societe == "EE")
            {
                strInfo = activDemo.getInfoExpiration();
            }
            else
            {
                strInfo = "";
            }
            return strInfo;
        }

        /// <summary>
        /// Labels are appended with a trailing space, e.g. BR plus CALCUL gives "Brésilien Calcul
        /// "; volume is not listed, and for non-EE isCalcul is also true with VOLUME.
        /// </summary>
        public string getInfoOption()
        {
            string strInfo;
            if (isLicence)
            {
                string strIconeOption = "";
                if (isBR())
                {
                    strIconeOption += "Brésilien ";
                }
                if (isLogo())
                {
                    strIconeOption += "Changer logo ";
                }
                if (isCalcul())
                {
                    strIconeOption += "Calcul ";
                }
                strInfo = strIconeOption;
            }
            else if (Constante.societe == "EE")
            {
                strInfo = "Demo";
            }
            else
            {
                strInfo = "";
            }
            return strInfo;
        }

        public string getSerialNumber()
        {
            return activLicence.numSerie;
        }

        /// <summary>
        /// true uses the direct service path, false the browser-based one; the same flag selects
        /// the removal path in rmLicence.
        /// </summary>
        public bool addLicence( bool isConnection)
        {
            if (isConnection)
            {
                return activLicence.addLicence(getCodeActivUser);
            }
            else
            {
                return activLicence.addLicenceWeb(getCodeActivUser);
            }
        }

        public void rmLicence( bool isConnection)
        {
            if (isConnection)
            {
                activLicence.supprLicence(getCodeActivUser);
            }
            else
            {
                activLicence.supprLicenceWeb(getCodeActivUser);
            }
        }

        public void getOldLicence()
        {
            activLicence.getOldLicence(getCodeActivUser);
        }

        public void initDateVerif()
        {
            dateVerif.InitDate();
        }

        public void saveDateVerif()
        {
            if (dateVerif != null)
            {
                dateVerif.EnregistrerDate();
            }
        }
    }
}

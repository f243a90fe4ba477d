using Noemi.Utilitaires;
using System;

namespace Noemi.Activation
{
    /// <summary>
    /// Gestion de la date planté dans le registre
    /// </summary>
    public class DateVerif
    {
        #region Static variable
        private const string RegKeyDateVerif = "dateVerif";
        #endregion

        #region Variable
        private S_WinReg winReg;
        private Crypto cryptDateVerif;
        private bool isValid;
        private DateTime dt;
        #endregion

        /// <summary>
        /// Retourne que la date du PC en cours est correct
        /// </summary>
        public bool dateIsValid
        {
            get
            {
                return isValid;
            }
        }

        public DateVerif()
        {
            winReg = S_WinReg.Instance;
            cryptDateVerif = new Crypto("DATEVERIF_KEY_PLACEHOLDER", "DATEVERIF_IV_PLACEHOLDER");
        }

        /// <summary>
        /// Vérifie dans la base de registre 
        /// </summary>
        public void VerifDate()
        {
            string dt = winReg.getNoemiReg(RegKeyDateVerif);
            if (!String.IsNullOrEmpty(dt))
            {
                try
                {
                    // A stored date in the past means the clock has not gone back. A future date
                    // leaves isValid false.
                    if (ToolBox.stringToDateTime(cryptDateVerif.DecryptString(dt)) < DateTime.Now)
                    {
                        isValid = true;
                        // dt is the time of this check, so EnregistrerDate only writes a later
                        // time.
                        this.dt = DateTime.Now;
                    }
                }
                catch (Exception e)
                {
                    // If decryption fails, isValid stays false.
                    NoemiError noemiError = new NoemiError(e, "\nNoemi.DateVerif.VerifDate()");
                    noemiError.ShowError();
                    noemiError.PushError();
                }
            }
            else // Première utilisation de l'utilisateur
            {
                // With no stored date, first use is taken as valid and the current time is stored.
                InitDate();
            }
        }

        /// <summary>
        /// Enregistrement dans la base de registre
        /// </summary>
        public void EnregistrerDate()
        {
            DateTime dtNow = DateTime.Now;
            // The date is only written after a successful check, so a clock set back never
            // overwrites the stored date.
            if ((dt < dtNow) && isValid)
            {
                String strDateTime = ToolBox.dateTimeToString(dtNow);
                winReg.setNoemiReg(RegKeyDateVerif, cryptDateVerif.EncryptString(strDateTime));
            }
        }

        /// <summary>
        /// Initialisation dans la base de registe de la date d'utilisation de NOEMI
        /// </summary>
        public void InitDate()
        {
            DateTime dtNow = DateTime.Now;
            dt = dtNow;
            isValid = true;

            String strDateTime = ToolBox.dateTimeToString(dtNow);
            winReg.setNoemiReg(RegKeyDateVerif, cryptDateVerif.EncryptString(strDateTime));
        }

    }
}

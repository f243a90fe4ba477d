/*
 * Keeps per-feature usage counters in the registry and sends them to the server at intervals. The
 * base constructor reads the 3D counters into properties, picks the send interval from the domain
 * check, and wraps the encrypted last-send date. StatEE adds four more counters. enregistrerLocal
 * writes the properties back. When the interval allows, StatEE.enregistrerWeb reads the 2D
 * counters straight from the registry, sends everything with the activation code and, on success,
 * zeroes properties and registry and stores the new send date.
 */
using Noemi.ServiceReferenceNoemi;
using Noemi.Utilitaires;
using System;

namespace Noemi.Activation
{
    /// <summary>
    /// Gestion des statistiques de Noemi
    /// </summary>
    public abstract class Stat
    {
        #region Statics Variables
        /// <summary>
        /// Days between two sends when the domain check in the constructor is true.
        /// </summary>
        private const int nbJourConnectionElmero = 7;
        /// <summary>
        /// With 0 days a send is due at each call, unless the stored date is not earlier than the
        /// current time.
        /// </summary>
        private const int nbJourConnectionCli = 0;
        /// <summary>
        /// Separate from the activation check's last-connection value and read with getSocieteReg,
        /// so sending statistics does not restart the activation interval.
        /// </summary>
        protected const string RegKeyLastConnection = "sLastConnection";
        /// <summary>
        /// The 2D names are never loaded into properties; only StatEE.enregistrerWeb reads them and
        /// zeroes them in the registry.
        /// </summary>
        protected const string S2DOPEN = "S2DOPEN";
        protected const string S2DTEC = "S2DTEC";

        //3D
        protected const string S3DOPEN = "S3DOPEN";
        protected const string S3DTEC = "S3DTEC";
        protected const string S3DTECCEP = "S3DTECCEP";
        protected const string S3DTECCLA = "S3DTECCLA";
        protected const string S3DCOLIS = "S3DCOLIS";

        protected const string S3DPLAN_ACAD = "S3DPLAN_ACAD";
        protected const string S3DPLAN_SKP = "S3DPLAN_SKP";
        protected const string S3DPLAN_RVT = "S3DPLAN_RVT";
        #endregion

        #region Variables
        private ConnectionManagement connect;
        protected S_WinReg winReg;
        #endregion

        #region Accesseurs

        /// <summary>
        /// In-memory 3D counters loaded by the constructor; changes reach the registry only through
        /// enregistrerLocal or the reset in enregistrerWeb.
        /// </summary>
        public int nb3dOpen { get; set; }
        public int nb3dTec { get; set; }
        public int nb3dTecCep { get; set; }
        public int nb3dTecCla { get; set; }
        public int nb3dColis { get; set; }
        public int nb3dPlanACAD { get; set; }
        public int nb3dPlanSKP { get; set; }
        public int nb3dPlanRVT { get; set; }
        #endregion

        /// <summary>
        /// Guards the send-and-reset block of enregistrerWeb, so two calls on one instance do not
        /// send and zero the counters at the same time; the interval check runs before the lock is
        /// taken.
        /// </summary>
        protected object webLock = new object();

        public Stat()
        {
            int nbJourConnection;
            if (ToolBox.isELMERODomain())
                nbJourConnection = nbJourConnectionElmero;
            else
                nbJourConnection = nbJourConnectionCli;

            winReg = S_WinReg.Instance;
            // The date is decrypted only in isConnection; a missing or unreadable value means a
            // send is due.
            connect = new ConnectionManagement(new Crypto("STAT_KEY_PLACEHOLDER", "STAT_IV_PLACEHOLDER"), winReg.getSocieteReg(RegKeyLastConnection), nbJourConnection);

            nb3dOpen = winReg.getSocieteDWordReg(S3DOPEN);

            nb3dTec = winReg.getSocieteDWordReg(S3DTEC);
            nb3dTecCep = winReg.getSocieteDWordReg(S3DTECCEP);
            nb3dTecCla = winReg.getSocieteDWordReg(S3DTECCLA);
            nb3dColis = winReg.getSocieteDWordReg(S3DCOLIS);

            nb3dPlanACAD = winReg.getSocieteDWordReg(S3DPLAN_ACAD);
            nb3dPlanSKP = winReg.getSocieteDWordReg(S3DPLAN_SKP);
            nb3dPlanRVT = winReg.getSocieteDWordReg(S3DPLAN_RVT);
        }

        public virtual void enregistrerLocal()
        {
            winReg.setSocieteDWordReg(S3DOPEN, nb3dOpen);

            winReg.setSocieteDWordReg(S3DTEC, nb3dTec);
            winReg.setSocieteDWordReg(S3DTECCEP, nb3dTecCep);
            winReg.setSocieteDWordReg(S3DTECCLA, nb3dTecCla);
            winReg.setSocieteDWordReg(S3DCOLIS, nb3dColis);

            winReg.setSocieteDWordReg(S3DPLAN_ACAD, nb3dPlanACAD);
            winReg.setSocieteDWordReg(S3DPLAN_SKP, nb3dPlanSKP);
            winReg.setSocieteDWordReg(S3DPLAN_RVT, nb3dPlanRVT);
        }

        /// <summary>
        /// True when a send is due under the interval chosen in the constructor.
        /// </summary>
        protected bool isEnregistrerWeb()
        {
            return connect.isConnection();
        }

        /// <summary>
        /// StatEE calls this only after the server accepted the statistics, so after a failed send
        /// the date stays old and the next call tries again.
        /// </summary>
        protected void majLastConnection()
        {
            connect.modifLastConnection(DateTime.Now);
            winReg.setSocieteReg(RegKeyLastConnection, connect.lastConnection);
        }

        /// <summary>
        /// Subclasses decide which counters are sent and how they are reset.
        /// </summary>
        public abstract void enregistrerWeb(String codeActivUser);
    }

    /// <summary>
    /// Adds four 3D counters and uploads the whole set as a CStatEE.
    /// </summary>
    public class StatEE : Stat
    {
        #region Statics Variables

        //2D
        protected const string S2DENT = "S2DENT";
        protected const string S2DESCALU = "S2DESCALU";
        protected const string S2DESCACIER = "S2DESCACIER";
        protected const string S2DESCMI = "S2DESCMI";

        //3D
        protected const string S3DCRAB = "S3DCRAB";
        protected const string S3DCRABVOL = "S3DCRABVOL";
        protected const string S3DHELICRAB = "S3DHELICRAB";
        protected const string S3DCIRCULAIRE = "S3DCIRCULAIRE";
        #endregion

        public int nb3dCrab { get; set; }
        public int nb3dCrabVol { get; set; }
        public int nb3dHelicrab { get; set; }
        public int nb3dCirculaire { get; set; }

        public StatEE()
        {
            nb3dCrab = winReg.getSocieteDWordReg(S3DCRAB);
            nb3dCrabVol = winReg.getSocieteDWordReg(S3DCRABVOL);
            nb3dHelicrab = winReg.getSocieteDWordReg(S3DHELICRAB);
            nb3dCirculaire = winReg.getSocieteDWordReg(S3DCIRCULAIRE);
        }

        public override void enregistrerLocal()
        {
            // The base counters are written first, then the four added here.
            base.enregistrerLocal();
            winReg.setSocieteDWordReg(S3DCRAB, nb3dCrab);
            winReg.setSocieteDWordReg(S3DCRABVOL, nb3dCrabVol);
            winReg.setSocieteDWordReg(S3DHELICRAB, nb3dHelicrab);
            winReg.setSocieteDWordReg(S3DCIRCULAIRE, nb3dCirculaire);
        }

        public override void enregistrerWeb(String codeActivUser)
        {
            try
            {
                if (isEnregistrerWeb())
                {
                    lock (webLock)
                    {
                        CStatEE stat = new CStatEE();
                        stat.CVersion = Constante.noemiVersion.Version3D;
                        // The language sent is the stored "Langage" parameter.
                        stat.CLangue = winReg.getParamReg("Langage");

                        //2D
                        stat.CNB_2DOPEN = winReg.getSocieteDWordReg(S2DOPEN);
                        // The 2D counts are read straight from the registry at send time; the
                        // S2DENT value fills the CNB_2DCRAB field.
                        stat.CNB_2DCRAB = winReg.getSocieteDWordReg(S2DENT);
                        stat.CNB_2DESCALU = winReg.getSocieteDWordReg(S2DESCALU);
                        stat.CNB_2DESCACIER = winReg.getSocieteDWordReg(S2DESCACIER);
                        stat.CNB_2DESCMI = winReg.getSocieteDWordReg(S2DESCMI);
                        stat.CNB_2DTEC = winReg.getSocieteDWordReg(S2DTEC);
                        //3D
                        stat.CNB_3DOPEN = nb3dOpen;
                        // The 3D counts come from the properties, so increments not yet written by
                        // enregistrerLocal are included.
                        stat.CNB_3DCRAB = nb3dCrab;
                        stat.CNB_3DCRABVOL = nb3dCrabVol;
                        stat.CNB_3DTEC = nb3dTec;
                        stat.CNB_3DTECCEP = nb3dTecCep;
                        stat.CNB_3DTECCLA = nb3dTecCla;
                        stat.CNB_3DCOLIS = nb3dColis;
                        stat.CNB_3DHELICRAB = nb3dHelicrab;
                        stat.CNB_3DCIRCULAIRE = nb3dCirculaire;

                        stat.CNB_3DPLAN_ACAD = nb3dPlanACAD;
                        stat.CNB_3DPLAN_SKP = nb3dPlanSKP;
                        stat.CNB_3DPLAN_RVT = nb3dPlanRVT;

                        // A false answer leaves every counter and the date untouched, so the
                        // counts keep accumulating and are sent again at the next due call.
                        if (S_NoemiService.Instance.srv.MajStatEE(codeActivUser, stat))
                        {
                            //On remet à zéro les compteurs locaux
                            nb3dOpen = 0;
                            nb3dCrab = 0;
                            nb3dCrabVol = 0;
                            nb3dTec = 0;
                            nb3dTecCep = 0;
                            nb3dTecCla = 0;
                            nb3dColis = 0;
                            nb3dHelicrab = 0;
                            nb3dCirculaire = 0;
                            nb3dPlanACAD = 0;
                            nb3dPlanSKP = 0;
                            nb3dPlanRVT = 0;
                            // The registry zeroes mirror the property resets, including the 2D
                            // values that exist only in the registry; without them, the next
                            // constructor would reload counts already sent.
                            winReg.setSocieteDWordReg(S2DOPEN, 0);
                            winReg.setSocieteDWordReg(S2DENT, 0);
                            winReg.setSocieteDWordReg(S2DESCALU, 0);
                            winReg.setSocieteDWordReg(S2DESCACIER, 0);
                            winReg.setSocieteDWordReg(S2DESCMI, 0);
                            winReg.setSocieteDWordReg(S2DTEC, 0);
                            winReg.setSocieteDWordReg(S3DOPEN, 0);
                            winReg.setSocieteDWordReg(S3DCRAB, 0);
                            winReg.setSocieteDWordReg(S3DCRABVOL, 0);
                            winReg.setSocieteDWordReg(S3DTEC, 0);
                            winReg.setSocieteDWordReg(S3DTECCEP, 0);
                            winReg.setSocieteDWordReg(S3DTECCLA, 0);
                            winReg.setSocieteDWordReg(S3DCOLIS, 0);
                            winReg.setSocieteDWordReg(S3DHELICRAB, 0);
                            winReg.setSocieteDWordReg(S3DCIRCULAIRE, 0);
                            winReg.setSocieteDWordReg(S3DPLAN_ACAD, 0);
                            winReg.setSocieteDWordReg(S3DPLAN_SKP, 0);
                            winReg.setSocieteDWordReg(S3DPLAN_RVT, 0);
                            // Written last, so the interval restarts only after the counters have
                            // been reset.
                            majLastConnection();
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Failures, including a thrown server call, are only pushed, not shown, and the
                // counters stay as they were.
                NoemiError noemiError = new NoemiError(e, "\nNoemi.StatEE.enregistrerWeb()");
                noemiError.PushError();
            }
        }
    }
}

/*
 * Counts how often the 2D and 3D tools are used, per company, and sends the counts to the web
 * service. The constructor and enregistrerLocal keep nb3dTalsavik in the company registry value
 * S3DELIB. The base Stat handles the other local data. When isEnregistrerWeb allows it,
 * enregistrerWeb takes webLock and builds one upload: 2D counts come straight from the registry
 * and 3D counts from in-memory properties. It sends them through MajStatMI. Only a true reply
 * zeroes both stores and calls majLastConnection.
 */
using System;
using Noemi.Utilitaires;
using Noemi.Metier.Calcul;
using Noemi.Metier;

namespace Noemi.Activation
{
    public class StatMI : Stat
    {
        /// <summary>
        /// Registry value names for the 2D tool counters. Each one is read in enregistrerWeb and
        /// reset to 0 there after a successful upload.
        /// </summary>
        protected const string S2DMT = "S2DMT";
        protected const string S2DTE = "S2DTE";
        protected const string S2DMTE = "S2DMTE";
        protected const string S2DP35 = "S2DP35";
        protected const string S2DACR = "S2DACR";
        protected const string S2DPLT = "S2DPLT";
        protected const string S2DESCACIER = "S2DESCACIER";
        protected const string S2DESCALU = "S2DESCALU";

        /// <summary>
        /// Registry value name that keeps nb3dTalsavik between sessions; it is uploaded as
        /// CNB_3DTALSAVIK.
        /// </summary>
        protected const string S3DELIB = "S3DELIB";

        public int nb3dTalsavik { get; set; }

        public StatMI()
        {
            // Reloads the count saved by enregistrerLocal, so counts not yet uploaded survive a
            // restart.
            nb3dTalsavik = winReg.getSocieteDWordReg(S3DELIB);
        }


        public override void enregistrerLocal()
        {
            // On enregistre à minima les données locales
            base.enregistrerLocal();
            // Written after base.enregistrerLocal, so this counter is saved along with the base
            // data.
            winReg.setSocieteDWordReg(S3DELIB, nb3dTalsavik);

        }

        public override void enregistrerWeb(string codeActivUser)
        {
            try
            {
                if (isEnregistrerWeb())
                {
                    // Serializes uploads, so two calls cannot both send the same counts before
                    // either one resets them.
                    lock (webLock)
                    {
                        Noemi.ServiceReferenceNoemi.CStatMI newStat = new Noemi.ServiceReferenceNoemi.CStatMI();
                        newStat.CVersion = Constante.noemiVersion.Version3D;
                        newStat.CLangue = winReg.getParamReg("Langage");

                        // 2D
                        newStat.CNB_2DOPEN = winReg.getSocieteDWordReg(S2DOPEN);
                        // 2D counts are not held in fields here, so what is sent is whatever the
                        // registry holds at this moment.
                        newStat.CNB_2DMT = winReg.getSocieteDWordReg(S2DMT);
                        newStat.CNB_2DTEC = winReg.getSocieteDWordReg(S2DTEC);
                        newStat.CNB_2DTECHELLE = winReg.getSocieteDWordReg(S2DTE);
                        newStat.CNB_2DTETAI = winReg.getSocieteDWordReg(S2DMTE);
                        newStat.CNB_2DP35 = winReg.getSocieteDWordReg(S2DP35);
                        newStat.CNB_2DACRAM = winReg.getSocieteDWordReg(S2DACR);
                        newStat.CNB_2DPLATO = winReg.getSocieteDWordReg(S2DPLT);
                        newStat.CNB_2DESCACIER = winReg.getSocieteDWordReg(S2DESCACIER);
                        newStat.CNB_2DESCALU = winReg.getSocieteDWordReg(S2DESCALU);

                        // 3D
                        newStat.CNB_3DOPEN = nb3dOpen;
                        // 3D counts come from the in-memory properties, so increments not yet
                        // saved by enregistrerLocal are still sent.
                        newStat.CNB_3DTEC = nb3dTec;
                        newStat.CNB_3DTECCEP = nb3dTecCep;
                        newStat.CNB_3DTECCLA = nb3dTecCla;
                        newStat.CNB_3DCOLIS = nb3dColis;
                        newStat.CNB_3DTALSAVIK = nb3dTalsavik;
                        newStat.CNB_3DPLAN_ACAD = nb3dPlanACAD;
                        newStat.CNB_3DPLAN_SKP = nb3dPlanSKP;
                        newStat.CNB_3DPLAN_RVT = nb3dPlanRVT;

                        // On appelle le service
                        if (S_NoemiService.Instance.srv.MajStatMI(codeActivUser, newStat))
                        {
                            // Si l'envoi s'est bien passé, on remet toutes les variables globales à 0

                            nb3dOpen = 0;
                            // Runs only when MajStatMI returns true. On false nothing is reset, so
                            // the next call sends the accumulated counts again.
                            nb3dTec = 0;
                            nb3dTecCep = 0;
                            nb3dTecCla = 0;
                            nb3dColis = 0;
                            nb3dTalsavik = 0;
                            nb3dPlanACAD = 0;
                            nb3dPlanSKP = 0;
                            nb3dPlanRVT = 0;

                            // 2D
                            winReg.setSocieteDWordReg(S2DOPEN, 0);
                            winReg.setSocieteDWordReg(S2DMT, 0);
                            winReg.setSocieteDWordReg(S2DTEC, 0);
                            winReg.setSocieteDWordReg(S2DTE, 0);
                            winReg.setSocieteDWordReg(S2DMTE, 0);
                            winReg.setSocieteDWordReg(S2DP35, 0);
                            winReg.setSocieteDWordReg(S2DACR, 0);
                            winReg.setSocieteDWordReg(S2DPLT, 0);
                            winReg.setSocieteDWordReg(S2DESCALU, 0);
                            winReg.setSocieteDWordReg(S2DESCACIER, 0);

                            // 3D
                            winReg.setSocieteDWordReg(S3DOPEN, 0);
                            // The registry copies of the 3D counts are cleared too; otherwise
                            // counts already sent could be reloaded, as the constructor does for
                            // S3DELIB.
                            winReg.setSocieteDWordReg(S3DTEC, 0);
                            winReg.setSocieteDWordReg(S3DCOLIS, 0);
                            winReg.setSocieteDWordReg(S3DTECCEP, 0);
                            winReg.setSocieteDWordReg(S3DTECCLA, 0);
                            winReg.setSocieteDWordReg(S3DELIB, 0);
                            winReg.setSocieteDWordReg(S3DPLAN_ACAD, 0);
                            winReg.setSocieteDWordReg(S3DPLAN_SKP, 0);
                            winReg.setSocieteDWordReg(S3DPLAN_RVT, 0);

                            majLastConnection();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Every exception is reported through NoemiError and swallowed, so callers never
                // see one.
                NoemiError NoemiErr = new NoemiError(ex, "\nNoemi.StatMI.enregistrerWeb()");
                NoemiErr.PushError();
            }
        }
    }
}

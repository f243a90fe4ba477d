/*
 * A variant of the post configuration with its own start types and pieces. The embase start plays
 * the role the facade start plays in the base class. initConfig offers five base pieces with fixed
 * labels and five montant lengths, and calculSR_Apres_select uses start heights of 0.085, 0 or
 * 0.415. The base constructor runs first and fills the inherited option lists, then this one sets
 * typeDepart to departEmbase. The copier overrides build this type, so a copy keeps the overridden
 * behaviour.
 */
using System;
using System.Reflection;
using System.Resources;

namespace Noemi.Metier
{   /// <summary>
    /// Classe depart.
    /// </summary>
    /// 
    public class ConfigurationPoteauBelrirel : ConfigurationPoteau
    {
        /// <summary>
        /// Only departEmbase counts, so the inherited HauteurDepartFacade gives 0.085 for an embase
        /// start.
        /// </summary>
        public override bool isDepartFacade
        {
            get
            {
                if (!string.IsNullOrEmpty(typeDepart) && this.typeDepart.Equals(departEmbase))
                    return true;
                else
                    return false;
            }
        }

        public ConfigurationPoteauBelrirel()
        {
            // Replaces the manager the base constructor already created, using the same resource
            // name.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            typeDepart = departEmbase;

        }

        /// <summary>
        /// Worked case: structure 2.5, jack vp 0.048, no shim, embase 0.085. reste3 = 0.367, the
        /// floor is 0.367+0.048+0.085-0.0192 = 0.4808 and the nut 0.3958. hauteurSocleMin and
        /// hauteurSocleMax are not updated here.
        /// </summary>
        public override void calculSR_Apres_select(float hauteurStructure)
        {
            //Localisation du départ facade/embase
            float hauteurDepart;
            // The embgal piece forces 0.085 whatever the type. galemb with aucunBelrirel gives 0,
            // and every other case, including depart50Belrirel, gives 0.415.
            if (typeDepart == departEmbase || this.Verin.idp == "embgal")
                hauteurDepart = 0.085f;
            else if (typeDepart == aucunBelrirel && this.Verin.idp == "galemb")
                hauteurDepart = 0;
            else if (typeDepart == aucunBelrirel)
                hauteurDepart = 0.415f;
            else
                hauteurDepart = 0.415f;

            float reste2 = hauteurStructure;


            float hauteurCJ = this.Cale.hauteur + this.Verin.hauteur;
            float reste = reste2 - hauteurCJ - hauteurDepart;
            //HAUTEUR PLANCHER GLOBAL POUR LE DEPART FACADE
            float reste3 = reste - (float)Math.Truncate(reste);

            //GESTION DES FLOATKESKIZARE
            if (this.Verin.idp == "roue700k" || this.Verin.idp == "r2t" || this.Verin.idp == "hd100" || this.Verin.idp == "galemb"|| this.Verin.idp == "embgal")
                reste3 = 0;
            // The same 0.5 reduction as the base class, applied after the listed ids have forced
            // the fraction to zero.
            if (Math.Round(reste3, 3) >= 0.5)
                reste3 = reste3 - 0.5f;

            // The floor subtracts this local gap, which is zero for galemb, embgal and hd100. The
            // nut height below still subtracts the shared 0.0192 for every piece.
            float ecartPlancher2 = 0.0192f;
            if (this.Verin.idp == "galemb" || this.Verin.idp == "embgal" || this.Verin.idp == "hd100")
                ecartPlancher2 = 0;

            this.hauteurPlancherBas = reste3 + this.Cale.hauteur + this.Verin.hauteur + hauteurDepart - ecartPlancher2;
            this.HauteurEcrou = reste3 + this.Cale.hauteur + this.Verin.hauteur - ConfigurationPoteau.ecartPlancher;

        }

        /// <summary>
        /// Sets only the shim, jack, start type and start montants. The two finish indices default
        /// to 0 and the finish fields keep their previous values, null on a new instance.
        /// </summary>
        public override void initConfig(int cbb_Calage_Index, int cbb_ChoixSR_Index, int cbb_ChoixDepFacade_Index, int cbb_DepartExt_Index
                                           , int cbb_DepartInt_Index, int cbb_FinExt_Index = 0, int cbb_FinInt_Index = 0)
        {
            #region Cale
            switch (cbb_Calage_Index)
            {
                case 0:
                    Cale = new PieceDepartOption("aucun", "aucun", 0.000f, maRM.GetString("Aucun"));
                    break;
                case 1:
                    Cale = new PieceDepartOption("cp", "cal2020", 0.018f, maRM.GetString("CP"));
                    break;
                case 2:
                    Cale = new PieceDepartOption("mad", "calmad721", 0.070f, maRM.GetString("Madrier"));
                    break;
                case 3:
                    Cale = new PieceDepartOption("camar", "blochmad721", 0.140f, maRM.GetString("Camarteau"));
                    break;
                default:
                    Cale = new PieceDepartOption("aucun", "aucun", 0.000f, maRM.GetString("Aucun"));
                    break;
            }
            #endregion
            #region ChoixSR
            // Labels here are fixed strings rather than resource lookups. The idp values are the
            // ones calculSR_Apres_select tests.
            switch (cbb_ChoixSR_Index)
            {
                case 0:
                    Verin = new PieceDepartOption("vp", "vp", 0.048f, "Vérin de pied");
                    break;
                case 1:
                    Verin = new PieceDepartOption("hd100", "hd100", 0.008f, "Semelle de base");
                    break;
                case 2:
                    Verin = new PieceDepartOption("embgal", "embgal", 0.008f, "Embase à platine");
                    break;
                case 3:
                    Verin = new PieceDepartOption("galemb", "galemb", 0.3308f, "Galet 600KG avec embase");
                    break;
                case 4:
                    Verin = new PieceDepartOption("r2t", "r2t", 0.366f, "Galet droit 2000kg");
                    break;
                default:
                    Verin = new PieceDepartOption("vp", "vp", 0.048f, "Vérin de pied");
                    break;
            }
            #endregion
            //Choix départ metrage colonne
            switch (cbb_ChoixDepFacade_Index)
            {
                case 0:
                    typeDepart = departEmbase;
                    break;
                case 1:
                    typeDepart = depart50Belrirel;
                    break;
                case 2:
                    typeDepart = aucunBelrirel;
                    break;
                default:
                    typeDepart = departEmbase;
                    break;
            }
            #region DepartExt
            // Lengths 50, 100, 150, 200 and 300, one more than the base class offers; any other
            // index gives 300.
            switch (cbb_DepartExt_Index)
            {
                case 0:
                    departMontantExt = new MontantDepart("P 0m50", 50);
                    break;
                case 1:
                    departMontantExt = new MontantDepart("P 1m00", 100);
                    break;
                case 2:
                    departMontantExt = new MontantDepart("P 1m50", 150);
                    break;
                case 3:
                    departMontantExt = new MontantDepart("P 2m00", 200);
                    break;
                case 4:
                    departMontantExt = new MontantDepart("P 3m00", 300);
                    break;
                default:
                    departMontantExt = new MontantDepart("P 3m00", 300);
                    break;
            }
            #endregion
            #region DepartInt
            switch (cbb_DepartInt_Index)
            {
                case 0:
                    departMontantInt = new MontantDepart("P 0m50", 50);
                    break;
                case 1:
                    departMontantInt = new MontantDepart("P 1m00", 100);
                    break;
                case 2:
                    departMontantInt = new MontantDepart("P 1m50", 150);
                    break;
                case 3:
                    departMontantInt = new MontantDepart("P 2m00", 200);
                    break;
                case 4:
                    departMontantInt = new MontantDepart("P 3m00", 300);
                    break;
                default:
                    departMontantInt = new MontantDepart("P 3m00", 300);
                    break;
            }
            #endregion
        }//End initConfig()

        /// <summary>
        /// Built through this class's constructor, then filled by the inherited copierBase, which
        /// is not overridden.
        /// </summary>
        public override ConfigurationPoteau copier()
        {
            ConfigurationPoteauBelrirel newDepart = new ConfigurationPoteauBelrirel();
            copierBase(0, newDepart);
            return newDepart;
        }

        /// <summary>
        /// Same as copier() but passes hauteurStructure through to copierBase.
        /// </summary>
        public override ConfigurationPoteau copier(float hauteurStructure)
        {
            ConfigurationPoteauBelrirel newDepart = new ConfigurationPoteauBelrirel();
            base.copierBase(hauteurStructure, newDepart);
            return newDepart;
        }
    }
}

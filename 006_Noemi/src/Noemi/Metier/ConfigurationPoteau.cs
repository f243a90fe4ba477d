/*
 * Holds the base configuration of a post: the chosen jack (Verin), shim (Cale), start type and
 * start/finish montant pieces, and derives floor and nut heights from a structure height. The
 * constructor fills display option lists with labels looked up through a ResourceManager.
 * initConfig replaces the selected pieces from combo-box indices. calculSR_Apres_select then reads
 * Verin and Cale, so they must be set before it runs, since the constructor leaves them null.
 * Fields marked XmlIgnore are skipped by XmlSerializer, and XmlInclude lets a
 * ConfigurationPoteauBelrirel be serialized through this base type.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.Xml.Serialization;
using Noemi.Utilitaires;

namespace Noemi.Metier
{

    /// <summary>
    /// Classe ConfigurationPoteau.
    /// </summary>
    /// 

    [XmlInclude(typeof(ConfigurationPoteauBelrirel))]
    public class ConfigurationPoteau
    {
        /// <summary>
        /// Selected jack or base piece. Its hauteur feeds every height calculation, and its idp
        /// selects special cases in calculSR_Apres_select and getHauteurVerinMax.
        /// </summary>
        public PieceDepartOption Verin;
        /// <summary>
        /// Selected shim. Its hauteur is added to the jack height in every stack calculation.
        /// </summary>
        public PieceDepartOption Cale;
        /// <summary>
        /// These constants are the only values typeDepart is set to in this file and its subclass.
        /// Comparisons against them are by string value, so they must not change without also
        /// changing stored data.
        /// </summary>
        [XmlIgnore]
        public const string departFacade = "Départ facade";
        [XmlIgnore]
        public const string departEmbase = "Départ embase";
        [XmlIgnore]
        public const string depart50Crabe = "Départ P050";
        [XmlIgnore]
        public const string depart50Belrirel = "Départ M050";
        [XmlIgnore]
        public const string aucunBelrirel = "Montant classique";
        [XmlIgnore]
        public const string aucunCrabe = "Poteau classique";

        public MontantDepart departMontantExt;
        public MontantDepart departMontantInt;
        public MontantFinition finitionMontantExt;
        public MontantFinition finitionMontantInt;
        /// <summary>
        /// Current start type. It is one of the constants above, defaults to departFacade in the
        /// constructor, and is the one start field that is serialized.
        /// </summary>
        public string typeDepart;
        /// <summary>
        /// Written only by this class's calculSR_Apres_select: the stack height with no jack
        /// travel. The subclass override leaves it unchanged.
        /// </summary>
        [XmlIgnore]
        public float hauteurSocleMin;
        /// <summary>
        /// Same as the minimum plus the jack's maximum travel from getHauteurVerinMax, converted to
        /// metres.
        /// </summary>
        [XmlIgnore]
        public float hauteurSocleMax;
        /// <summary>
        /// The four facade variants, one per shim height (0, 0.018, 0.07, 0.14), all built from the
        /// current jack height by calcul_SortieSR. They stay null until it runs, and copierBase
        /// does not copy them.
        /// </summary>
        [XmlIgnore]
        public ConfigDepart depFacAucun;
        [XmlIgnore]
        public ConfigDepart depFacCP;
        [XmlIgnore]
        public ConfigDepart depFacMadrier;
        [XmlIgnore]
        public ConfigDepart depFacCamar;

        /// <summary>
        /// Same four shim heights as the facade set, but with isDepartFacade false, so ConfigDepart
        /// uses the 0.250 start height.
        /// </summary>
        [XmlIgnore]
        public ConfigDepart baseAucun;
        [XmlIgnore]
        public ConfigDepart baseCP;
        [XmlIgnore]
        public ConfigDepart baseMadrier;
        [XmlIgnore]
        public ConfigDepart baseCamar;
        /// <summary>
        /// Copied as is by copierBase; this file does not assign it.
        /// </summary>
        public string sortieSR;
        #region ATT
        /// <summary>
        /// Gap of 0.0192 subtracted from the floor, nut and socle heights in calculSR_Apres_select.
        /// It is the same offset ConfigDepart.calculOuvertureVerin applies.
        /// </summary>
        public const float ecartPlancher = 0.0192f;
        #endregion
        /// <summary>
        /// Written both by setHauteurPlanche and by calculSR_Apres_select, so whichever runs last
        /// decides its value.
        /// </summary>
        public float hauteurPlancherBas;
        /// <summary>
        /// Sum of the jack and shim heights only. It throws NullReferenceException while either
        /// piece is unset.
        /// </summary>
        public float HauteurPlancherBasAvantReglage { get { return Verin.hauteur + Cale.hauteur; } }
        public float HauteurEcrou;

        /// <summary>
        /// Reads the virtual isDepartFacade, so in the subclass 0.085 applies to the embase start
        /// rather than the facade start.
        /// </summary>
        public float HauteurDepartFacade
        {
            get
            {
                if (isDepartFacade) return 0.085f;
                else return 0.250f;
            }
        }
        /// <summary>
        /// Shared source of localized labels. copierBase hands the same instance to the copy.
        /// </summary>
        protected ResourceManager maRM;
        /// <summary>
        /// Option lists filled by the constructor and excluded from XML. copierBase gives the copy
        /// new list objects that hold the same element references.
        /// </summary>
        [XmlIgnore]
        public List<PieceDepartOption> listeVerin = new List<PieceDepartOption>();
        [XmlIgnore]
        public List<PieceDepartOption> listeSocle = new List<PieceDepartOption>();
        [XmlIgnore]
        public List<PieceDepartOption> listeCale = new List<PieceDepartOption>();
        [XmlIgnore]
        public List<MontantDepart> listeMontantDepartInt = new List<MontantDepart>();
        [XmlIgnore]
        public List<MontantDepart> listeMontantDepartExt = new List<MontantDepart>();
        [XmlIgnore]
        public List<MontantFinition> listeMontantFinitionInt = new List<MontantFinition>();
        [XmlIgnore]
        public List<MontantFinition> listeMontantFinitionExt = new List<MontantFinition>();
        /// <summary>
        /// Key is the localized display label; Value is the constant that would be stored in
        /// typeDepart.
        /// </summary>
        [XmlIgnore]
        public List<KeyValuePair<string, string>> listeTypeDepart = new List<KeyValuePair<string, string>>();

        /// <summary>
        /// True only when typeDepart equals departFacade. Null, empty or any other constant gives
        /// false. The subclass replaces the test with departEmbase.
        /// </summary>
        public virtual bool isDepartFacade
        {
            get
            {
                if (!string.IsNullOrEmpty(typeDepart) && this.typeDepart.Equals(departFacade))
                    return true;
                else
                    return false;
            }
        }

        public ConfigurationPoteau()
        {
            // Every label below comes from the "Noemi.MesTraductions" resources in this assembly.
            // A missing key makes GetString return null for that label.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            // Default start type, so isDepartFacade is true on a fresh instance.
            typeDepart = departFacade;
            listeVerin.Add(new PieceDepartOption("srfv", "25srfvis", 0.040f, maRM.GetString("Socle3")));
            listeVerin.Add(new PieceDepartOption("srv", "25srvis", 0.086f, maRM.GetString("Socle1")));

            listeCale.Add(new PieceDepartOption("aucun", "aucun", 0.000f, maRM.GetString("Aucun")));
            listeCale.Add(new PieceDepartOption("cp", "cal2020", 0.018f, maRM.GetString("CP")));
            listeCale.Add(new PieceDepartOption("mad", "calmad721", 0.070f, maRM.GetString("Madrier")));
            listeCale.Add(new PieceDepartOption("camar", "blochmad721", 0.140f, maRM.GetString("Camarteau")));

            listeMontantDepartInt.Add(new MontantDepart(maRM.GetString("DepartM1"), 50));
            listeMontantDepartInt.Add(new MontantDepart(maRM.GetString("DepartM2"), 100));
            listeMontantDepartInt.Add(new MontantDepart(maRM.GetString("DepartM3"), 200));
            listeMontantDepartInt.Add(new MontantDepart(maRM.GetString("DepartM4"), 300));

            listeMontantDepartExt.Add(new MontantDepart(maRM.GetString("DepartM1"), 50));
            listeMontantDepartExt.Add(new MontantDepart(maRM.GetString("DepartM2"), 100));
            listeMontantDepartExt.Add(new MontantDepart(maRM.GetString("DepartM3"), 200));
            listeMontantDepartExt.Add(new MontantDepart(maRM.GetString("DepartM4"), 300));

            listeMontantFinitionExt.Add(new MontantFinition(maRM.GetString("Finition1"), 0));
            listeMontantFinitionExt.Add(new MontantFinition(maRM.GetString("Finition2"), 1));

            listeMontantFinitionInt.Add(new MontantFinition(maRM.GetString("Finition1"), 0));
            listeMontantFinitionInt.Add(new MontantFinition(maRM.GetString("Finition2"), 1));

            // Only the facade and classic entries are listed here.
            listeTypeDepart.Add(new KeyValuePair<string, string>(maRM.GetString("depart_facade"), departFacade));
            listeTypeDepart.Add(new KeyValuePair<string, string>(maRM.GetString("Aucun"), aucunCrabe));

            // Same ids, in the same order, as the cbb_ChoixSR_Index cases of initConfig.
            listeSocle.Add(new PieceDepartOption("srv", "25srvis", 0.086f, maRM.GetString("Socle1")));
            listeSocle.Add(new PieceDepartOption("25srcp", "25srcoupv", 0.086f, maRM.GetString("Socle2")));
            listeSocle.Add(new PieceDepartOption("srfv", "25srfvis", 0.040f, maRM.GetString("Socle3")));
            listeSocle.Add(new PieceDepartOption("25sri", "25srip", 0.088f, maRM.GetString("Socle4")));
            listeSocle.Add(new PieceDepartOption("25sric", "25sricp", 0.088f, maRM.GetString("Socle5")));
            listeSocle.Add(new PieceDepartOption("semelle4049", "semelle4049", 0.015f, maRM.GetString("Socle6")));
            listeSocle.Add(new PieceDepartOption("roue700k", "roue700kr", 0.280f, maRM.GetString("Socle7")));
            listeSocle.Add(new PieceDepartOption("r2t", "r2t", 0.366f, maRM.GetString("Socle8")));
        }

        /// <summary>
        /// Sets the floor height from the jack and shim heights plus an adjustment. Jack 0.086,
        /// shim 0.018 and adjustment 0.1 give 0.204. Both pieces must be set.
        /// </summary>
        public void setHauteurPlanche(float hauteurReglageVerin)
        {
             hauteurPlancherBas = HauteurPlancherBasAvantReglage + hauteurReglageVerin;

        }

        /// <summary>
        /// Virtual, so the subclass returns a copy of its own type; the copying work itself is in
        /// copierBase.
        /// </summary>
        public virtual ConfigurationPoteau copier(float hauteurStructure)
        {
            ConfigurationPoteau newDepart = new ConfigurationPoteau();
            copierBase(hauteurStructure, newDepart);
            return newDepart;
        }

        public virtual ConfigurationPoteau copier()
        {
            ConfigurationPoteau newDepart = new ConfigurationPoteau();
            copierBase(0, newDepart);
            return newDepart;
        }

        public virtual void copierBase(float hauteurStructure,ConfigurationPoteau newDepart)
        {
            newDepart.Verin = Verin.copier();
            newDepart.Cale = Cale.copier();
            newDepart.typeDepart = typeDepart;
            newDepart.hauteurPlancherBas = hauteurPlancherBas;

            newDepart.listeVerin = new List<PieceDepartOption>(listeVerin);
            newDepart.listeSocle = new List<PieceDepartOption>(listeSocle);
            newDepart.listeCale = new List<PieceDepartOption>(listeCale);
            newDepart.listeMontantDepartInt = new List<MontantDepart>(listeMontantDepartInt);
            newDepart.listeMontantDepartExt = new List<MontantDepart>(listeMontantDepartExt);
            newDepart.listeMontantFinitionInt = new List<MontantFinition>(listeMontantFinitionInt);
            newDepart.listeMontantFinitionExt = new List<MontantFinition>(listeMontantFinitionExt);
            newDepart.listeTypeDepart = new List<KeyValuePair<string, string>>(listeTypeDepart);

            // Montant pieces stay null until initConfig runs, hence the checks.
            if (departMontantExt != null)
            {
                newDepart.departMontantExt = departMontantExt.copier();
            }
            if (departMontantInt != null)
            {
                newDepart.departMontantInt = departMontantInt.copier();
            }
            if (finitionMontantExt != null)
            {
                newDepart.finitionMontantExt = finitionMontantExt.copier();
            }
            if (finitionMontantInt != null)
            {
                newDepart.finitionMontantInt = finitionMontantInt.copier();
            }
            newDepart.HauteurEcrou = HauteurEcrou;
            newDepart.sortieSR = sortieSR;
            newDepart.maRM = maRM;
            newDepart.hauteurSocleMax = hauteurSocleMax;
            newDepart.hauteurSocleMin = hauteurSocleMin;
        }

        /// <summary>
        /// Turns combo-box indices into freshly built pieces. An index outside a switch's cases
        /// falls to its default: no shim, the srfv jack, a facade start, a 300 montant height and
        /// the first finish.
        /// </summary>
        public virtual void initConfig(int cbb_Calage_Index, int cbb_ChoixSR_Index, int cbb_ChoixDepFacade_Index, int cbb_DepartExt_Index
                                           , int cbb_DepartInt_Index, int cbb_FinExt_Index,int cbb_FinInt_Index)
        {
            // Shim heights here match the four ConfigDepart shim values in calcul_SortieSR.
            switch (cbb_Calage_Index)
            {
                case 0:
                    this.Cale = new PieceDepartOption("aucun", "aucun", 0.000f, maRM.GetString("Aucun"));
                    break;
                case 1:
                    this.Cale = new PieceDepartOption("cp", "cal2020", 0.018f, maRM.GetString("CP"));
                    break;
                case 2:
                    this.Cale = new PieceDepartOption("mad", "calmad721", 0.070f, maRM.GetString("Madrier"));
                    break;
                case 3:
                    this.Cale = new PieceDepartOption("camar", "blochmad721", 0.140f, maRM.GetString("Camarteau"));
                    break;
                default:
                    this.Cale = new PieceDepartOption("aucun", "aucun", 0.000f, maRM.GetString("Aucun"));
                    break;
            }
            // Index order matches listeSocle; cases 5 to 7 (semelle4049, roue700k, r2t) are the
            // ids that calculSR_Apres_select treats specially.
            switch (cbb_ChoixSR_Index)
            {
                case 0:
                    this.Verin = new PieceDepartOption("srv", "25srvis", 0.086f, maRM.GetString("Socle1"));
                    break;
                case 1:
                    this.Verin = new PieceDepartOption("25srcp", "25srcoupv", 0.086f, maRM.GetString("Socle2"));
                    break;
                case 2:
                    this.Verin = new PieceDepartOption("srfv", "25srfvis", 0.048f, maRM.GetString("Socle3"));
                    break;
                case 3:
                    this.Verin = new PieceDepartOption("25sri", "25srip", 0.088f, maRM.GetString("Socle4"));
                    break;
                case 4:
                    this.Verin = new PieceDepartOption("25sric", "25sricp", 0.088f, maRM.GetString("Socle5"));
                    break;
                case 5:
                    this.Verin = new PieceDepartOption("semelle4049", "semelle4049", 0.015f, maRM.GetString("Socle6"));
                    break;
                case 6:
                    this.Verin = new PieceDepartOption("roue700k", "roue700kr", 0.280f, maRM.GetString("Socle7"));
                    break;
                case 7:
                    this.Verin = new PieceDepartOption("r2t", "r2t", 0.366f, maRM.GetString("Socle8"));
                    break;
                default:
                    this.Verin = new PieceDepartOption("srfv", "25srfvis", 0.048f, maRM.GetString("Socle3"));
                    break;
            }





            // Index 1 (depart50Crabe) and index 2 (aucunCrabe) both make isDepartFacade false, so
            // calculSR_Apres_select uses 0.25 for them.
            switch (cbb_ChoixDepFacade_Index)
            {
                case 0:
                    this.typeDepart = departFacade;
                    break;
                case 1:
                    this.typeDepart = depart50Crabe;
                    break;
                case 2:
                    this.typeDepart = aucunCrabe;
                    break;
                default:
                    this.typeDepart = departFacade;
                    break;
            }

            // hauteurMontant takes 50, 100, 200 or 300; any other index gives 300.
            switch (cbb_DepartExt_Index)
            {
                case 0:
                    departMontantExt = new MontantDepart(maRM.GetString("DepartM1"), 50);
                    break;
                case 1:
                    departMontantExt = new MontantDepart(maRM.GetString("DepartM2"), 100);
                    break;
                case 2:
                    departMontantExt = new MontantDepart(maRM.GetString("DepartM3"), 200);
                    break;
                case 3:
                    departMontantExt = new MontantDepart(maRM.GetString("DepartM4"), 300);
                    break;
                default:
                    departMontantExt = new MontantDepart(maRM.GetString("DepartM4"), 300);
                    break;
            }

            switch (cbb_DepartInt_Index)
            {
                case 0:
                    departMontantInt = new MontantDepart(maRM.GetString("DepartM1"), 50);
                    break;
                case 1:
                    departMontantInt = new MontantDepart(maRM.GetString("DepartM2"), 100);
                    break;
                case 2:
                    departMontantInt = new MontantDepart(maRM.GetString("DepartM3"), 200);
                    break;
                case 3:
                    departMontantInt = new MontantDepart(maRM.GetString("DepartM4"), 300);
                    break;
                default:
                    departMontantInt = new MontantDepart(maRM.GetString("DepartM4"), 300);
                    break;
            }
            // Finish ids are 0 or 1, matching the entries in the finish lists.
            switch(cbb_FinExt_Index)
            {
                case 0:
                    finitionMontantExt = new MontantFinition(maRM.GetString("Finition1"), 0);
                    break;
                case 1:
                    finitionMontantExt = new MontantFinition(maRM.GetString("Finition2"), 1);
                    break;
                default:
                    finitionMontantExt = new MontantFinition(maRM.GetString("Finition1"), 0);
                    break;
            }
            switch (cbb_FinInt_Index)
            {
                case 0:
                    finitionMontantInt = new MontantFinition(maRM.GetString("Finition1"), 0);
                    break;
                case 1:
                    finitionMontantInt = new MontantFinition(maRM.GetString("Finition2"), 1);
                    break;
                default:
                    finitionMontantInt = new MontantFinition(maRM.GetString("Finition1"), 0);
                    break;
            }
        }//End initConfig()

        /// <summary>
        /// Builds the eight ConfigDepart variants from the current jack height. If Verin is null
        /// the first constructor throws, nothing is assigned, and the exception is reported instead
        /// of propagated.
        /// </summary>
        public void calcul_SortieSR(float hauteurStructure)
        {
            try
            {
                //Socle facade
                depFacAucun = new ConfigDepart(Verin.hauteur, 0, true);
                depFacCP = new ConfigDepart(Verin.hauteur, 0.018f, true);
                depFacMadrier = new ConfigDepart(Verin.hauteur, 0.07f, true);
                depFacCamar = new ConfigDepart(Verin.hauteur, 0.14f, true);

                baseAucun = new ConfigDepart(Verin.hauteur, 0f, false);
                baseCP = new ConfigDepart(Verin.hauteur, 0.018f, false);
                baseMadrier = new ConfigDepart(Verin.hauteur, 0.07f, false);
                baseCamar = new ConfigDepart(Verin.hauteur, 0.14f, false);
            }
            catch (Exception exc)
            {
                // The message comes from the "ErreurCalcul" resource; the error is shown, then
                // pushed.
                NoemiError erreur = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi_Teltarix.Ent_Automatique.Calcul_SortieSR()", exc.Message);
                erreur.ShowError();
                erreur.PushError();
            }
        }//End calcul_SortieSR()

        /// <summary>
        /// Worked case: structure 2.5, jack srv 0.086, shim cp 0.018, facade 0.085. reste = 2.311
        /// and reste3 = 0.311. The floor is 0.311+0.104+0.085-0.0192 = 0.4808, the nut 0.3958, the
        /// socle minimum 0.1698 and the maximum 0.26 more, 0.4298.
        /// </summary>
        public virtual void calculSR_Apres_select(float hauteurStructure)
        {
            //Localisation du départ facade/embase
            float hauteurDepart;
            // Only departFacade gets 0.085; every other type, including aucunCrabe and
            // depart50Crabe, gets 0.25.
            if (this.typeDepart == ConfigurationPoteau.departFacade)
                hauteurDepart = 0.085f;
            else if (this.typeDepart == ConfigurationPoteau.aucunCrabe)
                hauteurDepart = 0.25f;
            else
                hauteurDepart = 0.25f;

            // Since Truncate rounds toward zero, a negative reste gives a negative fraction here,
            // which the 0.5 test below leaves unchanged.
            float reste2 = hauteurStructure;

            float hauteurCJ = this.Cale.hauteur + this.Verin.hauteur;
            float reste = reste2 - hauteurCJ - hauteurDepart;
            //HAUTEUR PLANCHER GLOBAL POUR LE DEPART FACADE
            float reste3 = reste - (float)Math.Truncate(reste);

            //GESTION DES FLOATKESKIZARE
            if (this.Verin.idp == "roue700k" || this.Verin.idp == "r2t" || this.Verin.idp == "semelle4049")
                reste3 = 0;
            // The comparison is on the value rounded to 3 decimals. A fraction of 0.7 becomes 0.2,
            // and one within 0.0005 below 0.5 is lowered too.
            if (Math.Round(reste3, 3) >= 0.5)
                reste3 = reste3 - 0.5f;


            // The floor adds the start height, while the nut height below leaves it out; both
            // subtract ecartPlancher.
            this.hauteurPlancherBas = reste3 + this.Cale.hauteur + this.Verin.hauteur + hauteurDepart - ecartPlancher;
            this.HauteurEcrou = reste3 + this.Cale.hauteur + this.Verin.hauteur - ecartPlancher;

            this.hauteurSocleMin = Cale.hauteur + Verin.hauteur + hauteurDepart - ecartPlancher;

            // The jack's maximum travel in metres comes on top of the minimum stack.
            this.hauteurSocleMax = getHauteurVerinMax(this.Verin) + this.Cale.hauteur + this.Verin.hauteur + hauteurDepart - ecartPlancher;
        }

        /// <summary>
        /// Gives the maximum travel, stored in centimetres and divided by 100, so srfv returns
        /// 0.348. Ids not listed, such as semelle4049, roue700k and r2t, return 0; a null argument
        /// throws.
        /// </summary>
        public float getHauteurVerinMax(PieceDepartOption verinCourant)
        {
            float hauteurMax = 0;
            if (verinCourant.idp == "srv")
                hauteurMax = 26;
            else if (verinCourant.idp == "25srcp")
                hauteurMax = 20;
            else if (verinCourant.idp == "srfv")
                hauteurMax = 34.8f;
            else if (verinCourant.idp == "25sri")
                hauteurMax = 31.6f;
            else if (verinCourant.idp == "25sric")
                hauteurMax = 10;

            hauteurMax /= 100;

            return hauteurMax;
        }
    }
}

/*
 * Models one level of a volume cell as a set of optional parts: plancher, diagonals, guardrails
 * and anchorages, each absent when its reference is null. The is* flags are derived from those
 * null checks. Sizes, block names, console checks and moise weights are all read through the
 * parent MailleVolume in myMaille, so it must be assigned before any of them is used. Subclasses
 * supply drawing, copying, block redefinition and anchorage changes, and copierINiv moves the
 * shared state onto a copy. The load-descent and post methods are empty virtual hooks that
 * subclasses may fill.
 */
using Noemi.Utilitaires;
using Noemi.Metier;
using Noemi.Metier.Volume.ParamInterface;
using System;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    // XmlSerializer can only write or read a subclass held in an INiveau reference if that
    // subclass is listed here, so a new level type must be added. The XmlType name is what appears
    // in the XML, so renaming it changes how saved data is matched.
    [XmlInclude(typeof(NiveauBelrirel))]
    [XmlInclude(typeof(NiveauBelrirelDepart))]
    [XmlInclude(typeof(NiveauBelrirelHaut))]
    [XmlInclude(typeof(NiveauConsole))]
    [XmlInclude(typeof(NiveauConsoleD))]
    [XmlInclude(typeof(NiveauConsoleExt))]
    [XmlInclude(typeof(NiveauConsoleG))]
    [XmlInclude(typeof(NiveauConsoleInt))]
    [XmlInclude(typeof(NiveauCrab))]
    [XmlInclude(typeof(NiveauCrabH))]
    [XmlInclude(typeof(NiveauCrabHaut))]
    [XmlInclude(typeof(NiveauDegagementMoiseDiagCrab))]
    [XmlInclude(typeof(NiveauDepartCrab))]
    [XmlInclude(typeof(NiveauDepartEscalier4pAcierMI))]
    [XmlInclude(typeof(NiveauDepartEscAlu))]
    [XmlInclude(typeof(NiveauEscalier10pAcier))]
    [XmlInclude(typeof(NiveauEscalier10pAcierDepart))]
    [XmlInclude(typeof(NiveauEscalier10pAcierHaut))]
    [XmlInclude(typeof(NiveauEscalier10pAcierUnSeulNiv))]
    [XmlInclude(typeof(NiveauEscalier4pAcierMI))]
    [XmlInclude(typeof(NiveauEscalier4pAcierMIHaut))]
    [XmlInclude(typeof(NiveauEscalierAlu))]
    [XmlInclude(typeof(NiveauEscalierAluHaut))]
    [XmlInclude(typeof(NiveauMur))]
    [XmlInclude(typeof(NiveauPoutreCrab))]
    [XmlInclude(typeof(NiveauStabilisateur))]
    [XmlInclude(typeof(NiveauStabilisateurBas))]
    [XmlInclude(typeof(NiveauStabilisateurHaut))]
    [XmlInclude(typeof(NiveauPassagePieton))]
    [XmlInclude(typeof(NiveauPassagePietonSuperieur))]
    [XmlInclude(typeof(NiveauVide))]
    [XmlType(TypeName = "NiveauDirectionnel")]
    public abstract class INiveau : ITracable, IChildItem<MailleVolume>
    {
        // When plancher is null, isPlancher, isAcces, isInverse and isPorteeX all read false.
        public Plancher plancher;
        // A null diagonal means that side has none, and the matching isDiago flag is false.
        public Diago diagoInt;
        public Diago diagoExt;
        public Diago diagoG;
        public Diago diagoD;

        public Diago diagoHorizontal;

        public bool isVolumeStruct = false;

        public GardeCorps gardeCorpsInt;
        public GardeCorps gardeCorpsExt;
        public GardeCorps gardeCorpsG;
        public GardeCorps gardeCorpsD;


        public Amarrage amarrageG;
        public Amarrage amarrageD;

        public bool isSurbrillance;


        #region Décalages

        // The offsets are not written to XML, so they come back as 0 after loading; copierINiv
        // carries them over to a copy.
        [XmlIgnore]
        public float decalageAvG;
        [XmlIgnore]
        public float decalageAvD;
        [XmlIgnore]
        public float decalageArG;
        [XmlIgnore]
        public float decalageArD;

        #endregion

        #region Masses

        // These weights start as empty PoidsDetails objects, so they are non-null unless replaced.
        public PoidsDetails moiseG = new PoidsDetails();
        public PoidsDetails moiseD = new PoidsDetails();
        public PoidsDetails moiseInt = new PoidsDetails();
        public PoidsDetails moiseExt = new PoidsDetails();

        #endregion

        #region Table DVP

        //--- Avant Gauche ---
        [XmlIgnore]
        public ListePetitPoteau listePetitsPoteauxAvantGauche = new ListePetitPoteau();
        // The four corner post lists are not serialized and are not transferred by copierINiv.
        [XmlIgnore]
        public ListePetitPoteau listePetitsPoteauxAvantDroit = new ListePetitPoteau();
        [XmlIgnore]
        public ListePetitPoteau listePetitsPoteauxArriereGauche = new ListePetitPoteau();
        [XmlIgnore]
        public ListePetitPoteau listePetitsPoteauxArriereDroit = new ListePetitPoteau();

        #endregion

        [XmlIgnore]
        public IChildItem<Maille> Members;

        // Scales the cell length by 100 and rounds to int; for example longueur 2.5 gives 250.
        // Convert.ToInt32 rounds exact halves to the even neighbour.
        public virtual int longueurNiv => Convert.ToInt32(myMaille.longueur * 100);

        // The width comes from the parent file, not from the cell itself.
        public virtual int largeurNiv => Convert.ToInt32(myMaille.myFile.largeur * 100);


        public virtual bool isPlancher => (plancher != null);



        public bool isAcces => (plancher != null && plancher.isAcces);
        public bool isInverse => (plancher != null && plancher.isInverse);
        public bool isPorteeX => (plancher != null && plancher.isPorteeX);

        public bool isRenforcee { get; set; } = false;

        public bool isDiagoInt => (diagoInt != null);
        public bool isDiagoExt => (diagoExt != null);
        public bool isDiagoG => (diagoG != null);
        public bool isDiagoD => (diagoD != null);

        public bool isDiagoHorizontal => (diagoHorizontal != null);

        // By default this matches largeurNiv; overrides can supply a different width for
        // calculations.
        public virtual float largeurNivCalcul => largeurNiv;

        public string BlocAmarrageCourt_X
        {
            get
            {
                // Defaults to the "4b" suffix and switches to "2b" only when the structure's
                // raccord type idp is "raccord1", giving "amcourt4b" or "amcourt2b".
                string SousTypeLiaison = "4b";
                //Dans le cas du passage d'un raccord à 4 à un raccord à 2 on pilote bien les blocs
                if (myMaille.myFile.myStructure.optionAmarrage.typeRaccord.idp == "raccord1")
                {
                    SousTypeLiaison = "2b";
                }
                return "amcourt" + SousTypeLiaison;
            }
        }
        public string BlocAmarrageLong_X
        {
            get
            {
                string SousTypeLiaison = "4b";
                //Dans le cas du passage d'un raccord à 4 à un raccord à 2 on pilote bien les blocs
                if (myMaille.myFile.myStructure.optionAmarrage.typeRaccord.idp == "raccord1")
                {
                    SousTypeLiaison = "2b";
                }
                // Adds the length times 100 as text, for example "amlong2b250" for longueur 2.5
                // with "raccord1". Unlike longueurNiv, this value is not rounded before
                // formatting.
                return "amlong" + SousTypeLiaison + (myMaille.longueur * 100).ToString();
            }
        }

        // The four console checks each ask the parent cell for one neighbour: prev for G, next for
        // D, before for Int, after for Ext. Because the test uses "is", a null neighbour yields
        // false.
        public bool isConsoleG
        {
            get
            {
                return this.myMaille.getPrevNiveau(this) is NiveauConsole;
            }
        }
        public bool isConsoleD
        {
            get
            {
                return this.myMaille.getNextNiveau(this) is NiveauConsole;
            }
        }
        public bool isConsoleInt
        {
            get
            {
                return this.myMaille.getBeforeNiveau(this) is NiveauConsole;
            }
        }
        public bool isConsoleExt
        {
            get
            {
                return this.myMaille.getAfterNiveau(this) is NiveauConsole;
            }
        }

        public bool isGardeCorpsInt => (gardeCorpsInt != null);
        public bool isGardeCorpsExt => (gardeCorpsExt != null);
        public bool isGardeCorpsG => (gardeCorpsG != null);
        public bool isGardeCorpsD => (gardeCorpsD != null);

        public bool isAmarrageG => (amarrageG != null);
        public bool isAmarrageD => (amarrageD != null);

        // Adding or removing anchorages is left to each concrete level, which decides what it sets
        // on amarrageG and amarrageD.
        public abstract void addAmarrageG(bool isLong);
        public abstract void addAmarrageD(bool isLong);
        public abstract void rmAmarrageG();
        public abstract void rmAmarrageD();

        // These 2D parameter hooks do nothing by default, so a level that does not override them
        // adds nothing to the 2D views.
        public virtual void ParamNiveau2DFace(IParamNiveau2D niv2Df) { }

        public virtual void setLargeurMaille(int largeurMaille) { }

        public virtual void ParamNiveau2DCote(IParamNiveau2D niv2Df) { }
        public virtual void ParamNiveau2DDessus(IParamNiveau2D niv2Df) { }

        public virtual void AjouterDonneParamNiv2DCote(IParamNiveau2D niv2Df) { }

        // myMaille is not serialized, so after loading it stays null until the parent is set, for
        // example through IChildItem.parent below.
        [XmlIgnore]
        public MailleVolume myMaille { get; internal set; }

        [XmlIgnore]
        MailleVolume IChildItem<MailleVolume>.parent
        {
            get { return myMaille; }
            set { myMaille = value; }
        }

        // Z2 is derived from Z1 and hauteur, so it moves whenever either of them changes.
        public float Z1 { get; set; }
        public float hauteur { get; set; }
        public float Z2 => Z1 + hauteur;
        public abstract void tracer(Plan myPlan);


        public virtual void majGC(Plan myPlan, ref int countNiv, bool isGCInt, INiveau nivPrecedent)
        { }

        public virtual void tracerPoteauEscalier(Plan myPlan)
        { }

        public virtual void majPoteau(int index)
        { }

        public virtual void reinitTracerPoteauPoteau()
        { }

        public virtual void majPoteauxDescenteDeCharges()
        { }

        public virtual void clearPoteau()
        { }

        // Returns diagoExt.isInverse, or false when there is no exterior diagonal.
        public virtual bool getSensDiagExt()
        {
            bool sensInverse = false;
            if (isDiagoExt)
                sensInverse = diagoExt.isInverse;
            return sensInverse;
        }
        // The result is the negation of diagoD.isInverse: a non-inverted D diagonal gives true. An
        // absent one gives false.
        public virtual bool getSensDiagD()
        {
            bool sensInverse = false;
            if (isDiagoD)
                sensInverse = !diagoD.isInverse;
            return sensInverse;
        }
        public abstract INiveau copier();

        public abstract void redefineBloc();

        // Each present diagonal is rebuilt from a copied point, while the bloc reference is
        // shared. Parts missing on the source are not cleared on niv. plancher, diagoHorizontal,
        // anchorages, moise weights and the highlight and struct flags are not transferred here.
        public virtual void copierINiv(INiveau niv)
        {
            //Diago
            if (isDiagoD)
                niv.diagoD = new Diago(diagoD.point.copier(), diagoD.bloc);
            if (isDiagoG)
                niv.diagoG = new Diago(diagoG.point.copier(), diagoG.bloc);
            if (isDiagoExt)
                niv.diagoExt = new Diago(diagoExt.point.copier(), diagoExt.bloc);
            if (isDiagoInt)
                niv.diagoInt = new Diago(diagoInt.point.copier(), diagoInt.bloc);

            //Decalage
            niv.decalageAvG = decalageAvG;
            niv.decalageAvD = decalageAvD;
            niv.decalageArG = decalageArG;
            niv.decalageArD = decalageArD;

            //GardeCorps
            if (isGardeCorpsD)
            {
                // isGCMoise is not among the constructor arguments, so it is assigned after
                // construction; leaving that step out would reset it on the copy.
                niv.gardeCorpsD = new GardeCorps(gardeCorpsD.point.copier(), gardeCorpsD.blocGardeCorps, gardeCorpsD.blocMoise, gardeCorpsD.blocPlinthe, gardeCorpsD.hauteurGardeCorps, gardeCorpsD.decalageGardeCorps, gardeCorpsD.isEscalier);
                niv.gardeCorpsD.isGCMoise = gardeCorpsD.isGCMoise;
            }
            if (isGardeCorpsG)
            {
                niv.gardeCorpsG = new GardeCorps(gardeCorpsG.point.copier(), gardeCorpsG.blocGardeCorps, gardeCorpsG.blocMoise, gardeCorpsG.blocPlinthe, gardeCorpsG.hauteurGardeCorps, gardeCorpsG.decalageGardeCorps, gardeCorpsG.isEscalier);
                niv.gardeCorpsG.isGCMoise = gardeCorpsG.isGCMoise;
            }
            if (isGardeCorpsExt)
            {
                niv.gardeCorpsExt = new GardeCorps(gardeCorpsExt.point.copier(), gardeCorpsExt.blocGardeCorps, gardeCorpsExt.blocMoise, gardeCorpsExt.blocPlinthe, gardeCorpsExt.hauteurGardeCorps, gardeCorpsExt.decalageGardeCorps, gardeCorpsExt.isEscalier);
                niv.gardeCorpsExt.isGCMoise = gardeCorpsExt.isGCMoise;
            }
            if (isGardeCorpsInt)
            {
                niv.gardeCorpsInt = new GardeCorps(gardeCorpsInt.point.copier(), gardeCorpsInt.blocGardeCorps, gardeCorpsInt.blocMoise, gardeCorpsInt.blocPlinthe, gardeCorpsInt.hauteurGardeCorps, gardeCorpsInt.decalageGardeCorps, gardeCorpsInt.isEscalier);
                niv.gardeCorpsInt.isGCMoise = gardeCorpsInt.isGCMoise;
            }

            niv.isRenforcee = isRenforcee;

            // The copy is attached to the same parent cell, which is not duplicated.
            niv.myMaille = myMaille;

            niv.Z1 = Z1;
            niv.hauteur = hauteur;
        }

        // With no plancher, this returns a fresh empty PoidsDetails rather than null.
        public PoidsDetails poidsPlancher()
        {
            //Si nous sommes en présence d'un plancher, nous allons calculer la descente de charge de celui-ci
            if (isPlancher)
            {
                return plancher.calculDescenteDeCharge;
            }
            return new PoidsDetails();
        }

        // These load-descent steps are empty by default; only overriding levels add planchers,
        // moises or posts to the totals.
        public virtual void calculerDescentePlanchers(Plan myPlan, float coef, int chargeExploitation)
        { }
        public virtual void calculerDescenteMoise()
        { }
        public virtual void calculerDescentePoteaux(Plan myPlan)
        { }
        public virtual void calculerSecondPassage(Plan myPlan)
        { }
        // Looks up the file's Y moise block in the catalogue and returns 0 if no matching part is
        // found.
        public virtual float getPoidsMoiseY()
        {
            float masse = 0;
            om_Piece piece = myMaille.myFile.myStructure.catalogue.TrouverDXF(myMaille.myFile.BlocMoise_Y);
            if (piece != null)
                masse = (float)piece.Poids;
            return masse;
        }
        // Uses the cell's X moise block rather than the file's. A catalogue miss again gives 0.
        public virtual float getPoidsMoiseX()
        {
            float masse = 0;
            om_Piece piece = myMaille.myFile.myStructure.catalogue.TrouverDXF(myMaille.BlocMoise_X);
            if (piece != null)
                masse = (float)piece.Poids;
            return masse;
        }

        // The base version ignores positionMaille; for example, longueurNiv 250 and largeurNiv 100
        // give 2.5 × 1.0 = 2.5.
        public virtual float getSurfaceExploitationMax(string positionMaille)
        {
            return (longueurNiv / 100.0f) * (largeurNiv / 100.0f);
        }
        // This has the same formula as the base getSurfaceExploitationMax, but it is not virtual,
        // so overrides of the max version do not change it.
        public float getSurfaceExploitation() 
        {
            return (longueurNiv / 100.0f) * (largeurNiv / 100.0f);
        }

    }
}

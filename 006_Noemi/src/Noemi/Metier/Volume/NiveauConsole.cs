using System;
using System.Linq;
using System.Xml.Serialization;
using Noemi.Metier.Volume.ParamInterface;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Classe NiveauCrab pour le type console
    /// </summary>
    [XmlInclude(typeof(NiveauConsoleD)), XmlInclude(typeof(NiveauConsoleG))]
    [XmlInclude(typeof(NiveauConsoleInt)), XmlInclude(typeof(NiveauConsoleExt))]
    [XmlType(TypeName = "ConsoleMultiVolume")]
    public class NiveauConsole : NiveauCrab
    {
        /// <summary>
        /// largeur du niveau console
        /// </summary>
        public int largeurMaille = 0;
        /// <summary>
        /// longueur du niveau console
        /// </summary>
        public int longueurMaille = 0;
        /// <summary>
        /// Setting the largeur also changes the console block name, since BlocConsole_Y is built
        /// from it.
        /// </summary>
        public float hauteurCouvreur;

        /// <summary>
        /// retourner la longueur du niveau
        /// </summary>
        public override int longueurNiv => this.longueurMaille;
        /// <summary>
        /// retourner la largeur du niveua
        /// </summary>
        public override int largeurNiv => this.largeurMaille;
        /// <summary>
        /// le nom du bloc console pour la largeyr du niveau
        /// </summary>
        protected string BlocConsole_Y => "25co" + largeurMaille.ToString();
        /// <summary>
        /// le nom du bloc console pour la longueur du niveau
        /// </summary>
        protected string BlocConsole_X => "25co" + (this.myMaille.myFile.largeur * 100).ToString();

        /// <summary>
        /// Attribut privée de type chaîne de caractère pour savoir si le bloc des escaliers aluminium est au demarrage ou à l'arrivé
        /// </summary>
        protected string blocGCEscH = "escalu650gcpalh";
        /// <summary>
        /// Attribut privée de type chaîne de caractère pour savoir si le bloc des escaliers aluminium est au demarrage ou à l'arrivé
        /// </summary>
        protected string blocGCEscB = "escalu650gcpalb";

        public bool isVoleeMarche { get { return this.et != null; } }

        /// <summary>
        /// fonction qui redefinie le bloc console en temps réel
        /// </summary>
        public override void redefineBloc()
        {
            bool isAcces = this.isAcces;

            if (this.isPlancher)
            {
                rmPlancher();
                addPlancher(isAcces, this.isPorteeX);
            }
            this.clearGC();
            bool isGCInt = (myMaille.myFile.myStructure.isGCInt);
            this.majGCNiv(isGCInt);
            this.clearPoteau();
            this.majPoteau(myMaille.niveaux.IndexOf(this));
        }

        public override void setLargeurMaille(int largeurMaille)
        {
            this.largeurMaille = largeurMaille;
        }

        #region ajout garde corps coté escalier aluminium
        /// <summary>
        /// ajout des garde corps coté escalier aluminium pour niveau console
        /// </summary>
        /// <param name="isMirrorZ">si l on doit ajouter les garde corps miroir sur Z</param>
        public override void addGCPalierAlu(bool isMirrorZ)
        {
            // Nothing is placed on the top level; the insertion point is worked out but no element
            // is created from it.
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            PointInsert pt = new PointInsert();
            if (!isMirrorZ)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.X;
                pt.angle = 0;
            }
            else
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
        }

        #endregion
        #region constructeurs

        /// <summary>
        /// constructeur de la classe Niveau Console
        /// </summary>
        public NiveauConsole()
        {
            // Console levels are always one metre high at creation.
            this.hauteur = 1.0f;
        }

        /// <summary>
        /// Méthode qui insère les paramètres l'ID du niveau console
        /// </summary>
        /// <param name="largeurMaille">la largeur du niveau console</param>
        /// <param name="longueurMaille">la longueur du niveau console</param>
        public NiveauConsole(int largeurMaille, int longueurMaille)
        {
            this.hauteur = 1.0f;
            this.largeurMaille = largeurMaille;
            this.longueurMaille = longueurMaille;
        }

        /// <summary>
        /// Méthode qui insère les paramètres d'un niveau console
        /// </summary>
        /// <param name="largeurMaille">la largeur du niveau console</param>
        /// <param name="longueurMaille">la longueur du niveau console</param>
        public void paramLongueurConsole(int largeurMaille, int longueurMaille)
        {
            this.largeurMaille = largeurMaille;
            this.longueurMaille = longueurMaille;
            this.hauteur = 1.0f;
        }
        #endregion

        #region ajout ou suppression de diagonales, garde-corps et amarrages
        #region ajout ou suppression de diagonale de façade
        /// <summary>
        /// ajouter une diagonale de façade interieur pour le niveau console
        /// </summary>
        /// <param name="inverse">dans le sens ou l'inverse</param>
        public override void addDiagoInt(bool inverse)
        {
            PointInsert pt = new PointInsert();
            if (!inverse)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.X;
                pt.angle = 180;
            }
            else
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            // Diagonal blocks are always for a 200 span, whatever the console size.
            this.diagoInt = new Diago(pt, getBlocDiag_X(200));
        }

        /// <summary>
        /// supprimer la diagonale de 200 du niveau console coté interieur
        /// </summary>
        public override void rmDiagoInt()
        {
            this.diagoInt = null;
        }

        /// <summary>
        /// ajouter une diagonale de façade exterieur pour le niveau console
        /// </summary>
        /// <param name="inverse">dans le sens ou l'inverse</param>
        public override void addDiagoExt(bool inverse)
        {
            PointInsert pt = new PointInsert();
            if (!inverse)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
            }
            else
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1;
                pt.mirror = Mirror.X;
            }
            this.diagoExt = new Diago(pt, getBlocDiag_X(200));
        }

        /// <summary>
        /// supprimer la diagonale de 200 du niveau console coté exterieur
        /// </summary>
        public override void rmDiagoExt()
        {
            this.diagoExt = null;
        }

        /// <summary>
        /// ajouter une diagonale de façade gauche pour le niveau console
        /// </summary>
        /// <param name="inverse">dans le sens ou l'inverse</param>
        public override void addDiagoG(bool inverse)
        {
            PointInsert pt = new PointInsert();
            if (!inverse)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1;
                pt.mirror = Mirror.X;
                pt.angle = 270;
            }
            else
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
                pt.angle = 270;
            }
            this.diagoG = new Diago(pt, getBlocDiag_Y(200));
        }

        /// <summary>
        /// supprimer la diagonale de 200 du niveau console coté gauche
        /// </summary>
        public override void rmDiagoG()
        {
            this.diagoG = null;
        }

        /// <summary>
        /// ajouter une diagonale de façade droite pour le niveau console
        /// </summary>
        /// <param name="inverse">dans le sens ou l'inverse</param>
        public override void addDiagoD(bool inverse)
        {
            PointInsert pt = new PointInsert();
            if (!inverse)
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
                pt.angle = 90;
            }
            else
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.X;
                pt.angle = 90;
            }
            this.diagoD = new Diago(pt, getBlocDiag_Y(200));
        }

        /// <summary>
        /// supprimer la diagonale de 200 du niveau console coté droit
        /// </summary>
        public override void rmDiagoD()
        {
            this.diagoD = null;
        }

        /// <summary>
        /// ajouter la diagonale horizontale
        /// </summary>
        public override void addDiagoHorizontal()
        {
            // The default horizontal diagonal sits 0.25 m above the level base.
            addDiagoHorizontal(0.25f);
        }

        /// <summary>
        /// ajouter la diagonale horizontale
        /// </summary>
        /// <param name="decalageZ">decalage en Z</param>
        public void addDiagoHorizontal(float decalageZ)
        {
            float longueurNiveau, largeurNiveau;
            longueurNiveau = this.myMaille.longueur;
            largeurNiveau = this.myMaille.myFile.largeur;
            // The bracing runs across the shorter side: if the mesh length is under the file
            // width, it is placed from the X2/Y2 corner at 180°, otherwise from X1/Y1 at 90° with
            // a Y mirror.
            bool dansLeSensLongeur = (longueurNiveau < largeurNiveau);

            PointInsert pt = new PointInsert();
            if (!dansLeSensLongeur)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1 + decalageZ;
                pt.mirror = Mirror.Y;
                pt.angle = 90;
            }
            else
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1 + decalageZ;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            this.diagoHorizontal = new Diago(pt, myMaille.BlocDiago_H);
        }

        /// <summary>
        /// supprimer la diagonale horizontal pour niveau console
        /// </summary>
        public override void rmDiagoHorizontal()
        {
            this.diagoHorizontal = null;
        }
        #endregion

        #region ajout ou suppression de garde corps
        /// <summary>
        /// ajouter un garde corps intérieur pour niveau console
        /// </summary>
        /// <param name="gcSup1m">hauteur en mètre de la protection du côté intérieur</param>
        public override void addGardeCorpsInt(float gcSup1m)
        {
            // choix is always 0, so only the first branch sets the insertion point.
            int choix = 0;
            PointInsert pt = new PointInsert();
            if (choix == 0)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            else
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.Y;
            }
            // Guardrails are added only when the relevant side is wider than 35 cm; the narrowest
            // console gets none.
            if (largeurNiv > 35)
                this.gardeCorpsInt = new GardeCorps(pt, getBlocMoise_X(), getBlocPlinthe_X(), gcSup1m);
        }

        /// <summary>
        /// supprimer le garde corps interieur pour niveau console
        /// </summary>
        public override void rmGardeCorpsInt()
        {
            this.gardeCorpsInt = null;
        }

        /// <summary>
        /// ajouter un garde corps extérieur pour niveau console
        /// </summary>
        /// <param name="gcSup1m">hauteur en mètre de la protection du côté extérieur</param>
        public override void addGardeCorpsExt(float gcSup1m)
        {
            int choix = 0;
            PointInsert pt = new PointInsert();
            if (choix == 0)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
            }
            else
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y1;
                pt.Z = this.Z1;
                pt.mirror = Mirror.Y;
            }
            if (largeurNiv > 35)
                this.gardeCorpsExt = new GardeCorps(pt, getBlocMoise_X(), getBlocPlinthe_X(), gcSup1m);
        }

        /// <summary>
        /// supprimer le garde corps extérieur pour niveau console
        /// </summary>
        public override void rmGardeCorpsExt()
        {
            this.gardeCorpsExt = null;
        }

        /// <summary>
        /// ajouter un garde corps à gauche pour niveau console
        /// </summary>
        /// <param name="gcSup1m">hauteur en mètre de la garde corps bas du côté gauche</param>
        public override void addGardeCorpsG(float gcSup1m)
        {
            int choix = 0;
            PointInsert pt = new PointInsert();
            if (choix == 0)
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
                pt.angle = 270;
            }
            else
            {
                pt.X = this.myMaille.X1;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.Y;
            }
            // Left and right guardrails test the length rather than the width.
            if (longueurNiv > 35)
                this.gardeCorpsG = new GardeCorps(pt, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);
        }

        /// <summary>
        /// supprimer le garde corps gauche pour niveau console
        /// </summary>
        public override void rmGardeCorpsG()
        {
            this.gardeCorpsG = null;
        }

        /// <summary>
        /// ajouter un garde corps à droite pour niveau console
        /// </summary>
        /// <param name="gcSup1m">hauteur en mètre de la garde corps bas du côté droit</param>
        public override void addGardeCorpsD(float gcSup1m)
        {
            int choix = 0;
            PointInsert pt = new PointInsert();
            if (choix == 0)
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.none;
                pt.angle = 270;
            }
            else
            {
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y2;
                pt.Z = this.Z1;
                pt.mirror = Mirror.Y;
                pt.angle = 90;
            }
            if (longueurNiv > 35)
                this.gardeCorpsD = new GardeCorps(pt, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);
        }

        /// <summary>
        /// supprimer le garde corps de droite du côté gauche pour niveau console
        /// </summary>
        public void rmGardeCorpsD()
        {
            this.gardeCorpsD = null;
        }
        #endregion

        #region ajout et suppression d'amarrages

        /// <summary>
        /// ajouter le bloc d'amarrage du côté gauche pour niveau console
        /// </summary>
        /// <param name="isLong">true si la côte est longue, false si la côte est courte</param>
        public override void addAmarrageG(bool isLong)
        {
            // At 35 cm width the tie is placed on the right side at X2, 0.2 m below the level, and
            // is always long, even when called for the left side.
            if (largeurNiv == 35) //choix 1200
            {
                PointInsert pt = new PointInsert();
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 - 0.2f;
                pt.angle = 0;
                this.amarrageD = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
            }
            else
            {
                PointInsert pt = new PointInsert();
                pt.X = this.myMaille.X1;
                // Width in centimetres is divided by 100 as a float, giving metres; 70 becomes
                // 0.7. Integer division would drop the fraction.
                pt.Y = this.myMaille.myFile.Y1 + (largeurNiv / 100f);
                pt.Z = Z1 + 0.2f;
                pt.angle = 0;
                if (isLong)
                    this.amarrageG = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
                else
                    this.amarrageG = new Amarrage(pt, myMaille.myFile.BlocAmarrageCourt_Y, true);
            }
        }

        /// <summary>
        /// ajouter le bloc d'amarrage du côté droit pour niveau console
        /// </summary>
        /// <param name="isLong">true si la côte est longue, false si la côte est courte</param>
        public override void addAmarrageD(bool isLong)
        {
            if (largeurNiv == 35) //choix 1200
            {
                PointInsert pt = new PointInsert();
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 - 0.2f;
                pt.angle = 0;
                this.amarrageD = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
            }
            else
            {
                PointInsert pt = new PointInsert();
                pt.X = this.myMaille.X2;
                pt.Y = this.myMaille.myFile.Y1 + (largeurNiv / 100f);
                pt.Z = Z1 + 0.2f;
                pt.angle = 0;
                if (isLong)
                    this.amarrageD = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
                else
                    this.amarrageD = new Amarrage(pt, myMaille.myFile.BlocAmarrageCourt_Y, true);
            }
        }
        #endregion
        #endregion

        #region traçage dxf
        /// <summary>
        /// methode d'affichage du niveau console
        /// </summary>
        /// <param name="myPlan">plan courant</param>
        public override void tracer(Plan myPlan)
        {
            // Each element is drawn only when its is... flag is set; the flag and the object must
            // agree or a null element will be drawn.
            bool ecrireDxf = myPlan.ecrireDxf != null;

            #region traçage éléments du niveaux
            if (isPlancher)
            {
                this.plancher.tracer(myPlan);
            }

            if (isDiagoExt)
            {
                this.diagoExt.tracer(myPlan);
            }
            if (isDiagoInt)
            {
                this.diagoInt.tracer(myPlan);
            }
            if (isDiagoG)
            {
                this.diagoG.tracer(myPlan);
            }
            if (isDiagoD)
            {
                this.diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                this.diagoHorizontal.tracer(myPlan);
            }
            if (isGardeCorpsExt)
            {
                this.gardeCorpsExt.tracer(myPlan);

            }
            if (isGardeCorpsInt)
            {
                this.gardeCorpsInt.tracer(myPlan);

            }
            if (isGardeCorpsG)
            {
                this.gardeCorpsG.tracer(myPlan);
            }
            if (isGardeCorpsD)
            {
                this.gardeCorpsD.tracer(myPlan);
            }
            if (isAmarrageG)
            {
                this.amarrageG.tracer(myPlan);

            }
            if (isAmarrageD)
            {
                this.amarrageD.tracer(myPlan);
            }

            #endregion

            #region traçage Poteaux
            // Posts are drawn after all level elements.
            tracerPoteau(myPlan);

            #endregion

        }
        #endregion

        #region NIV2D

        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            // Treated as last visible when no level sits above, or when this is the last level in
            // the mesh list.
            var lastVisibleNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
            if (lastVisibleNiveau && this.hauteur >= 1.5 || this != null && lastVisibleNiveau)
            {
                // Protection height is the level height minus its one metre base; a 1.5 m level
                // gives 0.5.
                niv2Df.createProtectionCOuvreur(hauteur - 1f);
            }
        }

        public override void ParamNiveau2DCote(IParamNiveau2D niv2Dc)
        {
            var lastVisibleNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
            if (lastVisibleNiveau && this.hauteur >= 1.5 || this != null && lastVisibleNiveau)
            {
                niv2Dc.createProtectionCOuvreur(hauteur - 1f);
            }
        }

        #endregion NIV2D


        /// <summary>
        /// méthode pour tracer les moises en X
        /// </summary>
        /// <param name="myPlan"> Plan</param>
        void tracerMoisePlancherX(Plan myPlan)
        {
            // No X braces are drawn over a beam level offset by 2.0 m in X; the exact float
            // comparison means a computed 1.9999 would not match.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2.0f)
                return;

            #region placement des moises

            bool isRenforceeL1 = false;
            var npAfter = myMaille.getAfterNiveau(this);
            // Console std 2020/2320 ou Laterale 
            if (myMaille.longueur >= 2.0f && myMaille.myFile.largeur >= 2.0f && isPorteeX && isPlancher)
            {
                isRenforceeL1 = true;
                base.isRenforcee = true;
            }
            else if (npAfter != null && npAfter.isRenforcee == true && npAfter.isPorteeX == true)
            {
                isRenforceeL1 = true; // naturelle
                if (isPorteeX)
                    base.isRenforcee = false;
                //moise rajouté
            }
            else
            {
                isRenforceeL1 = false;
                if (isPorteeX)
                    base.isRenforcee = false;
            }
            myPlan.AddEntity(((isRenforceeL1) ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X), myMaille.X1, myMaille.myFile.Y1, Z1, 0.0f);

            var npBefore = myMaille.getBeforeNiveau(this);
            // Console étroite / Plancher Bois
            if (npBefore == null || npBefore is NiveauMur || npBefore is NiveauVide || npBefore is NiveauPoutreCrab)
            {
                myPlan.AddEntity((isRenforcee && isPorteeX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X), myMaille.X1, myMaille.myFile.Y2, Z1, 0.0f);
            }
            #endregion
        }

        /// <summary>
        /// méthode pour tracer les moises en Y
        /// </summary>
        /// <param name="myPlan"> Plan</param>
        void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2.0f)
                return;
            #region positionnement moises

            bool isRenforceeL1 = false;
            var npprev = myMaille.getPrevNiveau(this);
            // Console std 2020/2320 ou Laterale 
            if (myMaille.longueur >= 2.0f && myMaille.myFile.largeur >= 2.0f && isPorteeX == false && isPlancher)
            {
                isRenforceeL1 = true;
                base.isRenforcee = true;
            }
            else if (npprev != null && npprev.isRenforcee == true && npprev.isPorteeX == false)
            {
                isRenforceeL1 = true;
                if (isPorteeX == false)
                    base.isRenforcee = false;
                //moise rajouté
            }
            else
            {
                isRenforceeL1 = false;
                if (isPorteeX == false)
                    base.isRenforcee = false;
            }
            myPlan.AddEntity((isRenforceeL1) ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90.0f);
            var npnext = myMaille.getNextNiveau(this);
            // Console étroite / Plancher Bois
            if (npnext == null || npnext is NiveauMur || npnext is NiveauVide || npnext is NiveauPoutreCrab)
            {
                myPlan.AddEntity((isRenforcee && isPorteeX == false ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y), myMaille.X2, myMaille.myFile.Y1, Z1, 90.0f);
            }
            #endregion
        }

        /// <summary>
        ///  méthode pour tracer la moise de 1m en X
        /// </summary>
        /// <param name="myPlan"> Plan</param> 
        void tracerMoise1mX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2.0f)
                return;

            // The 1 m brace stands in for a missing guardrail on that side, at one metre above the
            // level base.
            if (!isGardeCorpsExt)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.0f, 0.0f);
            }
            if (!isGardeCorpsInt)
            {
                var npBefore = myMaille.getBeforeNiveau(this);
                // Console étroite / Plancher Bois
                if (npBefore == null || npBefore is NiveauMur || npBefore is NiveauVide || npBefore is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1.0f, 0.0f);
                }
            }
        }

        /// <summary>
        /// méthode pour tracer la moise de 1m en Y
        /// </summary>
        /// <param name="myPlan"> Plan</param>
        void tracerMoise1mY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2.0f)
                return;

            if (!isGardeCorpsG)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.0f, 90.0f);
            }
            if (!isGardeCorpsD)
            {
                var npNext = myMaille.getNextNiveau(this);
                // Console étroite / Plancher Bois
                if (npNext == null || npNext is NiveauMur || npNext is NiveauVide || npNext is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1.0f, 90.0f);
                }
            }
        }

        /// <summary>
        /// Methode virtuelle de copie d'un NiveauConsole
        /// </summary>
        /// <returns> une nouvelle instance de NiveauConsole</returns>
        public override INiveau copier()
        {
            var niveau = new NiveauConsole();
            // Copies the shared level fields first, then the console dimensions; the defaults set
            // by the constructor are overwritten.
            this.copierINiv(niveau);
            niveau.largeurMaille = this.largeurMaille;
            niveau.longueurMaille = this.longueurMaille;

            return niveau;
        }
    }
}

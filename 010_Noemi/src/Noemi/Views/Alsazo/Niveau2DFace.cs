/*
 * Builds the WPF shapes for the front view of one level and routes their mouse events to the
 * AlsazoControleur. The constructor draws only an invisible hit rectangle. The create methods then
 * add each drawn part, and most of them subscribe the same three handlers to that part's MouseUp,
 * MouseEnter and MouseLeave events. retourListeShape and retourListeShapeSecond collect the parts'
 * shapes for display: the first filters some parts by level, and the second returns only the
 * anchors. On hover, the handlers either ask the controller to colour a column or tint the hit
 * rectangle, depending on the controller's active tool.
 */
using Noemi.Controleur;
using Noemi.Metier.Volume;
using Noemi.Metier.Volume.ParamInterface;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    /// <summary>
    /// Coordinates grow downward as in WPF, so a level spans from Yinit at its base up to Yinit -
    /// hauteur, and from Xinit to Xinit + longueur.
    /// </summary>
    public class Niveau2DFace : IGestionShape , IParamNiveau2D
    {
       //Attributs
        public float longueur;
        public float hauteur;
        public float Yinit;
        /// <summary>
        /// Scale factor for part sizes: guard rails, access and consoles get 2 * ratio, and
        /// pedestrian-passage variants get 3 * ratio. The roofer protection is raised by ratio, and
        /// console lengths are multiplied by it.
        /// </summary>
        public float ratio;
        /// <summary>
        /// When true, retourListeShape includes the jacks and drops the guard rail unless the level
        /// is a pedestrian passage.
        /// </summary>
        public bool isFirstNiv;

        public Diagonale2D diag;
        public GardeCorps2D gc;
        public Poteau2D poteauDroite;
        public Poteau2D poteauGauche;
        public Moise2D moisePlancher;
        public Acces2D acces;

        public VerinPieds vpDroite;
        public VerinPieds vpGauche;

        public Console2D consoleG;
        public Console2D consoleD;

        public Amarrage2D amarrageG;
        public Amarrage2D amarrageD;

        /// <summary>
        /// Index 0 holds the transparent hit polygon, which the hover handlers and colorierNiv
        /// tint.
        /// </summary>
        public List<Shape> nivArrierePlan;

        public Poutre2D poutre;

        public ProtectionCouvreur2D protectCouvreur;
        public float Xinit;
        public int nbEtoile;

        /// <summary>
        /// Model level shown by this view; the handlers read its maille and type, and clicks pass
        /// it to the controller.
        /// </summary>
        public INiveau niv3D;

        public AlsazoControleur controleur;


        //Constructeur
        public Niveau2DFace(float Xinit, float Yinit, float hauteur, float longueur, int nbEtoile ,INiveau niv3D, AlsazoControleur controleur,float ratio , bool isFirstNiv)
        {
            this.diag = null;
            this.Xinit = Xinit;
            this.Yinit = Yinit;
            this.ratio = ratio;


            this.hauteur = hauteur;
            this.longueur = longueur;

            this.nbEtoile = nbEtoile;
            this.isFirstNiv = isFirstNiv;
            nivArrierePlan = new List<Shape>();

            // Runs before niv3D and controleur are assigned, which works because the subscribed
            // handlers read those fields only when an event fires. It reads the Xinit and Yinit
            // fields set above rather than its own xinit and yinit parameters, so those
            // assignments must come first.
            remplirFaceCache(Xinit, Yinit, longueur, hauteur);
            this.niv3D = niv3D;
            this.controleur = controleur;



        }

        /// <summary>
        /// Covers the whole level so mouse events reach it even where no part is drawn; a
        /// Transparent fill is still hit-tested by WPF, unlike a null fill. Example: Xinit 10,
        /// Yinit 200, longueur 100, hauteur 50 give corners (10,200), (110,200), (110,150),
        /// (10,150).
        /// </summary>
        private void remplirFaceCache(float xinit, float yinit, float longueur, float hauteur)
        {
            Polygon pol = new Polygon();
            pol.Fill = Brushes.Transparent;
            pol.Stroke = Brushes.Transparent;


            Point p1 = new Point(Xinit, Yinit);
            Point p2 = new Point(Xinit + longueur, Yinit);
            Point p3 = new Point(Xinit + longueur, Yinit - hauteur);
            Point p4 = new Point(Xinit , Yinit - hauteur);

            pol.Points.Add(p1);
            pol.Points.Add(p2);
            pol.Points.Add(p3);
            pol.Points.Add(p4);
            // For these events the sender passed on is the polygon itself, whereas each part
            // re-raises its events with the part object as sender.
            pol.MouseUp += clickNiveau;
            pol.MouseEnter+= niveauSurbrillance;
            pol.MouseLeave+= niveauRetourNormale;



            nivArrierePlan.Add(pol);
        }











        //Functions



        public void createDiag()
        {
            // The diagonal's direction is read from the model level through getSensDiagExt.
            diag = new Diagonale2D(Xinit, Yinit, longueur, hauteur, this.niv3D.getSensDiagExt());

            diag.MouseUp += clickNiveau;
            diag.MouseEnter += niveauSurbrillance;
            diag.MouseLeave += niveauRetourNormale;
        }

        public void createGardeCorps(bool isGCMoise)
        {
            gc = new GardeCorps2D(Xinit, Yinit, longueur, ratio*2, isGCMoise);
            gc.MouseUp += clickNiveau;
            gc.MouseEnter += niveauSurbrillance;
            gc.MouseLeave += niveauRetourNormale;
        }

        public void createDiagPassagePieton()
        {
            // Pedestrian-passage variants go into the same diag and gc fields, so they replace any
            // standard diagonal or guard rail built earlier and are collected the same way.
            diag = new DiagonalePassagePieton2D(Xinit, Yinit, longueur, ratio * 3, this.niv3D.getSensDiagExt());
            diag.MouseUp += clickNiveau;
            diag.MouseEnter += niveauSurbrillance;
            diag.MouseLeave += niveauRetourNormale;
        }

        public void createGardeCorpsPassagePieton(bool isGCMoise)
        {
            gc = new GardeCorpsPassagePieton2D(Xinit, Yinit, longueur, ratio * 3, isGCMoise);
            gc.MouseUp += clickNiveau;
            gc.MouseEnter += niveauSurbrillance;
            gc.MouseLeave += niveauRetourNormale;
        }

        public void createAcces(bool isInverse)
        {
            bool Iscabeb = false;
            // True only when a lower level exists and is a NiveauDepartCrab; Acces2D receives it
            // as its last argument.
            Iscabeb = niv3D.myMaille.getLowerNiveau(niv3D) != null && niv3D.myMaille.getLowerNiveau(niv3D) is NiveauDepartCrab;

            acces = new Acces2D(Xinit, Yinit, longueur, ratio*2, isInverse , Iscabeb);
            acces.MouseUp += clickNiveau;
            acces.MouseEnter += niveauSurbrillance;
            acces.MouseLeave += niveauRetourNormale;
        }

        public void createPlancher()
        {
        }

        public void createPoteaux()
        {
            // The right post stands at Xinit + longueur and the left one at Xinit; both use
            // nbEtoile for their tick marks.
            poteauDroite = new Poteau2D(Xinit + longueur, Yinit, hauteur, nbEtoile);
            poteauDroite.MouseUp += clickNiveau;
            poteauDroite.MouseEnter += niveauSurbrillance;
            poteauDroite.MouseLeave += niveauRetourNormale;
            poteauGauche  = new Poteau2D(Xinit, Yinit, hauteur, nbEtoile);
            poteauGauche.MouseUp += clickNiveau;
            poteauGauche.MouseEnter += niveauSurbrillance;
            poteauGauche.MouseLeave += niveauRetourNormale;
        }

        public void createPoteauxPassagePieton(float demilongueurPP, bool isInt)
        {
        }

        public void createMoise()
        {
            moisePlancher = new Moise2D(Xinit, Yinit, longueur, hauteur);
            moisePlancher.MouseUp += clickNiveau;
            moisePlancher.MouseEnter += niveauSurbrillance;
            moisePlancher.MouseLeave += niveauRetourNormale;

        }

        public void createVerinPieds()
        {
           // Jacks are built on any level that calls this, but retourListeShape shows them only
           // when isFirstNiv is true.
           vpDroite = new VerinPieds(Xinit + longueur, Yinit, hauteur);
            vpDroite.MouseUp += clickNiveau;
            vpDroite.MouseEnter += niveauSurbrillance;
            vpDroite.MouseLeave += niveauRetourNormale;

            vpGauche = new VerinPieds(Xinit, Yinit, hauteur);
            vpGauche.MouseUp += clickNiveau;
            vpGauche.MouseEnter += niveauSurbrillance;
            vpGauche.MouseLeave += niveauRetourNormale;
        }

        public void createVerinPiedsPassagePieton(float demilongueurPP, bool isInt)
        {
        }

        public void createPoutre()
        {
            poutre = new Poutre2D(Xinit, Yinit, longueur, hauteur);
            poutre.MouseUp += clickNiveau;
            poutre.MouseEnter += niveauSurbrillance;
            poutre.MouseLeave += niveauRetourNormale;
        }

        public void createPoutrePassagePieton(float demilongueurPP, bool isInt)
        {
        }

        public void createConsole(bool isInverse)
        {
            // These defaults are always overwritten below.
            float longueurDroite = 100;
            float longueurGauche = 100;

            // Position of this level in its own maille, used to read the level at the same
            // position in the structure's left and right end mailles; if niv3D is not found,
            // IndexOf gives -1 and the lookups below fail.
            int indexNiveau = niv3D.myMaille.niveaux.IndexOf(niv3D);

            // Each console length is the matching end level's longueurNiv divided by 100 and then
            // multiplied by ratio.
            longueurDroite = (niv3D.myMaille.myFile.myStructure.extremiteDroite.niveaux[indexNiveau].longueurNiv / 100)  * ratio;
            longueurGauche = (niv3D.myMaille.myFile.myStructure.extremiteGauche.niveaux[indexNiveau].longueurNiv / 100) * ratio;



            // One call builds only one side. Inverse gives the left console at Xinit with the left
            // length; otherwise the right console goes at Xinit + longueur. Consoles get no mouse
            // handlers.
            if (isInverse == true)
            {
                consoleG = new Console2D(Xinit, Yinit, longueurGauche, ratio*2, isInverse);
            }
            else
            {
                consoleD = new Console2D(Xinit + longueur, Yinit, longueurDroite, ratio*2, isInverse);
            }

        }

        public void createProtectionCOuvreur(float hauteurProtect)
        {
            // Drawn from Yinit - ratio, one ratio unit above the level's base line.
            protectCouvreur = new ProtectionCouvreur2D(Xinit, Yinit - ratio, longueur, ratio, hauteurProtect);
            protectCouvreur.MouseUp += clickNiveau;
            protectCouvreur.MouseEnter += niveauSurbrillance;
            protectCouvreur.MouseLeave += niveauRetourNormale;
        }

        /// <summary>
        /// Builds the same shape, at the same place, as the single-argument overload.
        /// </summary>
        public void createProtectionCOuvreur(INiveau niv,float hauteurProtect)
        {
            protectCouvreur = new ProtectionCouvreur2D(Xinit, Yinit - ratio, longueur, ratio, hauteurProtect);
            protectCouvreur.MouseUp += clickNiveau;
            protectCouvreur.MouseEnter += niveauSurbrillance;
            protectCouvreur.MouseLeave += niveauRetourNormale;
        }

        public void createAmarrage(bool isGauche, bool isLong)
        {
            if (isGauche == true)
            {
                // Left anchor at Xinit, right anchor at Xinit + longueur, both given the full
                // longueur and hauteur. Anchors get no mouse handlers, and their shapes come only
                // from retourListeShapeSecond.
                amarrageG = new Amarrage2D(Xinit, Yinit, longueur, hauteur, isLong, 2 * ratio);
            }
            else
            {
                amarrageD = new Amarrage2D(Xinit + longueur, Yinit, longueur, hauteur, isLong, 2 * ratio);
            }
        }

        /// <summary>
        /// Collects shapes in a fixed order, skipping parts never created, with the hit polygon
        /// last; if a caller adds them to a panel in this order, later shapes draw on top.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            List<System.Windows.Shapes.Shape> liste = new List<Shape>();

            if (moisePlancher != null)
            {
                liste.AddRange(moisePlancher.retourListeShape());
            }

            if (poteauDroite != null)
            {
                liste.AddRange(poteauDroite.retourListeShape());
            }
            if (poteauGauche != null)
            {
                liste.AddRange(poteauGauche.retourListeShape());
            }

            if (vpDroite != null && this.isFirstNiv == true)
            {
                liste.AddRange(vpDroite.retourListeShape());
            }
            if (vpGauche != null && this.isFirstNiv == true)
            {
                liste.AddRange(vpGauche.retourListeShape());
            }
            if (this.acces != null)
            {
                liste.AddRange(this.acces.retourListeShape());
            }

            if (gc != null)
            {
                // The guard rail is left out on the first level unless the model level is a
                // NiveauPassagePieton.
                if (isFirstNiv == false || this.niv3D is NiveauPassagePieton)
                    liste.AddRange(gc.retourListeShape());
            }
            if (this.diag != null)
            {
                liste.AddRange(diag.retourListeShape());
            }

            if (consoleD != null)
            {
                liste.AddRange(consoleD.retourListeShape());
            }
            if (consoleG != null)
            {
                liste.AddRange(consoleG.retourListeShape());
            }

            if (poutre != null)
            {
                liste.AddRange(poutre.retourListeShape());
            }
            if (protectCouvreur != null)
            {
                liste.AddRange(protectCouvreur.retourListeShape());
            }


            liste.AddRange(nivArrierePlan);

            return liste;
        }

        /// <summary>
        /// Returns only the anchor shapes, right then left; empty when createAmarrage was never
        /// called.
        /// </summary>
        public List<Shape> retourListeShapeSecond()
        {
            List<System.Windows.Shapes.Shape> liste = new List<Shape>();

            if (amarrageD != null)
            {
                liste.AddRange(amarrageD.retourListeShape());
            }
            
            if (amarrageG != null)
            {
                liste.AddRange(amarrageG.retourListeShape());
            }

            return liste;
        }

        private void clickNiveau(object sender, MouseButtonEventArgs e)
        {
          
            // niv3D must implement IMultidirectionnel, or this cast throws InvalidCastException on
            // click.
            this.controleur.clickNiveau((IMultidirectionnel)niv3D, sender, e);
           
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
              // isLowestOrHighestId is true when this level's maille is the structure's leftmost
              // or rightmost end maille.
              MailleVolume mailleTourne  = this.niv3D.myMaille;
            MailleVolume extremiteGauche = mailleTourne.myFile.myStructure.extremiteGauche;
            MailleVolume extremiteDroite = mailleTourne.myFile.myStructure.extremiteDroite;
            // bool extremité si maille droite ou gauche
              bool isLowestOrHighestId = this.niv3D.myMaille != null && (mailleTourne ==extremiteGauche || mailleTourne ==extremiteDroite);


            // Trace: with the Franchissement tool over an end maille, this branch is skipped.
            // Because the tool is not Stabilisateur, the else branch then tints the local
            // rectangle instead of a column.
            if (controleur.activeTool == AlsazoControleur.Tools.Franchissement && !isLowestOrHighestId)
            {

                controleur.colorierColone2D((IMultidirectionnel)niv3D, sender, e);
            }
            else if (controleur.activeTool == AlsazoControleur.Tools.Stabilisateur )
            {

                controleur.colorierColoneExtremite((IMultidirectionnel)niv3D, sender, e);
            }
            else
            {
                // NiveauVide levels never get the red tint.
                if (nivArrierePlan[0] != null && (!(niv3D is NiveauVide)))
                {
                    nivArrierePlan[0].Fill = System.Windows.Media.Brushes.Red;
                    nivArrierePlan[0].Opacity = 0.25;
                }
            }

           

        }

        /// <summary>
        /// Applies the same red 0.25 tint as hovering, or the transparent, fully opaque reset, so
        /// callers can force a level's highlight on or off.
        /// </summary>
        public void colorierNiv(bool isColor)
        {
            if (isColor)
            {
                nivArrierePlan[0].Fill = System.Windows.Media.Brushes.Red;
                nivArrierePlan[0].Opacity = 0.25;
            }
            else
            {
                nivArrierePlan[0].Fill = System.Windows.Media.Brushes.Transparent;
                nivArrierePlan[0].Opacity = 1;
            }

        }

        /// <summary>
        /// Mirrors niveauSurbrillance with the same end-maille test: blanchirColone2D undoes the
        /// Franchissement colouring, griserMailleExtremite the Stabilisateur one, and the else
        /// branch restores the transparent fill.
        /// </summary>
        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
         


            MailleVolume mailleTourne = this.niv3D.myMaille;
            bool isLowestOrHighestId = this.niv3D.myMaille != null && (mailleTourne == mailleTourne.myFile.myStructure.extremiteGauche || mailleTourne == mailleTourne.myFile.myStructure.extremiteDroite);
            if (controleur.activeTool == AlsazoControleur.Tools.Franchissement && !isLowestOrHighestId)
            {

                if (niv3D != null && niv3D.myMaille != null)
                {
                    controleur.blanchirColone2D((IMultidirectionnel)niv3D, sender, e);

                }



            }
            else if (controleur.activeTool == AlsazoControleur.Tools.Stabilisateur)
            {
                if (niv3D != null && niv3D.myMaille != null)
                {
                    controleur.griserMailleExtremite((IMultidirectionnel)niv3D, sender, e);
                }
            }
            else
            {
                if (nivArrierePlan[0] != null && (!(niv3D is NiveauVide)))
                {
                    nivArrierePlan[0].Fill = System.Windows.Media.Brushes.Transparent;
                    nivArrierePlan[0].Opacity = 1;
                }
            }
        }
    }
}

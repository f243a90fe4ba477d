/*
 * Builds the 2D front view of one scaffold level as a rectangle of width longueur and height
 * hauteur whose bottom-left corner is (Xinit, Yinit); it rises toward smaller Y because WPF screen
 * coordinates grow downward. The constructor adds an invisible hit-test polygon, and callers then
 * invoke the create methods they need. Each create method builds one part object and, for most
 * parts, subscribes the same three mouse handlers to it. retourListeShape and
 * retourListeShapeSecond gather the Shapes of whichever parts exist for drawing. A mouse event on
 * any part either reaches the controller or tints the hit-test polygon, depending on the
 * controller's active tool.
 */
using Noemi.Controleur;
using Noemi.Metier.Volume;
using Noemi.Metier.Volume.ParamInterface;
using Noemi.Views.Alsazo.ModelView;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Resources;
using System.Windows.Shapes;
using Noemi.Views.Alsazo.Vue;

namespace Noemi.Views.Alsazo
{
    public class Niveau2DFace : IGestionShape, IParamNiveau2D
    {
        /// <summary>
        /// ratio scales derived sizes: guard rails and access use 2 × ratio of height,
        /// pedestrian-passage variants use 3 × ratio, and console lengths are longueurNiv / 100 ×
        /// ratio.
        /// </summary>
        public float longueur, hauteur, Yinit, ratio;
        /// <summary>
        /// In retourListeShape, isFirstNiv decides whether the screw jacks are drawn (only on the
        /// first level) and whether the guard rail is drawn (not on the first level, unless the
        /// level is a pedestrian passage).
        /// </summary>
        public bool isFirstNiv;
        public Diagonale2D diag = null;
        public GardeCorps2D gc;
        public Poteau2D poteauDroite, poteauGauche;
        public Moise2D moisePlancher;
        public Acces2D acces;
        public VerinPieds vpDroite, vpGauche;
        public Console2D consoleG, consoleD;
        public Amarrage2D amarrageG, amarrageD;
        /// <summary>
        /// Its first element is the transparent hit-test polygon made by the constructor; the hover
        /// handlers and colorierNiv tint nivArrierePlan[0] directly.
        /// </summary>
        public List<Shape> nivArrierePlan;
        public Poutre2D poutre;
        public ProtectionCouvreur2D protectCouvreur;

        public float Xinit;
        public int nbEtoile;
        /// <summary>
        /// niv3D links the drawing to the model level: it supplies the diagonal direction, the
        /// maille used to find lower and extremity levels, and the object passed to the controller.
        /// </summary>
        public INiveau niv3D;
        public AlsazoControleur controleur;

        /// <summary>
        /// niv3D and controleur are assigned after remplirFaceCache, because the polygon only
        /// subscribes handlers that read those fields later, when an event fires.
        /// </summary>
        public Niveau2DFace(float Xinit, float Yinit, float hauteur, float longueur, int nbEtoile, INiveau niv3D, AlsazoControleur controleur, float ratio, bool isFirstNiv)
        {
            this.Xinit = Xinit;
            this.Yinit = Yinit;

            this.ratio = ratio;

            this.hauteur = hauteur;
            this.longueur = longueur;
            this.nbEtoile = nbEtoile;

            this.isFirstNiv = isFirstNiv;
            this.nivArrierePlan = new List<Shape>();

            this.remplirFaceCache(Xinit, Yinit,longueur,hauteur);


            this.niv3D = niv3D;
            this.controleur = controleur;
        }

        /// <summary>
        /// Uses the Xinit and Yinit fields rather than the lowercase parameters; they hold the same
        /// values because the constructor sets the fields first. The Transparent brush, unlike a
        /// null one, keeps the polygon hit-testable, so the whole rectangle reacts to the mouse.
        /// Example: Xinit 0, Yinit 200, longueur 150 and hauteur 100 give the corners (0,200),
        /// (150,200), (150,100) and (0,100).
        /// </summary>
        private void remplirFaceCache(float xinit, float yinit, float longueur, float hauteur)
        {
            Polygon polyElement = new Polygon();
            polyElement.Fill = Brushes.Transparent;
            polyElement.Stroke = Brushes.Transparent;

            Point point1 = new Point(Xinit, Yinit);
            Point point2 = new Point(Xinit + longueur, Yinit);

            Point point3 = new Point(Xinit + longueur, Yinit - hauteur);
            Point point4 = new Point(Xinit, Yinit - hauteur);

            polyElement.Points.Add(point1);
            polyElement.Points.Add(point2);
            polyElement.Points.Add(point3);
            polyElement.Points.Add(point4);

            polyElement.MouseUp += clickNiveau;
            polyElement.MouseEnter += niveauSurbrillance;
            polyElement.MouseLeave += niveauRetourNormale;

            nivArrierePlan.Add(polyElement);

        }

        /// <summary>
        /// Writes the same diag field as createDiagPassagePieton, so the last call wins; the
        /// direction comes from niv3D.getSensDiagExt().
        /// </summary>
        public void createDiag()
        {
            this.diag = new Diagonale2D(this.Xinit, this.Yinit, this.longueur, this.hauteur, this.niv3D.getSensDiagExt());
            diag.MouseUp += clickNiveau;
            diag.MouseEnter += niveauSurbrillance;
            diag.MouseLeave += niveauRetourNormale;
        }

        /// <summary>
        /// The height passed is 2 × ratio whatever isFirstNiv holds; a later call, or a call to
        /// createGardeCorpsPassagePieton, replaces gc.
        /// </summary>
        public void createGardeCorps(bool isGCMoise)
        {
            if (this.isFirstNiv)
            {
                this.gc = new GardeCorps2D(this.Xinit, this.Yinit, this.longueur, ratio * 2, isGCMoise);
            }
            else
            {
                this.gc = new GardeCorps2D(this.Xinit, this.Yinit, this.longueur, ratio * 2, isGCMoise);
            }

            
            gc.MouseUp += clickNiveau;
            gc.MouseEnter += niveauSurbrillance;
            gc.MouseLeave += niveauRetourNormale;
        }

        /// <summary>
        /// Same field as createDiag, but with a height of 3 × ratio, for example 120 when ratio is
        /// 40.
        /// </summary>
        public void createDiagPassagePieton()
        {
            this.diag = new DiagonalePassagePieton2D(this.Xinit, this.Yinit, this.longueur, ratio * 3, this.niv3D.getSensDiagExt());
            diag.MouseUp += clickNiveau;
            diag.MouseEnter += niveauSurbrillance;
            diag.MouseLeave += niveauRetourNormale;
        }

        public void createGardeCorpsPassagePieton(bool isGCMoise)
        {
            this.gc = new GardeCorpsPassagePieton2D(this.Xinit, this.Yinit, this.longueur, ratio * 3, isGCMoise);
            gc.MouseUp += clickNiveau;
            gc.MouseEnter += niveauSurbrillance;
            gc.MouseLeave += niveauRetourNormale;
        }

        /// <summary>
        /// b is true only when the maille has a level under niv3D and that level is a
        /// NiveauDepartCrab; it is passed to Acces2D along with the 2 × ratio height.
        /// </summary>
        public void createAcces( bool isInverse)
        {
            bool b = false;
            if (niv3D.myMaille.getLowerNiveau(niv3D) !=null && niv3D.myMaille.getLowerNiveau(niv3D) is NiveauDepartCrab)
            {
                b = true;
            }
            acces = new Acces2D(this.Xinit, this.Yinit, this.longueur, ratio *2, isInverse,b);
            acces.MouseUp += clickNiveau;
            acces.MouseEnter += niveauSurbrillance;
            acces.MouseLeave += niveauRetourNormale;
            

        }

        public void createPlancher()
        {
        }

        /// <summary>
        /// The right post sits at Xinit + longueur and the left post at Xinit; both span hauteur
        /// and carry nbEtoile tick marks.
        /// </summary>
        public void createPoteaux()
        {
            poteauDroite = new Poteau2D(this.Xinit + this.longueur, this.Yinit, this.hauteur, nbEtoile);
            poteauDroite.MouseUp += clickNiveau;
            poteauDroite.MouseEnter += niveauSurbrillance;
            poteauDroite.MouseLeave += niveauRetourNormale;
            poteauGauche = new Poteau2D(this.Xinit, this.Yinit, this.hauteur, nbEtoile);
            poteauGauche.MouseUp += clickNiveau;
            poteauGauche.MouseEnter += niveauSurbrillance;
            poteauGauche.MouseLeave += niveauRetourNormale;
        }

        public void createPoteauxPassagePieton(float demilongueurPP,bool isInt)
        {
           
        }

        public void createMoise()
        {
            moisePlancher = new Moise2D(this.Xinit, this.Yinit, this.longueur, this.hauteur);
            moisePlancher.MouseUp += clickNiveau;
            moisePlancher.MouseEnter += niveauSurbrillance;
            moisePlancher.MouseLeave += niveauRetourNormale;
        }

        public void createVerinPieds()
        {
            this.vpDroite = new VerinPieds(this.Xinit + this.longueur, this.Yinit, this.hauteur);
            vpDroite.MouseUp += clickNiveau;
            vpDroite.MouseEnter += niveauSurbrillance;
            vpDroite.MouseLeave += niveauRetourNormale;
            this.vpGauche = new VerinPieds(this.Xinit, this.Yinit, this.hauteur);
            vpGauche.MouseUp += clickNiveau;
            vpGauche.MouseEnter += niveauSurbrillance;
            vpGauche.MouseLeave += niveauRetourNormale;
        }

        public void createVerinPiedsPassagePieton( float demilongueurPP, bool isInt)
        {
           
        }

        public void createPoutre()
        {
            this.poutre = new Poutre2D(this.Xinit, this.Yinit, this.longueur, this.hauteur);
            poutre.MouseUp += clickNiveau;
            poutre.MouseEnter += niveauSurbrillance;
            poutre.MouseLeave += niveauRetourNormale;
        }

        public void createPoutrePassagePieton(float demilongueurPP, bool isInt)
        {
           
        }

        /// <summary>
        /// Looks up the level at the same index as niv3D in the left or right extremity maille, so
        /// those mailles need at least index + 1 levels. The console length is longueurNiv / 100 ×
        /// ratio, for example 300 / 100 × 40 = 120. With isInverse the console goes on the left at
        /// Xinit and uses the left extremity's length; otherwise it goes on the right at Xinit +
        /// longueur. No mouse handlers are attached to consoles.
        /// </summary>
        public void createConsole(bool isInverse)
        {
            float longueurD = 100;
            float longueurG = 100;

            int index = this.niv3D.myMaille.niveaux.IndexOf(this.niv3D);
            longueurD = niv3D.myMaille.myFile.myStructure.extremiteDroite.niveaux[index].longueurNiv / 100 * ratio;
            longueurG = niv3D.myMaille.myFile.myStructure.extremiteGauche.niveaux[index].longueurNiv / 100 * ratio;
          

            if (isInverse)
            {
                this.consoleG = new Console2D(this.Xinit, this.Yinit, longueurG, ratio * 2, isInverse);
            }
            else
            {
                this.consoleD = new Console2D(this.Xinit + this.longueur, this.Yinit, longueurD, ratio * 2, isInverse);
            }
            
        }

        /// <summary>
        /// The protection starts one ratio above the level's base (Yinit - ratio) and is ratio
        /// thick. The overload taking an INiveau does not use that argument and builds the same
        /// shape.
        /// </summary>
        public void createProtectionCOuvreur(float hauteurProtect)
        {
            this.protectCouvreur = new ProtectionCouvreur2D(this.Xinit, this.Yinit -  ratio, this.longueur, ratio, hauteurProtect);
            protectCouvreur.MouseUp += clickNiveau;
            protectCouvreur.MouseEnter += niveauSurbrillance;
            protectCouvreur.MouseLeave += niveauRetourNormale;
        }

        public void createProtectionCOuvreur(INiveau niv, float hauteurProtect)
        {
            this.protectCouvreur = new ProtectionCouvreur2D(this.Xinit, this.Yinit -  ratio , this.longueur, ratio, hauteurProtect);
            protectCouvreur.MouseUp += clickNiveau;
            protectCouvreur.MouseEnter += niveauSurbrillance;
            protectCouvreur.MouseLeave += niveauRetourNormale;
        }

        /// <summary>
        /// isGauche selects the left anchor at Xinit or the right one at Xinit + longueur; both
        /// receive the full level size and 2 × ratio. No mouse handlers are attached, and amarrages
        /// are returned only by retourListeShapeSecond.
        /// </summary>
        public void createAmarrage(bool isGauche,bool isLong)
        {
            if (isGauche)
            {
                this.amarrageG = new Amarrage2D(this.Xinit, this.Yinit, this.longueur, this.hauteur, isLong,2 * ratio);
            }
            else
            {
                this.amarrageD = new Amarrage2D(this.Xinit + this.longueur, this.Yinit, this.longueur, this.hauteur, isLong, 2 * ratio);
            }
        }

        /// <summary>
        /// Concatenates the Shapes of each existing part in a fixed order, with the hit-test
        /// polygon last. Jacks are included only on the first level, and the guard rail is left out
        /// on the first level unless niv3D is a NiveauPassagePieton.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            List<Shape> listShape = new List<Shape>();

            if (moisePlancher != null)
            {
                listShape.AddRange(moisePlancher.retourListeShape());
            }
            if (poteauDroite != null)
            {
                listShape.AddRange(poteauDroite.retourListeShape());
            }
            if (poteauGauche != null)
            {
                listShape.AddRange(poteauGauche.retourListeShape());
            }
            if (vpDroite != null && this.isFirstNiv)
            {
                listShape.AddRange(vpDroite.retourListeShape());
            }
            if (vpGauche != null && this.isFirstNiv)
            {
                listShape.AddRange(vpGauche.retourListeShape());
            }
            if (acces != null)
            {
                listShape.AddRange(acces.retourListeShape());
            }
            if (gc != null)
            {
                if (!this.isFirstNiv || this.niv3D is NiveauPassagePieton) {
                    listShape.AddRange(gc.retourListeShape());
                }
                
            }
            if (diag != null)
            {
                listShape.AddRange(diag.retourListeShape());
            }
            if (consoleD != null)
            {
                listShape.AddRange(consoleD.retourListeShape());
            }
            if (consoleG != null)
            {
                listShape.AddRange(consoleG.retourListeShape());
            }
            if (poutre != null)
            {
                listShape.AddRange(poutre.retourListeShape());
            }
            if (protectCouvreur != null)
            {
                listShape.AddRange(protectCouvreur.retourListeShape());
            }
            listShape.AddRange(nivArrierePlan);

            return listShape;
        }

        /// <summary>
        /// Returns only the amarrages, the right one first; the list is empty when createAmarrage
        /// was never called.
        /// </summary>
        public List<Shape> retourListeShapeSecond()
        {
            List<Shape> listShape = new List<Shape>();

            if (amarrageD != null)
            {
                listShape.AddRange(amarrageD.retourListeShape());
            }
            if (amarrageG != null)
            {
                listShape.AddRange(amarrageG.retourListeShape());
            }
            return listShape;
        }

        /// <summary>
        /// The part that raised the event is forwarded as sender, and niv3D must be an
        /// IMultidirectionnel or the cast throws.
        /// </summary>
        private void clickNiveau(object sender, MouseButtonEventArgs e)
        {
            controleur.clickNiveau((IMultidirectionnel)this.niv3D, sender, e);
        }

        /// <summary>
        /// Hover behaviour depends on the controller's tool. With Franchissement, a level outside
        /// the two extremity mailles has its column coloured by the controller. With Stabilisateur,
        /// the controller colours the extremity column. Otherwise the level itself is tinted red at
        /// 0.25 opacity, unless niv3D is a NiveauVide.
        /// </summary>
        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            MailleVolume maille = this.niv3D.myMaille;
            MailleVolume extremiteG = this.niv3D.myMaille.myFile.myStructure.extremiteGauche;
            MailleVolume extremiteD = this.niv3D.myMaille.myFile.myStructure.extremiteDroite;
            bool isMailleExtremite = niv3D.myMaille != null && (maille == extremiteG || maille == extremiteD) ? true : false;
      
            if (controleur.activeTool == AlsazoControleur.Tools.Franchissement && !isMailleExtremite)
            {
                controleur.colorierColone2D((IMultidirectionnel)this.niv3D, sender, e);

            }
            else if (controleur.activeTool == AlsazoControleur.Tools.Stabilisateur)
            {
               
                    controleur.colorierColoneExtremite((IMultidirectionnel)this.niv3D, sender, e);

                
            }
            else
            {
                if (this.nivArrierePlan[0] != null && this.niv3D is NiveauVide == false)
                {
                    this.nivArrierePlan[0].Fill = Brushes.Red;
                    this.nivArrierePlan[0].Opacity = 0.25;
                }
            }
        }

        /// <summary>
        /// Lets the controller tint or clear this level with the same colours the hover handlers
        /// use.
        /// </summary>
        public void colorierNiv(bool isColor)
        {
            if (isColor)
            {
                this.nivArrierePlan[0].Fill = Brushes.Red;
                this.nivArrierePlan[0].Opacity = 0.25;
            }
            else
            {
                this.nivArrierePlan[0].Fill = Brushes.Transparent;
                this.nivArrierePlan[0].Opacity = 1;
            }
        }

        /// <summary>
        /// Mirrors niveauSurbrillance: blanchirColone2D follows a Franchissement hover,
        /// griserMailleExtremite follows a Stabilisateur hover, and the default branch restores the
        /// transparent fill at full opacity.
        /// </summary>
        private void niveauRetourNormale(object sender, MouseEventArgs e)
        {
            MailleVolume maille = this.niv3D.myMaille;
            bool isMailleExtremite = niv3D.myMaille != null && (maille == maille.myFile.myStructure.extremiteGauche || maille == maille.myFile.myStructure.extremiteDroite) ? true : false;
     
            if (controleur.activeTool == AlsazoControleur.Tools.Franchissement && !isMailleExtremite)
            {
                if (this.niv3D != null &&  this.niv3D.myMaille != null)
                {
                    controleur.blanchirColone2D((IMultidirectionnel)this.niv3D, sender, e);
                }
            }
            else if (controleur.activeTool == AlsazoControleur.Tools.Stabilisateur)
            {
                if (this.niv3D != null && this.niv3D.myMaille != null)
                {
                    controleur.griserMailleExtremite((IMultidirectionnel)this.niv3D, sender, e);
                }
            }
            else
            {
                if (this.nivArrierePlan[0] != null && this.niv3D is NiveauVide == false)
                {
                    this.nivArrierePlan[0].Fill = Brushes.Transparent;
                    this.nivArrierePlan[0].Opacity = 1;
                }
            }
        }
    }
}

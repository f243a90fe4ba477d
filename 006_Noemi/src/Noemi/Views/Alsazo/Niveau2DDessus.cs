/*
 * Draws one level seen from above. The constructor always adds a transparent hit rectangle;
 * createPlancher adds a deck outline only when called. Hovering over either one tints the hit
 * rectangle red at 25 % opacity, except while the Stabilisateur tool is active. Most create*
 * members required by IParamNiveau2D have empty bodies here, so the deck is the only part this
 * view draws.
 */
namespace Noemi.Views.Alsazo {
    using Noemi.Controleur;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Input;
    using System.Windows.Media;
    using System.Windows.Shapes;
    using Metier.Volume;
    using Metier.Volume.ParamInterface;
    using System;
    using Noemi.Views.Alsazo.Vue;

    public class Niveau2DDessus : IGestionShape, IParamNiveau2D {
        public float longueur;
        public float largeur;
        public float Yinit;
        public float ratio;
        public Diagonale2D diag = null;
        public GardeCorps2D gc;
        public Poteau2D poteauDroite;
        public Poteau2D poteauGauche;
        public Moise2D moisePlancher;
        public Plancher2D plancher;
        public List<Shape> nivArrierePlan;
        public float Xinit;
        public int nbEtoile;
        public INiveau niveau3D;
        public AlsazoControleur controleur;

        /// <summary>
        /// largeur comes before longueur here; longueur becomes the horizontal extent and largeur
        /// the vertical one.
        /// </summary>
        public Niveau2DDessus(float Xinit, float Yinit, float largeur, float longueur, int nbEtoile, INiveau niveau3D, AlsazoControleur controleur, float ratio) {
            this.Xinit = Xinit;
            this.Yinit = Yinit;
            this.ratio = ratio;
            this.largeur = largeur;
            this.longueur = longueur;
            this.nbEtoile = nbEtoile;
            this.nivArrierePlan = new List<Shape>();

            // Hit area goes downward from Yinit (Y plus largeur), like the deck, so
            // the two cover the same side of Yinit.
            remplirFaceCache(Xinit, Yinit, longueur, largeur);
            this.niveau3D = niveau3D;
            this.controleur = controleur;
        }

        /// <summary>
        /// Uses the Xinit and Yinit fields rather than its own xinit and yinit parameters. It
        /// therefore depends on the constructor setting those fields before the call.
        /// </summary>
        private void remplirFaceCache(float xinit, float yinit, float longueur, float hauteur) {
            Polygon rect = new Polygon();
            // A Transparent brush, unlike a null Fill, still takes hit tests, so the empty-looking
            // rectangle receives mouse events.
            rect.Fill = Brushes.Transparent;
            rect.Stroke = Brushes.Transparent;
            Point p1 = new Point(Xinit, Yinit);
            Point p2 = new Point(Xinit + longueur, Yinit);
            Point p3 = new Point(Xinit + longueur, Yinit + hauteur);
            Point p4 = new Point(Xinit, Yinit + hauteur);
            rect.Points.Add(p1);
            rect.Points.Add(p2);
            rect.Points.Add(p3);
            rect.Points.Add(p4);
            rect.MouseUp += new MouseButtonEventHandler(this.clickNiveau);
            rect.MouseEnter += new MouseEventHandler(this.niveauSurbrillance);
            rect.MouseLeave += new MouseEventHandler(this.niveauRetourNormale);
            // This rectangle is nivArrierePlan[0]; colorierNiv and both hover handlers address it
            // by that index.
            nivArrierePlan.Add(rect);
        }

        public void createGardeCorps(Boolean isGCMoise) {
        }

        public void createProtectionCOuvreur(float hauteurProtect) {
        }

        public void createProtectionCOuvreur(INiveau niv, float hauteurProtect) {
        }

        public void createDiag() {
        }

        public void createAcces(Boolean isInverse) {
        }

        public void createDiagPassagePieton() {
        }

        public void createGardeCorpsPassagePieton(Boolean isGCMoise) {
        }

        public void createPoteaux() {
        }

        public void createPlancher() {
            // The deck's events go to the same handlers as the hit rectangle, so hovering a deck
            // line highlights the whole level too.
            this.plancher = new Plancher2D(Xinit, Yinit, longueur, largeur);
            this.plancher.MouseUp += new MouseButtonEventHandler(this.clickNiveau);
            this.plancher.MouseEnter += new MouseEventHandler(this.niveauSurbrillance);
            this.plancher.MouseLeave += new MouseEventHandler(this.niveauRetourNormale);
        }

        public void createPoteauxPassagePieton(float demilongueurPP, Boolean isInt) {
        }

        public void createVerinPieds() {
        }

        public void createVerinPiedsPassagePieton(float demilongueurPP, Boolean isInt) {
        }

        public void createMoise() {
        }

        public void createPoutre() {
        }

        public void createPoutrePassagePieton(float demilongueurPP, Boolean isInt) {
        }

        public void createAmarrage(Boolean isGauche, Boolean isLong) {
        }

        public void createConsole(Boolean isInverse) {
        }

        //Creation des "non métier" graphiques de la composition
        public List<Shape> retourListeShape() {
            // Returns the deck lines first, when the deck exists, and the hit rectangle last.
            List<Shape> list = new List<Shape>();
            if (this.plancher != null) {
                list.AddRange(this.plancher.retourListeShape());
            }
            list.AddRange(this.nivArrierePlan);
            return list;
        }

        /// <summary>
        /// Unlike the hover handlers, this colours the level whatever tool is active.
        /// </summary>
        public void colorierNiv(Boolean isColor) {
            if (isColor) {
                this.nivArrierePlan[0].Fill = Brushes.Red;
                this.nivArrierePlan[0].Opacity = 0.25;
            } else {
                this.nivArrierePlan[0].Fill = Brushes.Transparent;
                this.nivArrierePlan[0].Opacity = 1;
            }
        }

        private void clickNiveau(object sender, MouseButtonEventArgs e) {
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e) {
            // While the Stabilisateur tool is active, hovering leaves the level's colour
            // unchanged.
            if (this.controleur.activeTool != AlsazoControleur.Tools.Stabilisateur) {
                if (this.nivArrierePlan[0] != null) {
                    this.nivArrierePlan[0].Fill = Brushes.Red;
                    this.nivArrierePlan[0].Opacity = 0.25;
                }
            }
        }

        private void niveauRetourNormale(object sender, MouseEventArgs e) {
            // Reverts exactly what niveauSurbrillance set: transparent fill and full opacity,
            // again skipped under the Stabilisateur tool.
            if (this.controleur.activeTool != AlsazoControleur.Tools.Stabilisateur) {
                if (this.nivArrierePlan[0] != null) {
                    this.nivArrierePlan[0].Fill = Brushes.Transparent;
                    this.nivArrierePlan[0].Opacity = 1;
                }
            }
        }
    }
}

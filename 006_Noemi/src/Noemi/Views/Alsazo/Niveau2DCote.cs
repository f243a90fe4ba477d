/*
 * Draws one level (Niveau) in side view as WPF shapes: a transparent background polygon made by
 * the constructor, plus optional parts (Poteau2D, VerinPieds, GardeCorps2D, Diagonale2D, Moise2D,
 * Console2D, Poutre2D, ProtectionCouvreur2D) that the caller adds through the create methods.
 * Every part is placed from the same Xinit, Yinit, longueur, hauteur and ratio. Each part gets the
 * same three mouse handlers, so a click anywhere forwards niveaux3D to the controller, and
 * hovering tints the background polygon unless the Stabilisateur tool is active. retourListeShape
 * then collects the shapes of whichever parts exist, with the background polygon last.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;
using Noemi.Metier.Volume.ParamInterface;
using Noemi.Controleur;
using Noemi.Metier.Volume;
using Noemi.Utilitaires;
using System.Windows.Input;
using Noemi.Views.Alsazo.Vue;

namespace Noemi.Views.Alsazo
{
    public class Niveau2DCote : IGestionShape, IParamNiveau2D
    {
        /// <summary>
        /// Yinit is the bottom edge and shapes rise to Yinit - hauteur, since WPF y grows downward;
        /// ratio converts model lengths to drawing units, as in demilongueurPP * ratio or
        /// largeurNiv / 100 * ratio.
        /// </summary>
        public float longueur, hauteur, Yinit, ratio;
        public Diagonale2D diag;
        public GardeCorps2D gc;
        public Poteau2D poteauDroite;
        public Poteau2D poteauGauche;
        public Moise2D moisePlancher;
        public bool isFirstNiv;
        public VerinPieds vpDroite;
        public VerinPieds vpGauche;
        public Console2D consoleG;
        public Console2D consoleD;
        public Poutre2D poutre;
        public ProtectionCouvreur2D protectCouvreur;

        /// <summary>
        /// Holds only the background polygon added by the constructor; colorierNiv and the hover
        /// handlers always use index 0, so that polygon must stay first.
        /// </summary>
        public List<Shape> nivArrierePlan = new List<Shape>();
        public float Xinit;
        public int nbEtoile;
        /// <summary>
        /// createDiag and createConsole read First() of this list, so it must hold at least one
        /// level before they are called, or First() throws.
        /// </summary>
        public List<IMultidirectionnel> niveaux3D;
        public AlsazoControleur controleur;

        /// <summary>
        /// The position fields are set before remplirFaceCache because it reads this.Xinit and
        /// this.Yinit; controleur and niveaux3D may be set afterwards because the handlers only
        /// read them when a mouse event fires.
        /// </summary>
        public Niveau2DCote(float Xinit, float Yinit, float hauteur, float longueur, int nbEtoile, 
            List<IMultidirectionnel> niveaux3D, AlsazoControleur controleur, float ratio,
            bool isFirstNiv)
        {
            this.diag = null; //par defaut, il n'y a pas de diag (AlsaZo)

            this.Xinit = Xinit;
            this.Yinit = Yinit;
            this.ratio = ratio;
            this.hauteur = hauteur;
            this.longueur = longueur;
            this.nbEtoile = nbEtoile;
            this.isFirstNiv = isFirstNiv;


            ///le rectangle qui sert de fond pour la selection
            remplirFaceCache(Xinit,Yinit, longueur, hauteur);
            

            this.niveaux3D = niveaux3D;
            this.controleur = controleur;
        }

        /// <summary>
        /// Builds a rectangle from the fields: with Xinit 10, Yinit 200, longueur 50, hauteur 80
        /// the corners are (10,200), (60,200), (60,120), (10,120).
        /// </summary>
        private void remplirFaceCache(float xinit, float yinit, float longueur, float hauteur)
        {
            var passageNormal = new Polygon();
            // A Transparent brush, unlike a null Fill, still takes mouse hits, so the empty area
            // of the level reacts to clicks and hover.
            passageNormal.Fill = System.Windows.Media.Brushes.Transparent;
            passageNormal.Stroke = System.Windows.Media.Brushes.Transparent;
            System.Windows.Point p1 = new System.Windows.Point(Xinit, Yinit);
            System.Windows.Point p2 = new System.Windows.Point(Xinit + longueur, Yinit);
            System.Windows.Point p3 = new System.Windows.Point(Xinit + longueur, Yinit - hauteur);
            System.Windows.Point p4 = new System.Windows.Point(Xinit, Yinit - hauteur);   
            passageNormal.Points.Add(p1);
            passageNormal.Points.Add(p2);
            passageNormal.Points.Add(p3);
            passageNormal.Points.Add(p4);
            passageNormal.MouseUp += clickNiveau;
            passageNormal.MouseEnter += niveauSurbrillance;
            passageNormal.MouseLeave += niveauRetourNormale;
                        

            nivArrierePlan.Add(passageNormal);
        }

        public void createGardeCorps(bool isGCMoise)
        {
            // The guardrail is drawn two ratio units high from the level origin; it is only
            // returned for levels other than the first.
            gc = new GardeCorps2D(Xinit, Yinit, longueur, ratio * 2, isGCMoise);
            gc.MouseUp += clickNiveau;
            gc.MouseEnter += niveauSurbrillance;
            gc.MouseLeave += niveauRetourNormale;
        }

        public void createProtectionCOuvreur(float hauteurProtect)
        {
            // Placed one ratio unit above the level's bottom edge.
            protectCouvreur = new ProtectionCouvreur2D(Xinit, Yinit - ratio, longueur, ratio, hauteurProtect);
            protectCouvreur.MouseUp += clickNiveau;
            protectCouvreur.MouseEnter += niveauSurbrillance;
            protectCouvreur.MouseLeave += niveauRetourNormale;
        }

        public void createProtectionCOuvreur(INiveau niv, float hauteurProtect)
        {
            // The protection is shifted left by the console length for an inner console and right
            // for an outer one; for any other INiveau type the field keeps its previous value and
            // the handlers below are attached to that.
            if (niv is NiveauConsoleInt)
            {
                protectCouvreur = new ProtectionCouvreur2D(Xinit - niv.longueurNiv * ratio, Yinit - ratio, longueur, ratio, hauteurProtect);
            }
            else if (niv is NiveauConsoleExt)
            {
                protectCouvreur = new ProtectionCouvreur2D(Xinit + niv.longueurNiv * ratio, Yinit - ratio, longueur, ratio, hauteurProtect);
            }
            protectCouvreur.MouseUp += clickNiveau;
            protectCouvreur.MouseEnter += niveauSurbrillance;
            protectCouvreur.MouseLeave += niveauRetourNormale;
        }

        public void createDiag()
        {
            // The diagonal's direction is taken from the first 3D level, so every diagonal in this
            // side view follows that level.
            diag = new Diagonale2D(Xinit, Yinit, longueur, hauteur, niveaux3D.First().getSensDiagD());
            diag.MouseUp += clickNiveau;
            diag.MouseEnter += niveauSurbrillance;
            diag.MouseLeave += niveauRetourNormale;
        }

        public void createAcces(bool isInverse)
        {
            // Pas présent sur la vue de coté
        }

        public void createDiagPassagePieton()
        {

        }

        public void createPlancher()
        {

        }

        public void createGardeCorpsPassagePieton(bool isGCMoise)
        {
            // Same as createGardeCorps but three ratio units high; the field is typed
            // GardeCorps2D, so this subtype replaces any guardrail already made.
            gc = new GardeCorpsPassagePieton2D(Xinit, Yinit, longueur, ratio * 3, isGCMoise);
            gc.MouseUp += clickNiveau;
            gc.MouseEnter += niveauSurbrillance;
            gc.MouseLeave += niveauRetourNormale;
        }

        public void createPoteaux()
        {
            // The right post stands at the far end of the level and the left one at Xinit, both
            // spanning hauteur.
            poteauDroite = new Poteau2D(Xinit + longueur, Yinit, hauteur, nbEtoile);
            poteauDroite.MouseUp += clickNiveau;
            poteauDroite.MouseEnter += niveauSurbrillance;
            poteauDroite.MouseLeave += niveauRetourNormale;

            poteauGauche = new Poteau2D(Xinit, Yinit, hauteur, nbEtoile);
            poteauGauche.MouseUp += clickNiveau;
            poteauGauche.MouseEnter += niveauSurbrillance;
            poteauGauche.MouseLeave += niveauRetourNormale;
        }

        public void createPoteauxPassagePieton(float demilongueurPP, bool isInt)
        {
            // The right post moves further right by the half pedestrian-passage length, e.g.
            // longueur 50, demilongueurPP 1.5, ratio 20 puts it at Xinit + 80.
            poteauDroite = new Poteau2D(Xinit + longueur + demilongueurPP * ratio, Yinit, hauteur, nbEtoile);
            poteauDroite.MouseUp += clickNiveau;
            poteauDroite.MouseEnter += niveauSurbrillance;
            poteauDroite.MouseLeave += niveauRetourNormale;

            poteauGauche = new Poteau2D(Xinit, Yinit, hauteur, nbEtoile);
            poteauGauche.MouseUp += clickNiveau;
            poteauGauche.MouseEnter += niveauSurbrillance;
            poteauGauche.MouseLeave += niveauRetourNormale;
        }

        public void createVerinPieds()
        {
            // Same positions as the posts; retourListeShape returns these only for the first
            // level.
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
            // Right jack shifted by the half passage length, matching createPoteauxPassagePieton
            // so jack and post line up.
            vpDroite = new VerinPieds(Xinit + longueur + demilongueurPP * ratio, Yinit, hauteur);
            vpDroite.MouseUp += clickNiveau;
            vpDroite.MouseEnter += niveauSurbrillance;
            vpDroite.MouseLeave += niveauRetourNormale;

            vpGauche = new VerinPieds(Xinit, Yinit, hauteur);
            vpGauche.MouseUp += clickNiveau;
            vpGauche.MouseEnter += niveauSurbrillance;
            vpGauche.MouseLeave += niveauRetourNormale;
        }

        public void createMoise()
        {
            moisePlancher = new Moise2D(Xinit, Yinit, longueur, hauteur);
            moisePlancher.MouseUp += clickNiveau;
            moisePlancher.MouseEnter += niveauSurbrillance;
            moisePlancher.MouseLeave += niveauRetourNormale;
        }

        public void createPoutre()
        {
        }

        public void createPoutrePassagePieton(float demilongueurPP, bool isInt)
        {
            // The beam is three ratio units high and extends by the half passage length converted
            // with ratio.
            poutre = new Poutre2PassagePieton(Xinit, Yinit, longueur, 3f * ratio, demilongueurPP * ratio, false);
            poutre.MouseUp += clickNiveau;
            poutre.MouseEnter += niveauSurbrillance;
            poutre.MouseLeave += niveauRetourNormale;
        }

        public void createAmarrage(bool isGauche, bool isLong)
        {
            // Pas présent sur la vue de coté
        }

        public void createConsole(bool isInverse)
        {
            // Both neighbour widths are always looked up in the mesh (myMaille), whichever side is
            // drawn, so both the level before and the level after must exist; the 100f start
            // values are always overwritten.
            float longueurObjetG=100f, longueurObjetD=100f;
            // The width is converted with largeurNiv / 100 * ratio: largeurNiv 200 and ratio 4
            // give a console 8 units long.
            longueurObjetG = niveaux3D.First().myMaille.getBeforeNiveau(niveaux3D.First()).largeurNiv / 100 * ratio;
            longueurObjetD = niveaux3D.First().myMaille.getAfterNiveau(niveaux3D.First()).largeurNiv / 100 * ratio;

            // isInverse draws the console on the left at Xinit with the previous level's width;
            // otherwise it is drawn on the right at Xinit + longueur with the next level's width.
            if (isInverse)
            {
                consoleG = new Console2D(Xinit, Yinit, longueurObjetG, ratio * 2, isInverse);

            }
            else
                consoleD = new Console2D(Xinit + longueur, Yinit, longueurObjetD, ratio*2, isInverse);
        }

        /// <summary>
        /// Only parts that were created are included, and null checks let the caller skip any
        /// create method.
        /// </summary>
        public List<Shape> retourListeShape()
        {
            List<Shape> retList = new List<Shape>();
            
            if(moisePlancher != null)
            {
                retList.AddRange(moisePlancher.retourListeShape());
            }
            if(poteauDroite != null)
                retList.AddRange(poteauDroite.retourListeShape());
            if(poteauGauche != null)
                retList.AddRange(poteauGauche.retourListeShape());
            // Jacks are returned only for the first level, while the guardrail check below returns
            // it only for the other levels.
            if (vpDroite != null && isFirstNiv)
                retList.AddRange(vpDroite.retourListeShape());
            if (vpGauche != null && isFirstNiv)
                retList.AddRange(vpGauche.retourListeShape());
            if (gc != null && !isFirstNiv)
                retList.AddRange(gc.retourListeShape());
            if(diag != null)
                retList.AddRange(diag.retourListeShape());
            if (consoleD != null) retList.AddRange(consoleD.retourListeShape());
            if(consoleG != null) retList.AddRange(consoleG.retourListeShape());
            if(poutre != null) retList.AddRange(poutre.retourListeShape());
            if(protectCouvreur != null) retList.AddRange(protectCouvreur.retourListeShape());
            
            
            // The background polygon is appended after all parts.
            retList.AddRange(nivArrierePlan);

            return retList;
        }
        /// <summary>
        /// Uses the same red at 0.25 opacity and the same reset as the hover handlers, so both
        /// routes leave the polygon in matching states.
        /// </summary>
        public void colorierNiv(bool isColor)
        {
            if (isColor)
            {
                nivArrierePlan[0].Fill = Brushes.Red;
                nivArrierePlan[0].Opacity = 0.25;
            }
            else
            {
                nivArrierePlan[0].Fill = Brushes.Transparent;
                nivArrierePlan[0].Opacity = 1;
            }
        }

        private void clickNiveau(object sender, MouseButtonEventArgs e)
        {
            // sender is ignored: a click on any part selects the whole level through its 3D
            // levels.
            controleur.clickNiveauCote(niveaux3D);
        }

        private void niveauSurbrillance(object sender, MouseEventArgs e)
        {
            // With the Stabilisateur tool the controller gets the hovered shape and event to
            // colour the end; otherwise only this level's background is tinted.
            if (controleur.activeTool == AlsazoControleur.Tools.Stabilisateur)
            {
                controleur.colorierExtremiteCote(niveaux3D, sender, e);
            }
            else
            {
                if(this.nivArrierePlan[0] != null)
                {
                    this.nivArrierePlan[0].Fill = Brushes.Red;
                    this.nivArrierePlan[0].Opacity = 0.25;
                }                 
            }
        }

        private void niveauRetourNormale (object sender, MouseEventArgs e)
        {
            // Mirrors niveauSurbrillance: the controller greys the mesh for the Stabilisateur
            // tool, else the background goes back to transparent at full opacity.
            if (controleur.activeTool == AlsazoControleur.Tools.Stabilisateur)
            {
                controleur.griserMailleCote(niveaux3D, sender, e);
            }
            else
            {
                if (this.nivArrierePlan[0] != null)
                {
                    this.nivArrierePlan[0].Fill = Brushes.Transparent;
                    this.nivArrierePlan[0].Opacity = 1;
                }
            }
        }
    }
}

/*
 * Builds the WPF elements for a scaled 2D drawing of the structure held in structureMulti:
 * dimension annotations (Line ticks, Line segments and TextBlock labels) and wall shapes produced
 * through Mur2D. Every builder takes a pixel origin and ratioEchelle, multiplies model sizes by
 * that ratio, and returns a new list the caller places on a canvas; none of them keeps state
 * between calls. The dimension pattern repeats everywhere: a tick at each end, two half segments
 * that stop short of the midpoint, and a label in the gap. createListeShapeMur picks which wall
 * builders run from structure flags and feeds them a shared baseline. All methods index
 * structure.rows[0] to rows[2] and the first mesh of rows, so fewer rows or an empty mesh list
 * throws.
 */
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Views.Alsazo;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Shapes;


namespace Noemi.Controleur
{
   public partial class AlsazoControleur
    {
      
        //Les lignes de cotes de gauche
        public List<FrameworkElement> createListeCotationCote(float Xinit, float Yinit, float ratioEchelle,
            float largeurCanva, float hauteurCanva)
        {
            // Elements are added in drawing order; the caller receives this same list.
            List<FrameworkElement> res = new List<FrameworkElement>();

            float sH = 0;
            float sInf = 0;
            // getLargeurMaxRow results are divided by 100 here, while row largeur fields are used
            // as they are; both then go through ratioEchelle.
            sH = structureMulti.structure.rows[0].getLargeurMaxRow() / 100;//troottoire
            sInf = structureMulti.structure.rows[2].getLargeurMaxRow() / 100;//potelet
            // When row 2 reports no maximum width, its largeur field is used instead, without the
            // division by 100.
            if (sInf == 0)
            {
                sInf = structureMulti.structure.rows[2].largeur;
            }
            float sPP = structureMulti.structure.rows[1].largeur;//Passage pieton

            // The cast throws InvalidCastException if the first level of the first mesh of row 1
            // is not a NiveauPassagePieton while isPassagePieton is set.
            if (structureMulti.structure.isPassagePieton)
            {
                NiveauPassagePieton ppParam = (NiveauPassagePieton)structureMulti.structure.rows[1].mailles.First().niveaux.First();
                sPP += ppParam.demiLargeurPassagePieton;
            }

            //(largeur Pp +trotoire + pattes)
            float maxX = Xinit + (sPP + sH + sInf) * ratioEchelle + 20;
            // Y grows downward, so minY starts at the bottom of the facade and moves up as levels
            // are stacked; arriveY sits 5% of the facade height lower and carries the horizontal
            // width dimension.
            float minY = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle;
            float arriveY = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle * 1.05f;

            // The width dimension starts to the right of the row 2 width sInf.
            float XPoint = Xinit + sInf * ratioEchelle;

            // limiteGauche equals maxX, and limiteDroite is a Y coordinate equal to the starting
            // minY, used below for the floor-height tick and label.
            float limiteGauche = maxX;
            float limiteDroite = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle;

            // Only the levels of the first mesh of row 1 are dimensioned; First() throws if that
            // row has no mesh.
            MailleVolume maille = structureMulti.structure.rows[1].mailles.First();

            // Each level gets a vertical dimension at maxX: ticks at its bottom and top, and a
            // label at mid-height with a gap of 10 px above and below it. Example: hauteur 2.5 and
            // ratio 40 give 100 px, so a line from minY to minY-40, the label near minY-60, then a
            // line from minY-60 to minY-100.
            foreach (INiveau niv in maille.niveaux)
            {
                Line ligne1 = new Line();
                ligne1.X1 = maxX + 10;
                ligne1.Y1 = minY;
                ligne1.X2 = maxX - 10;
                ligne1.Y2 = minY;
                ligne1.Stroke = System.Windows.Media.Brushes.Black;
                ligne1.StrokeThickness = 2;
                res.Add(ligne1);

                Line ligne2 = new Line();
                ligne2.X1 = maxX;
                ligne2.Y1 = minY;
                ligne2.X2 = maxX;
                ligne2.Y2 = minY - niv.hauteur * ratioEchelle / 2 + 10;
                ligne2.Stroke = System.Windows.Media.Brushes.Black;
                ligne2.StrokeThickness = 2;
                res.Add(ligne2);

                // The label is hauteur times 100, so 2.5 shows as 250; float ToString follows the
                // current culture.
                TextBlock text = new TextBlock { Text = (niv.hauteur * 100).ToString(), FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
                text.Margin = new Thickness(maxX - 10, minY - niv.hauteur * ratioEchelle / 2 - 10, 0f, 0f);
                res.Add(text);


                Line ligne3 = new Line();
                ligne3.X1 = maxX;
                ligne3.Y1 = minY - niv.hauteur * ratioEchelle / 2 - 10;
                ligne3.X2 = maxX;
                ligne3.Y2 = minY - niv.hauteur * ratioEchelle;
                ligne3.Stroke = System.Windows.Media.Brushes.Black;
                ligne3.StrokeThickness = 2;
                res.Add(ligne3);

                Line ligne4 = new Line();
                ligne4.X1 = maxX + 10;
                ligne4.Y1 = minY - niv.hauteur * ratioEchelle;
                ligne4.X2 = maxX - 10;
                ligne4.Y2 = minY - niv.hauteur * ratioEchelle;
                ligne4.Stroke = System.Windows.Media.Brushes.Black;
                ligne4.StrokeThickness = 2;
                res.Add(ligne4);


                // Raising minY by the level height makes the next level start at the top of this
                // one.
                minY -= niv.hauteur * ratioEchelle;
            }

            // Tick placed below the facade bottom by a tenth of the first level height, scaled.
            Line ligne5 = new Line();
            ligne5.X1 = limiteGauche + 10;
            ligne5.Y1 = limiteDroite + maille.niveaux.First().hauteur / 10 * ratioEchelle;
            ligne5.X2 = limiteGauche - 10;
            ligne5.Y2 = limiteDroite + maille.niveaux.First().hauteur / 10 * ratioEchelle;
            ligne5.Stroke = System.Windows.Media.Brushes.Black;
            ligne5.StrokeThickness = 2;
            res.Add(ligne5);

            // Shows hauteurPlancherBas plus 0.02, times 100 and rounded; 0.48 gives 50.
            TextBlock text3t = new TextBlock { Text = Math.Round((structureMulti.configurationPoteau.hauteurPlancherBas + 0.02f) * 100).ToString(), FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
            text3t.Margin = new Thickness(limiteGauche - 10, limiteDroite, 0f, 0f);
            res.Add(text3t);

            // With a pedestrian passage the horizontal dimension uses a fixed width of 1.5 instead
            // of the row 1 largeur.
            float sPPP = structureMulti.structure.rows[1].largeur;
            if (structureMulti.structure.isPassagePieton)
            {
                sPPP = 1.5f;
            }

            // Horizontal dimension from XPoint to XPoint+sPPP*ratio, with a 40 px gap around the
            // midpoint for the label. Example: sPPP 1.5 and ratio 40 give 60 px, so the left
            // segment ends at XPoint+10 and the right one starts at XPoint+50.
            Line ligne6 = new Line();
            ligne6.X1 = XPoint;
            ligne6.Y1 = arriveY + 10;
            ligne6.X2 = XPoint;
            ligne6.Y2 = arriveY - 10;
            ligne6.Stroke = System.Windows.Media.Brushes.Black;
            ligne6.StrokeThickness = 2;
            res.Add(ligne6);

            Line ligne7 = new Line();
            ligne7.X1 = XPoint;
            ligne7.Y1 = arriveY;
            ligne7.X2 = XPoint + (sPPP) * ratioEchelle / 2 - 20;
            ligne7.Y2 = arriveY;
            ligne7.Stroke = System.Windows.Media.Brushes.Black;
            ligne7.StrokeThickness = 2;
            res.Add(ligne7);

            TextBlock textLargeur = new TextBlock { Text = (sPPP * 100).ToString(), FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
            // The label's left edge is 10 px left of the midpoint, inside the 40 px gap.
            textLargeur.Margin = new Thickness(XPoint + (sPPP) * ratioEchelle / 2 - 10, arriveY - 10, 0f, 0f);
            res.Add(textLargeur);

            Line ligne8 = new Line();
            ligne8.X1 = XPoint + (sPPP) * ratioEchelle / 2 + 20;
            ligne8.Y1 = arriveY;
            ligne8.X2 = XPoint + (sPPP) * ratioEchelle;
            ligne8.Y2 = arriveY;
            ligne8.Stroke = System.Windows.Media.Brushes.Black;
            ligne8.StrokeThickness = 2;
            res.Add(ligne8);

            Line ligne9 = new Line();
            ligne9.X1 = XPoint + (sPPP) * ratioEchelle;
            ligne9.Y1 = arriveY + 10;
            ligne9.X2 = XPoint + (sPPP) * ratioEchelle;
            ligne9.Y2 = arriveY - 10;
            ligne9.Stroke = System.Windows.Media.Brushes.Black;
            ligne9.StrokeThickness = 2;
            res.Add(ligne9);

            // Overall height dimension, drawn separation px right of the level dimensions so the
            // two columns don't overlap: from Ypp, the same low point as the ligne5 tick, up to
            // Yinit, with its label at the midpoint Ypp-Ysd and a 15 px gap on each side.
            float separation = 20;
            float Ypp = limiteDroite + maille.niveaux.First().hauteur / 10 * ratioEchelle;
            float Ysd = (Ypp - Yinit) / 2;

            Line ligne11 = new Line();
            ligne11.X1 = maxX + separation;
            ligne11.Y1 = Ypp;
            ligne11.X2 = maxX + separation;
            ligne11.Y2 = Ypp - Ysd + 15;
            ligne11.Stroke = System.Windows.Media.Brushes.Black;
            ligne11.StrokeThickness = 2;
            res.Add(ligne11);

            Line ligne12 = new Line();
            ligne12.X1 = maxX + 10 + separation;
            ligne12.Y1 = Ypp;
            ligne12.X2 = maxX - 10 + separation;
            ligne12.Y2 = Ypp;
            ligne12.Stroke = System.Windows.Media.Brushes.Black;
            ligne12.StrokeThickness = 2;
            res.Add(ligne12);

            // hauteurTout is shown as is, without the times 100 used by the other labels.
            TextBlock text2 = new TextBlock { Text = (structureMulti.hauteurTout).ToString(), FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
            text2.Margin = new Thickness(maxX + separation, Ypp - Ysd - 10, 0f, 0f);
            res.Add(text2);

            Line ligne13 = new Line();
            ligne13.X1 = maxX + 10 + separation;
            ligne13.Y1 = Yinit;
            ligne13.X2 = maxX - 10 + separation;
            ligne13.Y2 = Yinit;
            ligne13.Stroke = System.Windows.Media.Brushes.Black;
            ligne13.StrokeThickness = 2;
            res.Add(ligne13);

            Line ligne14 = new Line();
            ligne14.X1 = maxX + separation;
            ligne14.Y1 = Ypp - Ysd - 15;
            ligne14.X2 = maxX + separation;
            ligne14.Y2 = Yinit;
            ligne14.Stroke = System.Windows.Media.Brushes.Black;
            ligne14.StrokeThickness = 2;
            res.Add(ligne14);


            return res;
        }


        /// <summary>
        /// Draws, above the plan, an overall length dimension, a row of per-part lengths 20 px
        /// below it, and on the right a stack of vertical width dimensions, one per row, all for
        /// the level at indexSurfacePlusGrande.
        /// </summary>
        public List<FrameworkElement> createListeCotationDessus(float Xinit, float Yinit, float ratioEchelle,
         float largeurCanva, float hauteurCanva, float hauteurCotation, int indexSurfacePlusGrande)
        {
            List<FrameworkElement> res = new List<FrameworkElement>();

            float Xdessin = Xinit;
            StructureRow ligneMillieu = structureMulti.structure.rows[1];


            float Ydessin = Yinit;
            // indexSurfacePlusGrande must be a valid index in both end pieces' level lists;
            // entries may be null and are checked below.
            INiveau nivGauche = structureMulti.structure.extremiteGauche.niveaux[indexSurfacePlusGrande];
            INiveau nivDroite = structureMulti.structure.extremiteDroite.niveaux[indexSurfacePlusGrande];
            float longeurStructure = structureMulti.structure.getLongueurStructure();
            // A floor level on the left end extends the drawing to the left of Xinit; ghostLine is
            // that extension in pixels, so the overall dimension starts at Xinit-ghostLine.
            float ghostLine = 0;
            if (nivGauche!=null && nivGauche.isPlancher)
            {
                ghostLine = nivGauche.longueurNiv / 100 * ratioEchelle;
                // longueurNiv is divided by 100 to add it to the structure length. Example: length
                // 10 and left floor longueurNiv 150 give 11.5; a right floor of 150 adds another
                // 1.5.
                longeurStructure += nivGauche.longueurNiv / 100;
            }
            if (nivDroite != null && nivDroite.isPlancher)
            {
                longeurStructure += nivDroite.longueurNiv / 100;
            }

            tracerCotation(longeurStructure, Xinit - ghostLine, Ydessin, ratioEchelle, res);
            // The per-part dimensions sit 20 px below the overall one.
            Ydessin = Ydessin + 20;

            // The left extension ends at Xinit, where the first mesh begins.
            if (nivGauche != null && nivGauche.isPlancher)
            {
                tracerCotationDessus(nivGauche.longueurNiv / 100, Xinit - nivGauche.longueurNiv / 100 * ratioEchelle, Ydessin, ratioEchelle, res);
            }

            // Meshes of the middle row are laid end to end; advancing Xdessin by each length
            // leaves it at the right end, where the right extension starts.
            foreach (MailleVolume maille in ligneMillieu.mailles)
            {
                tracerCotationDessus(maille.longueur, Xdessin, Ydessin, ratioEchelle, res);
                Xdessin = Xdessin + maille.longueur * ratioEchelle;
            }

            if (nivDroite != null && nivDroite.isPlancher)
            {
                tracerCotationDessus(nivDroite.longueurNiv/100, Xdessin , Ydessin, ratioEchelle, res);
            }

            // The width column starts 20 px past structureMulti.LongueurStructure scaled, which is
            // measured from Xinit and does not include the end extensions.
            Xdessin = Xinit + structureMulti.LongueurStructure * ratioEchelle + 20;
            Ydessin = Ydessin + 20;
            // YinitSave keeps the top of the width stack so the total can start from the same
            // point.
            float YinitSave = Ydessin;

            float longeurVide = 0;

            // The generic form calls the LINQ Reverse, which returns a reversed sequence and
            // leaves rows in its order; the rows are stacked last row first.
            foreach (StructureRow item in structureMulti.structure.rows.Reverse<StructureRow>())
            {
                // Only the first mesh of each row is read, and only rows whose level there is a
                // floor get a dimension.
                INiveau myNiv = item.mailles[0].niveaux[indexSurfacePlusGrande];

                if (myNiv != null && myNiv.isPlancher)
                {
                    //Ligne 1
                    Line ligne1 = new Line();
                    // Vertical dimension of largeurNiv/100 scaled, ticks at both ends and a label
                    // with a 10 px gap on each side; the label shows the raw largeurNiv, so 150
                    // shows as 150.
                    ligne1.X1 = Xdessin + 10;
                    ligne1.Y1 = Ydessin;
                    ligne1.X2 = Xdessin - 10;
                    ligne1.Y2 = Ydessin;
                    ligne1.Stroke = System.Windows.Media.Brushes.Black;
                    ligne1.StrokeThickness = 2;
                    res.Add(ligne1);

                    Line ligne2 = new Line();
                    ligne2.X1 = Xdessin;
                    ligne2.Y1 = Ydessin;
                    ligne2.X2 = Xdessin;
                    ligne2.Y2 = Ydessin + myNiv.largeurNiv / 100 * ratioEchelle / 2 - 10;
                    ligne2.Stroke = System.Windows.Media.Brushes.Black;
                    ligne2.StrokeThickness = 2;
                    res.Add(ligne2);

                    TextBlock text = new TextBlock { Text = myNiv.largeurNiv.ToString(), FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
                    text.Margin = new Thickness(Xdessin - 10, Ydessin + myNiv.largeurNiv / 100 * ratioEchelle / 2 - 10, 0f, 0f);
                    res.Add(text);

                    Line ligne3 = new Line();
                    ligne3.X1 = Xdessin;
                    ligne3.Y1 = Ydessin + myNiv.largeurNiv / 100 * ratioEchelle / 2 + 10;
                    ligne3.X2 = Xdessin;
                    ligne3.Y2 = Ydessin + myNiv.largeurNiv / 100 * ratioEchelle;
                    ligne3.Stroke = System.Windows.Media.Brushes.Black;
                    ligne3.StrokeThickness = 2;
                    res.Add(ligne3);

                    Line ligne4 = new Line();
                    ligne4.X1 = Xdessin + 10;
                    ligne4.Y1 = Ydessin + myNiv.largeurNiv / 100 * ratioEchelle;
                    ligne4.X2 = Xdessin - 10;
                    ligne4.Y2 = Ydessin + myNiv.largeurNiv / 100 * ratioEchelle;
                    ligne4.Stroke = System.Windows.Media.Brushes.Black;
                    ligne4.StrokeThickness = 2;
                    res.Add(ligne4);

                    // The next row's dimension starts where this one ends, and longeurVide sums
                    // the raw widths.
                    Ydessin = Ydessin + myNiv.largeurNiv / 100 * ratioEchelle;
                    longeurVide += myNiv.largeurNiv;

                }
            }

            // The total width is drawn one column further right only when the summed widths exceed
            // the middle row's own width. Example: 150, 300 and 150 against a middle width of 300
            // give 600, so a total of 600 is drawn from YinitSave.
            INiveau maNiv = ligneMillieu.mailles[0].niveaux[indexSurfacePlusGrande];
            Xdessin = Xdessin + 20;
            if (maNiv != null && longeurVide > maNiv.largeurNiv)
            {
                //Ligne 1
                Line ligne1 = new Line();
                ligne1.X1 = Xdessin + 10;
                ligne1.Y1 = YinitSave;
                ligne1.X2 = Xdessin - 10;
                ligne1.Y2 = YinitSave;
                ligne1.Stroke = System.Windows.Media.Brushes.Black;
                ligne1.StrokeThickness = 2;
                res.Add(ligne1);

                Line ligne2 = new Line();
                ligne2.X1 = Xdessin;
                ligne2.Y1 = YinitSave;
                ligne2.X2 = Xdessin;
                ligne2.Y2 = YinitSave + longeurVide / 100 * ratioEchelle / 2 - 10;
                ligne2.Stroke = System.Windows.Media.Brushes.Black;
                ligne2.StrokeThickness = 2;
                res.Add(ligne2);

                TextBlock text = new TextBlock { Text = longeurVide.ToString(), FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
                text.Margin = new Thickness(Xdessin - 10, YinitSave + longeurVide / 100 * ratioEchelle / 2 - 10, 0f, 0f);
                res.Add(text);

                Line ligne3 = new Line();
                ligne3.X1 = Xdessin;
                ligne3.Y1 = YinitSave + longeurVide / 100 * ratioEchelle / 2 + 10;
                ligne3.X2 = Xdessin;
                ligne3.Y2 = YinitSave + longeurVide / 100 * ratioEchelle;
                ligne3.Stroke = System.Windows.Media.Brushes.Black;
                ligne3.StrokeThickness = 2;
                res.Add(ligne3);

                Line ligne4 = new Line();
                ligne4.X1 = Xdessin + 10;
                ligne4.Y1 = YinitSave + longeurVide / 100 * ratioEchelle;
                ligne4.X2 = Xdessin - 10;
                ligne4.Y2 = YinitSave + longeurVide / 100 * ratioEchelle;
                ligne4.Stroke = System.Windows.Media.Brushes.Black;
                ligne4.StrokeThickness = 2;
                res.Add(ligne4);



            }
            return res;

        }

        /// <summary>
        /// Draws one horizontal dimension of longueur*ratioEchelle px starting at X: ticks at both
        /// ends, and two segments leaving a gap around the centred label of longueur times 100.
        /// </summary>
        private void tracerCotationDessus(float longueur, float X, float Y, float ratioEchelle, List<FrameworkElement> res)
        {
            string textString = (longueur * 100).ToString();
            // The gap half-width grows with the label: 10 plus 5 px per character, so "250" gives
            // 25 and a 50 px gap centred on the midpoint.
            float decalage = 10 + textString.LongCount() * 5;

            Line ligne1 = new Line();
            ligne1.X1 = X;
            ligne1.Y1 = Y + 10;
            ligne1.X2 = X;
            ligne1.Y2 = Y - 10;
            ligne1.Stroke = System.Windows.Media.Brushes.Black;
            ligne1.StrokeThickness = 2;
            res.Add(ligne1);

            Line ligne2 = new Line();
            ligne2.X1 = X;
            ligne2.Y1 = Y;
            ligne2.X2 = X + longueur * ratioEchelle / 2 - decalage;
            ligne2.Y2 = Y;
            ligne2.Stroke = System.Windows.Media.Brushes.Black;
            ligne2.StrokeThickness = 2;
            res.Add(ligne2);

            TextBlock text = new TextBlock { Text = textString, FontSize = 15, HorizontalAlignment = HorizontalAlignment.Stretch, VerticalAlignment = VerticalAlignment.Stretch, TextAlignment = TextAlignment.Center };
            // The label's left edge is 10 px left of the midpoint whatever its length.
            text.Margin = new Thickness(X + longueur * ratioEchelle / 2 - 10, Y - 10, 0f, 0f);
            res.Add(text);

            Line ligne3 = new Line();
            ligne3.X1 = X + longueur * ratioEchelle / 2 + decalage;
            ligne3.Y1 = Y;
            ligne3.X2 = X + longueur * ratioEchelle;
            ligne3.Y2 = Y;
            ligne3.Stroke = System.Windows.Media.Brushes.Black;
            ligne3.StrokeThickness = 2;
            res.Add(ligne3);

            Line ligne4 = new Line();
            ligne4.X1 = X + longueur * ratioEchelle;
            ligne4.Y1 = Y + 10;
            ligne4.X2 = X + longueur * ratioEchelle;
            ligne4.Y2 = Y - 10;
            ligne4.Stroke = System.Windows.Media.Brushes.Black;
            ligne4.StrokeThickness = 2;
            res.Add(ligne4);


        }


        /// <summary>
        /// Builds one vertical wall from two X and two Y values passed to Mur2D and returns its
        /// shapes.
        /// </summary>
        public List<Shape> createListeShapeMurClassique(float Xinit, float Yinit,
           float ratioEchelle)
        {
            List<Shape> myMap = new List<Shape>();


            // The wall spans between Xoffset-0.15 and Xoffset-0.3 scaled, so it is 0.15 thick and
            // lies left of Xoffset.
            float epaisMur = 0.3f;//painteaux=0.15 trotoire = 0.3 et pour le sans consiole le pp
            float largeur0 = structureMulti.largeurRow(0);

            bool isContain = structureMulti.containConsole();

            float largeur2 = structureMulti.largeurRowVide(2);

            float largeur1 = 0;


            // The top of the wall is HauteurPlancher plus 2 above the baseline.
            float maxYoffset = structureMulti.HauteurPlancher + 2;

            float maxLargeurTrottoir = structureMulti.structure.rows[2].getLargeurMaxRowSiVide();


            float maxLargeurPiedDroit = maxLargeurTrottoir;
            // Row 2's maximum width (divided by 100) moves right and its empty width largeur2
            // moves back left; largeur1 is 0 here.
            float Xoffset = Xinit + maxLargeurPiedDroit / 100 * ratioEchelle - largeur2 * ratioEchelle - largeur1;
            float Yoffset = structureMulti.configurationPoteau.hauteurPlancherBas;//ordoneneVide

            // Both Y values are subtracted from Yinit because Y grows downward: the wall runs from
            // HauteurDepartFacade up to maxYoffset.
            Mur2D mur1 = new Mur2D(Xoffset - 0.15f * ratioEchelle, Xoffset - epaisMur * ratioEchelle, Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle, Yinit - maxYoffset * ratioEchelle);
            myMap.AddRange(mur1.retourListeShape());

            return myMap;



        }

        /// <summary>
        /// Draws a 0.20-thick slab at the facade start height, then a wall segment for each
        /// qualifying level of the first mesh of row 2, stacking levels upward by lowering Yinit.
        /// </summary>
        public List<Shape> createShapeMurConsole(float Xinit, float Yinit, float ratioEchelle)
        {
            List<Shape> myMap = new List<Shape>();





            float largeur0 = structureMulti.largeurRow(0);

            float largeur1 = structureMulti.largeurRow(1);//L0
            float largeur2 = structureMulti.largeurRowVide(2);

            float niveauMurBas = Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle - 0.20f * ratioEchelle;

            float maxLargeurPiedDroit = structureMulti.structure.rows[2].getLargeurMaxRowSiVide();
            // Xoffset sits 0.15 left of the row 2 inner edge, and the slab spans the empty width
            // largeur2 from there.
            float Xoffset = Xinit + maxLargeurPiedDroit / 100 * ratioEchelle - largeur2 * ratioEchelle - 0.15f * ratioEchelle;
            float XfinMur = Xoffset + largeur2 * ratioEchelle;

            Mur2D mur1 = new Mur2D(Xoffset, XfinMur, Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle - 0.20f * ratioEchelle, Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle);

            myMap.AddRange(mur1.retourListeShape());

            MailleVolume maille = structureMulti.structure.rows[2].mailles.First();

            int index = 0;
            foreach (INiveau niv in maille.niveaux)
            {
                // These values do not change inside the loop, so every segment starts at the same
                // Xoffset.
                maxLargeurPiedDroit = structureMulti.structure.rows[2].getLargeurMaxRowSiVide();
                Xoffset = Xinit + maxLargeurPiedDroit / 100 * ratioEchelle - largeur2 * ratioEchelle - 0.15f * ratioEchelle;
                // index counts the iterations, so precMaille is the current level niv.
                INiveau precMaille = maille.niveaux[index];

                // A segment is drawn only for an empty level or one narrower than largeur2, and
                // never for the two pedestrian passage level types.
                if ((niv is NiveauVide) || niv.largeurNiv / 100 < largeur2)
                {
                    if ((!(precMaille is NiveauPassagePieton)) && (!(precMaille is NiveauPassagePietonSuperieur)))
                    {
                        // A console level shortens the segment by its own width. Example: largeur2
                        // 0.5 and console largeurNiv 30 give 0.3, so the segment ends 0.2 scaled
                        // right of Xoffset.
                        float largeurMailleSup = 0;
                        if (niv is NiveauConsole)
                        {
                            largeurMailleSup = niv.largeurNiv / 100;
                        }


                        float newtmpXoffset = Xoffset + (largeur2 - largeurMailleSup) * ratioEchelle;

                        float newtmpYoffset = Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle - 0.20f * ratioEchelle;

                        // For a console above the first level that is narrower than largeur2, the
                        // segment's start Y moves down by the console width unless the level below
                        // is a console at least as wide.
                        if (index != 0 && niv is NiveauConsole && largeur2 - largeurMailleSup > 0)
                        {
                            INiveau neveauplus = niv.myMaille.getLowerNiveau(niv);

                            if (!(neveauplus is NiveauConsole) || (neveauplus.largeurNiv < niv.largeurNiv))
                            {
                                newtmpYoffset += niv.largeurNiv / 100 * ratioEchelle;
                            }
                        }

                        float largeurMailleInf = 0;


                        // When the level above is a console, the segment's end Y moves down by
                        // that console's width, except when the current console is wider than the
                        // one above.
                        if (niv.myMaille.getUpperNiveau(niv) != null && niv.myMaille.getUpperNiveau(niv) is NiveauConsole)
                        {
                            NiveauConsole nivSup = (NiveauConsole)niv.myMaille.getUpperNiveau(niv);
                            if ((niv is NiveauConsole) && nivSup.largeurNiv < niv.largeurNiv)
                            {
                                largeurMailleInf = 0;

                            }
                            else
                            {
                                largeurMailleInf = nivSup.largeurNiv / 100;
                            }

                        }




                        // By default the segment ends one level height above the slab.
                        float newtmpYtmp = Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle - 0.20f * ratioEchelle - niv.hauteur * ratioEchelle;

                        newtmpYtmp += largeurMailleInf * ratioEchelle;

                        // The last level overrides that end with a fixed 2 units above the slab.
                        if (index == maille.niveaux.Count - 1)
                        {
                            newtmpYtmp = Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle - 0.20f * ratioEchelle - 2 * ratioEchelle;
                        }


                        Mur2D mur2 = new Mur2D(Xoffset, newtmpXoffset, newtmpYoffset, newtmpYtmp);
                        myMap.AddRange(mur2.retourListeShape());
                    }



                }

                // Lowering Yinit by the level height moves the next level's slab reference up by
                // one level.
                Yinit -= niv.hauteur * ratioEchelle;
                index += 1;
            }

            return myMap;
        }

        /// <summary>
        /// Draws a wall only when the first mesh of row 1 has more than three levels; otherwise the
        /// list comes back empty.
        /// </summary>
        public List<Shape> createShapeMurDegagement(float Xinit, float Yinit, float ratioEchelle)
        {
            List<Shape> myMap = new List<Shape>();

            if (structureMulti.structure.rows[1].mailles.First().niveaux.Count > 3)
            {


                float epaisMur = 0.3f;//painteaux=0.15 trotoire = 0.3 et pour le sans consiole le pp
                float largeur0 = structureMulti.largeurRow(0);

                bool isContain = structureMulti.containConsole();

                float largeur2 = structureMulti.largeurRowVide(2);

                float marcheOffsetDroite = 0;
                float marcheOffsetGauche = 0;

                // With a pedestrian passage as the first level, the wall moves left by half the
                // passage width and its lower end moves up by 3 units.
                if (structureMulti.structure.rows[1].mailles.First().niveaux.First() is NiveauPassagePieton)
                {
                    marcheOffsetGauche = ((NiveauPassagePieton)structureMulti.structure.rows[1].mailles.First().niveaux.First()).demiLargeurPassagePieton * ratioEchelle;
                    marcheOffsetDroite = 3 * ratioEchelle;
                }

                // Fixed step height of 0.6, scaled, subtracted from Yinit for the lower end.
                float marcheHauteur = 0.6f * ratioEchelle;


                float maxYoffset = structureMulti.HauteurPlancher + 2;

                // Here row 2's largeur is used without the division by 100 applied in
                // createListeShapeMurClassique.
                float maxLargeurTrottoir = structureMulti.structure.rows[2].largeur;

                float maxLargeurPiedDroit = maxLargeurTrottoir;
                float Xoffset = Xinit + maxLargeurPiedDroit * ratioEchelle - largeur2 * ratioEchelle - marcheOffsetGauche;
                float Yoffset = structureMulti.configurationPoteau.hauteurPlancherBas;//ordoneneVide

                // The wall runs from the step height up to HauteurPlancher plus 2; the left offset
                // applied to Xoffset is added back to the second X.
                Mur2D mur1 = new Mur2D(Xoffset - 0.15f * ratioEchelle, Xoffset - epaisMur * ratioEchelle + marcheOffsetGauche, Yinit - marcheHauteur - marcheOffsetDroite, Yinit - maxYoffset * ratioEchelle);
                myMap.AddRange(mur1.retourListeShape());



                return myMap;
            }
            return myMap;


        }

        /// <summary>
        /// Entry point for the walls: returns an empty list when isGCInt is set; otherwise appends
        /// console walls, then clearance walls, then the standard wall, each only if its condition
        /// holds.
        /// </summary>
        public List<Shape> createListeShapeMur(float Xinit, float Yinit, float ratioEchelle)
        {
            List<Shape> myMap = new List<Shape>();

            StructureRow item = structureMulti.structure.rows[0];
            // Shared baseline for the builders: Yinit plus the facade height and
            // hauteurPlancherBas, scaled, which is the bottom from which they measure upward.
            float Yongletcorp = Yinit + (structureMulti.structure.getHauteurStructureFacade() + structureMulti.configurationPoteau.hauteurPlancherBas) * ratioEchelle;

            if (!structureMulti.structure.isGCInt)
            {

                if (structureMulti.containConsole())
                {
                    myMap.AddRange(createShapeMurConsole(Xinit, Yongletcorp, ratioEchelle));
                }

                if (structureMulti.containDegagementPietonMur())
                {
                    myMap.AddRange(createShapeMurDegagement(Xinit, Yongletcorp, ratioEchelle));
                }

                myMap.AddRange(createListeShapeMurClassique(Xinit, Yongletcorp, ratioEchelle));


            }
            return myMap;


        }



    }
}

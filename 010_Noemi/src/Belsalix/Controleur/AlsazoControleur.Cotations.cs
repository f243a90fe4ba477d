/*
 * Builds the WPF dimension annotations (cotations) and a wall shape for 2D drawings of the
 * structure held in structureMulti: a side (facade) view, a top view, and a wall outline. Every
 * position is a canvas coordinate equal to an origin plus a model length times ratioEchelle. Most
 * labels print the model length times 100, and values already held in that unit are divided by 100
 * before scaling. Each public method builds and returns a fresh list of Line, TextBlock or Shape
 * objects that the caller adds to a canvas. The two tracer helpers append one horizontal dimension
 * each to the list they are given. The side and top methods read rows[0], rows[1] and rows[2]
 * directly, so the structure needs at least three rows.
 */
using Belsalix.Metier;
using Belsalix.Metier.Volume;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;

namespace Belsalix.Controleur
{
    public partial class AlsazoControleur
    {
        /// <summary>
        /// Appends a horizontal dimension of five elements to res: a vertical tick at X, a line to
        /// just before the middle, the label, a line from just after the middle, and a tick at X +
        /// longueur * ratioEchelle.
        /// </summary>
        private void tracerCotation(float longueur, float X, float Y, float ratioEchelle, List<FrameworkElement> res)
        {
            // The label is the length times 100 in the default float format, so a float such as
            // 2.5 prints as "250".
            string cote = (longueur * 100).ToString();
            // The gap left on each side of the middle grows by 5 px per label character. Example:
            // "250" has 3 characters, so decalage = 25. With X = 0, longueur = 2.5 and
            // ratioEchelle = 100, the left line runs 0→100, the label starts at 115 and the right
            // line runs 150→250.
            float decalage = 10 + cote.LongCount() * 5;
            Line lineDebut = new Line();
            lineDebut.X1 = X;
            lineDebut.Y1 = Y + 10;
            lineDebut.X2 = X;
            lineDebut.Y2 = Y - 10;
            lineDebut.Stroke = Brushes.Black;
            lineDebut.StrokeThickness = 2;
            res.Add(lineDebut);

            // Stops decalage px before the midpoint so the line does not run under the label.
            Line lineGauche = new Line();
            lineGauche.X1 = X;
            lineGauche.Y1 = Y;
            lineGauche.X2 = X + (longueur * ratioEchelle / 2) - decalage;
            lineGauche.Y2 = Y;
            lineGauche.Stroke = Brushes.Black;
            lineGauche.StrokeThickness = 2;
            res.Add(lineGauche);

            TextBlock mesureLongueurBasse = new TextBlock()
            {
                Text = cote,
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Center,
                VerticalAlignment = VerticalAlignment.Center,
                TextAlignment = TextAlignment.Center,
            };
            // The label is positioned through Margin left/top offsets, 10 px left of and above the
            // midpoint, not through Canvas attached properties.
            mesureLongueurBasse.Margin = new Thickness(X + (longueur * ratioEchelle / 2) - 10, Y - 10, 0, 0);
            res.Add(mesureLongueurBasse);

            // Starts decalage px after the midpoint, mirroring the left line, and ends at the full
            // scaled length.
            Line lineDroite = new Line();
            lineDroite.X1 = X + (longueur * ratioEchelle / 2) + decalage;
            lineDroite.Y1 = Y;
            lineDroite.X2 = X + (longueur * ratioEchelle);
            lineDroite.Y2 = Y;
            lineDroite.Stroke = Brushes.Black;
            lineDroite.StrokeThickness = 2;
            res.Add(lineDroite);

            // This end tick matches the start tick, so the dimension is bounded at both ends.
            Line lineFin = new Line();
            lineFin.X1 = X + (longueur * ratioEchelle);
            lineFin.Y1 = Y + 10;
            lineFin.X2 = X + (longueur * ratioEchelle);
            lineFin.Y2 = Y - 10;
            lineFin.Stroke = Brushes.Black;
            lineFin.StrokeThickness = 2;
            res.Add(lineFin);
        }

        /// <summary>
        /// Builds the side-view dimensions. They are: a vertical chain with one segment per level
        /// of the first cell of the middle row, a label under the base, the middle floor width
        /// below the drawing, and a second vertical chain for the overall height. largeurCanva and
        /// hauteurCanva are not read here.
        /// </summary>
        public List<System.Windows.FrameworkElement> createListeCotationCote(float Xinit, float Yinit, float ratioEchelle, float largeurCanva, float hauteurCanva)
        {
            List<FrameworkElement> listeCotation = new List<FrameworkElement>();

            float largeurPlancherGauche = 0f;
            float largeurPlancherDroit = 0f;
            // getLargeurMaxRow is divided by 100 to bring it into the same unit as the largeur
            // values, which are scaled directly.
            largeurPlancherGauche = structureMulti.structure.rows[0].getLargeurMaxRow() / 100;
            largeurPlancherDroit = structureMulti.structure.rows[2].getLargeurMaxRow() / 100;

            // When the right row reports no width from getLargeurMaxRow, its own largeur is used
            // instead, and that value is not divided by 100.
            if (largeurPlancherDroit == 0)
            {
                largeurPlancherDroit = structureMulti.structure.rows[2].largeur;
            }
            // The middle row's width is the base floor module. A pedestrian passage widens it
            // below.
            float modulePlancher = structureMulti.structure.rows[1].largeur;

            if (structureMulti.structure.isPassagePieton)
            {
                // A pedestrian-passage structure requires the first level of the first cell of
                // rows[1] to be a NiveauPassagePieton. Any other type makes this cast throw
                // InvalidCastException.
                var passage = (Belsalix.Metier.Volume.NiveauPassagePieton)structureMulti.structure.rows[1].mailles.First().niveaux.First();
                modulePlancher += passage.demiLargeurPassagePieton;
            }

            // Xfin sits 20 px to the right of the full scaled width (left row + middle module +
            // right row). Both vertical chains are anchored there.
            float Xfin = Xinit + (modulePlancher + largeurPlancherGauche + largeurPlancherDroit) * ratioEchelle + 20;
            // WPF Y grows downward, so Yinit is the top of the facade and YhauteurRow starts at
            // its base. The level loop then climbs upward by subtracting heights.
            float YhauteurRow = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle;
            // This baseline lies 5% of the facade height further down than the base, leaving room
            // for the floor-width dimension under the drawing.
            float YhauteurTout = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle * 1.05f;
            // The floor-width dimension starts at the end of the scaled right-row width measured
            // from Xinit.
            float XfinRowDroite = Xinit + largeurPlancherDroit * ratioEchelle;

            float Xinit2 = Xfin;
            // The base Y is kept separately because YhauteurRow is changed by the loop.
            float YRowFond = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle;

            // Only the first cell of the middle row supplies the level heights. First() throws if
            // the row has no cells.
            MailleVolume maille1 = structureMulti.structure.rows[1].mailles.First();

            foreach (var niv in maille1.niveaux)
            {
                Line baseTraitVerticalGauche = new Line();
                baseTraitVerticalGauche.X1 = Xfin + 10;
                baseTraitVerticalGauche.Y1 = YhauteurRow;
                baseTraitVerticalGauche.X2 = Xfin - 10;
                baseTraitVerticalGauche.Y2 = YhauteurRow;
                baseTraitVerticalGauche.Stroke = Brushes.Black;
                baseTraitVerticalGauche.StrokeThickness = 2;
                listeCotation.Add(baseTraitVerticalGauche);

                Line lineVerticaleBasGauche = new Line();
                lineVerticaleBasGauche.X1 = Xfin;
                lineVerticaleBasGauche.Y1 = YhauteurRow;
                lineVerticaleBasGauche.X2 = Xfin;
                // Stops 10 px below the level's midpoint, leaving a 20 px gap for the label
                // together with the upper line.
                lineVerticaleBasGauche.Y2 = YhauteurRow - (niv.hauteur * ratioEchelle / 2) + 10;
                lineVerticaleBasGauche.Stroke = Brushes.Black;
                lineVerticaleBasGauche.StrokeThickness = 2;
                listeCotation.Add(lineVerticaleBasGauche);

                TextBlock mesureHauteurDessusGauche = new TextBlock()
                {
                    Text = (niv.hauteur * 100).ToString(),
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Center,
                    VerticalAlignment = VerticalAlignment.Center,
                    TextAlignment = TextAlignment.Center,
                };
                // Places the label 10 px left of the chain and 10 px above the midpoint, inside
                // the gap.
                mesureHauteurDessusGauche.Margin = new Thickness(Xfin - 10, YhauteurRow - (niv.hauteur * ratioEchelle / 2) - 10, 0, 0);
                listeCotation.Add(mesureHauteurDessusGauche);

                // Resumes 10 px above the midpoint and reaches the top of the level.
                Line lineVerticaleDessusGauche = new Line();
                lineVerticaleDessusGauche.X1 = Xfin;
                lineVerticaleDessusGauche.Y1 = YhauteurRow - (niv.hauteur * ratioEchelle / 2) - 10;
                lineVerticaleDessusGauche.X2 = Xfin;
                lineVerticaleDessusGauche.Y2 = YhauteurRow - (niv.hauteur * ratioEchelle);
                lineVerticaleDessusGauche.Stroke = Brushes.Black;
                lineVerticaleDessusGauche.StrokeThickness = 2;
                listeCotation.Add(lineVerticaleDessusGauche);

                Line baseTraitVerticalDroit = new Line();
                baseTraitVerticalDroit.X1 = Xfin + 10;
                baseTraitVerticalDroit.Y1 = YhauteurRow - (niv.hauteur * ratioEchelle);
                baseTraitVerticalDroit.X2 = Xfin - 10;
                baseTraitVerticalDroit.Y2 = YhauteurRow - (niv.hauteur * ratioEchelle);
                baseTraitVerticalDroit.Stroke = Brushes.Black;
                baseTraitVerticalDroit.StrokeThickness = 2;
                listeCotation.Add(baseTraitVerticalDroit);
                // Moves the running Y up to this level's top so the next level stacks above it.
                YhauteurRow -= (niv.hauteur * ratioEchelle);
            }

            Line baseTraitVerticalFondGauche = new Line();
            baseTraitVerticalFondGauche.X1 = Xinit2 + 10;
            // This tick sits below the base by one tenth of the first level's height, in scaled
            // units. First() throws if the cell has no levels.
            baseTraitVerticalFondGauche.Y1 = YRowFond + (maille1.niveaux.First().hauteur / 10 * ratioEchelle);
            baseTraitVerticalFondGauche.X2 = Xinit2 - 10;
            baseTraitVerticalFondGauche.Y2 = YRowFond + (maille1.niveaux.First().hauteur / 10 * ratioEchelle);
            baseTraitVerticalFondGauche.Stroke = Brushes.Black;
            baseTraitVerticalFondGauche.StrokeThickness = 2;
            listeCotation.Add(baseTraitVerticalFondGauche);

            // Shows hauteurPlancherBas plus 0.02, times 100, rounded. Example: 0.48 →
            // Math.Round(50) → "50". The label is placed at the base, to the left of the chain.
            TextBlock mesureHauteurTotaleFondGauche = new TextBlock()
            {
                Text = (Math.Round((structureMulti.configurationPoteau.hauteurPlancherBas + 0.02f) * 100f)).ToString(),
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Center,
                VerticalAlignment = VerticalAlignment.Center,
                TextAlignment = TextAlignment.Center,
            };
            mesureHauteurTotaleFondGauche.Margin = new Thickness(Xinit2 - 10, YRowFond, 0, 0);
            listeCotation.Add(mesureHauteurTotaleFondGauche);

            // The floor width shown below is the middle row's largeur. For a pedestrian passage it
            // is replaced by a fixed 1.5, not by the widened module used for Xfin.
            float largeurPlancher = structureMulti.structure.rows[1].largeur;
            if (structureMulti.structure.isPassagePieton)
            {
                float largeurPlancherPassage = 1.5f;
                largeurPlancher = largeurPlancherPassage;
            }
            // Start tick of the floor-width dimension, on the lowered YhauteurTout baseline.
            Line baseTraitVerticalDessusGauche = new Line();
            baseTraitVerticalDessusGauche.X1 = XfinRowDroite;
            baseTraitVerticalDessusGauche.Y1 = YhauteurTout + 10;
            baseTraitVerticalDessusGauche.X2 = XfinRowDroite;
            baseTraitVerticalDessusGauche.Y2 = YhauteurTout - 10;
            baseTraitVerticalDessusGauche.Stroke = Brushes.Black;
            baseTraitVerticalDessusGauche.StrokeThickness = 2;
            listeCotation.Add(baseTraitVerticalDessusGauche);

            Line lineLargeurPlancherMilieuGauche = new Line();
            lineLargeurPlancherMilieuGauche.X1 = XfinRowDroite;
            lineLargeurPlancherMilieuGauche.Y1 = YhauteurTout;
            // Stops 20 px before the midpoint. Unlike the tracer helpers, this gap is fixed and
            // does not depend on the label length.
            lineLargeurPlancherMilieuGauche.X2 = XfinRowDroite + (largeurPlancher * ratioEchelle / 2) - 20;
            lineLargeurPlancherMilieuGauche.Y2 = YhauteurTout;
            lineLargeurPlancherMilieuGauche.Stroke = Brushes.Black;
            lineLargeurPlancherMilieuGauche.StrokeThickness = 2;
            listeCotation.Add(lineLargeurPlancherMilieuGauche);

            TextBlock mesureLargeurPlancherDessusGauche = new TextBlock()
            {
                Text = (largeurPlancher * 100).ToString(),
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Center,
                VerticalAlignment = VerticalAlignment.Center,
                TextAlignment = TextAlignment.Center,
            };
            mesureLargeurPlancherDessusGauche.Margin = new Thickness(XfinRowDroite + (largeurPlancher * ratioEchelle / 2) - 10, YhauteurTout - 10, 0, 0);
            listeCotation.Add(mesureLargeurPlancherDessusGauche);

            Line lineLargeurPlancherMilieuDroite = new Line();
            // Resumes 20 px after the midpoint and ends at the full scaled floor width.
            lineLargeurPlancherMilieuDroite.X1 = XfinRowDroite + (largeurPlancher * ratioEchelle / 2) + 20;
            lineLargeurPlancherMilieuDroite.Y1 = YhauteurTout;
            lineLargeurPlancherMilieuDroite.X2 = XfinRowDroite + (largeurPlancher * ratioEchelle);
            lineLargeurPlancherMilieuDroite.Y2 = YhauteurTout;
            lineLargeurPlancherMilieuDroite.Stroke = Brushes.Black;
            lineLargeurPlancherMilieuDroite.StrokeThickness = 2;
            listeCotation.Add(lineLargeurPlancherMilieuDroite);

            Line baseTraitVerticalDessusDroit = new Line();
            baseTraitVerticalDessusDroit.X1 = XfinRowDroite + (largeurPlancher * ratioEchelle);
            baseTraitVerticalDessusDroit.Y1 = YhauteurTout + 10;
            baseTraitVerticalDessusDroit.X2 = XfinRowDroite + (largeurPlancher * ratioEchelle);
            baseTraitVerticalDessusDroit.Y2 = YhauteurTout - 10;
            baseTraitVerticalDessusDroit.Stroke = Brushes.Black;
            baseTraitVerticalDessusDroit.StrokeThickness = 2;
            listeCotation.Add(baseTraitVerticalDessusDroit);


            // The overall-height chain is drawn 20 px to the right of the level chain so the two
            // do not overlap.
            float decalageLignePoints = 20;

            // Ligne de cotation pour la 2ème ligne de point

            float hauteurSecondPointFondGauche = YRowFond + (maille1.niveaux.First().hauteur / 10 * ratioEchelle);
            // Half of the span from the point under the base up to Yinit, which puts the label at
            // the chain's midpoint. Example: Yinit = 100 and a low point at 520 give 210. The
            // lower line runs 520→325, the label top is at 300, and the upper line runs 295→100.
            float mesurePointEnRemontantFondGauche = (hauteurSecondPointFondGauche - Yinit) / 2;

            Line baseTraitVerticalFondDessusGauche = new Line();
            baseTraitVerticalFondDessusGauche.X1 = Xfin + decalageLignePoints;
            baseTraitVerticalFondDessusGauche.Y1 = hauteurSecondPointFondGauche;
            baseTraitVerticalFondDessusGauche.X2 = Xfin + decalageLignePoints;
            // Ends 15 px below the midpoint. The upper line starts 15 px above it, so the gap is
            // 30 px.
            baseTraitVerticalFondDessusGauche.Y2 = hauteurSecondPointFondGauche - mesurePointEnRemontantFondGauche + 15;
            baseTraitVerticalFondDessusGauche.Stroke = Brushes.Black;
            baseTraitVerticalFondDessusGauche.StrokeThickness = 2;
            listeCotation.Add(baseTraitVerticalFondDessusGauche);

            Line lineMilieuPointFondDessusGauche = new Line();
            lineMilieuPointFondDessusGauche.X1 = Xfin + 10 + decalageLignePoints;
            lineMilieuPointFondDessusGauche.Y1 = hauteurSecondPointFondGauche;
            lineMilieuPointFondDessusGauche.X2 = Xfin - 10 + decalageLignePoints;
            lineMilieuPointFondDessusGauche.Y2 = hauteurSecondPointFondGauche;
            lineMilieuPointFondDessusGauche.Stroke = Brushes.Black;
            lineMilieuPointFondDessusGauche.StrokeThickness = 2;
            listeCotation.Add(lineMilieuPointFondDessusGauche);

            TextBlock mesureLargeurPlancherFondGauche = new TextBlock()
            {
                Text = structureMulti.hauteurTout.ToString(),
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Center,
                VerticalAlignment = VerticalAlignment.Center,
                TextAlignment = TextAlignment.Center,
            };
            // The label shows structureMulti.hauteurTout as stored, without the ×100 scaling
            // applied to the other labels. It is placed 10 px above the midpoint.
            mesureLargeurPlancherFondGauche.Margin = new Thickness(Xfin + decalageLignePoints, hauteurSecondPointFondGauche - mesurePointEnRemontantFondGauche - 10, 0, 0);
            listeCotation.Add(mesureLargeurPlancherFondGauche);

            Line baseFondVerticalFondGauche = new Line();
            baseFondVerticalFondGauche.X1 = Xfin + 10 + decalageLignePoints;
            baseFondVerticalFondGauche.Y1 = Yinit;
            baseFondVerticalFondGauche.X2 = Xfin - 10 + decalageLignePoints;
            baseFondVerticalFondGauche.Y2 = Yinit;
            baseFondVerticalFondGauche.Stroke = Brushes.Black;
            baseFondVerticalFondGauche.StrokeThickness = 2;
            listeCotation.Add(baseFondVerticalFondGauche);

            Line baseTraitVerticalFondGauche2 = new Line();
            baseTraitVerticalFondGauche2.X1 = Xfin + decalageLignePoints;
            // Upper half of the overall-height chain, ending at Yinit, where the tick above closes
            // it.
            baseTraitVerticalFondGauche2.Y1 = hauteurSecondPointFondGauche - mesurePointEnRemontantFondGauche - 15;
            baseTraitVerticalFondGauche2.X2 = Xfin + decalageLignePoints;
            baseTraitVerticalFondGauche2.Y2 = Yinit;
            baseTraitVerticalFondGauche2.Stroke = Brushes.Black;
            baseTraitVerticalFondGauche2.StrokeThickness = 2;
            listeCotation.Add(baseTraitVerticalFondGauche2);


            return listeCotation;
        }

        /// <summary>
        /// Builds the top-view dimensions for the level at indexSurfacePlusGrande. They are: an
        /// overall length line, a per-part line (left end, each cell of the middle row, right end),
        /// and a vertical chain on the right for the widths of the rows that are floors. A total
        /// chain is added when the side rows add width. indexSurfacePlusGrande must be a valid
        /// index into every niveaux list read here.
        /// </summary>
        public List<System.Windows.FrameworkElement> createListeCotationDessus(float Xinit, float Yinit, float ratioEchelle, float largeurCanva, float hauteurCanva, float hauteurCotation , int indexSurfacePlusGrande)
        {
            List<FrameworkElement> listeCotation = new List<FrameworkElement>();

            float posX = Xinit;
            StructureRow row = structureMulti.structure.rows[1];
            float posY = Yinit;
            // The end levels can be null. A null end, or an end that is not a floor (isPlancher),
            // adds no length and draws nothing.
            INiveau extremiteGauche = structureMulti.structure.extremiteGauche.niveaux[indexSurfacePlusGrande];
            INiveau extremiteDroite = structureMulti.structure.extremiteDroite.niveaux[indexSurfacePlusGrande];

            float longueurRowDessus = structureMulti.structure.getLongueurStructure();
            float decalageGauche = 0;

            // A left floor end extends the overall line to the left. decalageGauche shifts its
            // start by the scaled end length, with longueurNiv divided by 100 into model units.
            if (extremiteGauche != null && extremiteGauche.isPlancher)
            {
                decalageGauche = (extremiteGauche.longueurNiv / 100) * ratioEchelle;
                longueurRowDessus += (extremiteGauche.longueurNiv / 100);
            }
            if (extremiteDroite != null && extremiteDroite.isPlancher)
            {
                longueurRowDessus += (extremiteDroite.longueurNiv / 100);
            }
            // The overall length line sits at Yinit and covers the structure length plus any floor
            // ends.
            tracerCotation(longueurRowDessus, Xinit - decalageGauche, posY, ratioEchelle,  listeCotation);

            // The per-part line is drawn 20 px below the overall line.
            posY += 20;

            // The left end segment is placed so that it ends exactly at Xinit, where the first
            // cell starts.
            if (extremiteGauche != null && extremiteGauche.isPlancher)
            {
                tracerCotationDessus(extremiteGauche.longueurNiv/100, Xinit - (extremiteGauche.longueurNiv / 100) * ratioEchelle, posY, ratioEchelle, listeCotation);
            }

            // Cells are laid side by side. posX advances by each scaled cell length, so after the
            // loop it marks the right edge of the last cell, where the right end segment begins.
            foreach (MailleVolume maille in row.mailles)
            {
                tracerCotationDessus(maille.longueur, posX, posY, ratioEchelle, listeCotation);
                posX += maille.longueur * ratioEchelle;

            }

            if (extremiteDroite != null && extremiteDroite.isPlancher)
            {
                tracerCotationDessus(extremiteDroite.longueurNiv / 100, posX, posY, ratioEchelle, listeCotation);
            }
            // The right-hand chain starts 20 px to the right of the scaled structure length and 20
            // px below the per-part line.
            posX = Xinit + structureMulti.LongueurStructure * ratioEchelle + 20;
            posY += 20;

            //Cote a droite
            float posYInit = posY;
            float longueurDessus = 0;

            // AsEnumerable makes Reverse bind to LINQ's Reverse, which yields a reversed sequence
            // without reordering the stored rows. The last row is drawn at the top of the chain.
            foreach (StructureRow rowCote in structureMulti.structure.rows.AsEnumerable().Reverse())
            {
                // The first cell's level at the chosen index decides whether a row counts. Null
                // and non-floor levels are skipped and add nothing to the chain.
                INiveau niv = rowCote.mailles[0].niveaux[indexSurfacePlusGrande];
                if (niv != null && niv.isPlancher)
                {
                    Line lineDebut = new Line();
                    lineDebut.X1 = posX + 10;
                    lineDebut.Y1 = posY;
                    lineDebut.X2 = posX - 10;
                    lineDebut.Y2 = posY;
                    lineDebut.Stroke = Brushes.Black;
                    lineDebut.StrokeThickness = 2;
                    listeCotation.Add(lineDebut);

                    Line line1 = new Line();
                    line1.X1 = posX;
                    line1.Y1 = posY;
                    line1.X2 = posX;
                    // largeurNiv is held in the label unit, so it is divided by 100 before
                    // scaling. The line stops 10 px above the segment's midpoint to leave room for
                    // the label.
                    line1.Y2 = posY + (niv.largeurNiv / 100) * ratioEchelle / 2 - 10;
                    line1.Stroke = Brushes.Black;
                    line1.StrokeThickness = 2;
                    listeCotation.Add(line1);

                    TextBlock mesureLongueur = new TextBlock()
                    {
                        Text = niv.largeurNiv.ToString(),
                        FontSize = 15,
                        HorizontalAlignment = HorizontalAlignment.Center,
                        VerticalAlignment = VerticalAlignment.Center,
                        TextAlignment = TextAlignment.Center,
                    };

                    mesureLongueur.Margin = new Thickness(posX - 10, posY + (niv.largeurNiv / 100) * ratioEchelle / 2 - 10, 0, 0);
                    listeCotation.Add(mesureLongueur);

                    Line line2 = new Line();
                    line2.X1 = posX;
                    line2.Y1 = posY + (niv.largeurNiv / 100) * ratioEchelle / 2 + 10;
                    line2.X2 = posX;
                    line2.Y2 = posY + (niv.largeurNiv / 100) * ratioEchelle;
                    line2.Stroke = Brushes.Black;
                    line2.StrokeThickness = 2;
                    listeCotation.Add(line2);

                    Line line3 = new Line();
                    line3.X1 = posX + 10;
                    line3.Y1 = posY + (niv.largeurNiv / 100) * ratioEchelle;
                    line3.X2 = posX - 10;
                    line3.Y2 = posY + (niv.largeurNiv / 100) * ratioEchelle;
                    line3.Stroke = Brushes.Black;
                    line3.StrokeThickness = 2;
                    listeCotation.Add(line3);


                    // The next row's segment starts where this one ends, so the segments touch.
                    posY += (niv.largeurNiv / 100) * ratioEchelle;
                    // The total is summed in the label unit, the same unit as largeurNiv, for the
                    // comparison and label below.
                    longueurDessus += niv.largeurNiv;
                }
            }
            // The middle row's first-cell level is the reference width for deciding whether a
            // total is worth drawing.
            INiveau extremiteDroiteCote = row.mailles[0].niveaux[indexSurfacePlusGrande];
            posX += 20;

            // The total chain is drawn 20 px further right only when the summed widths exceed the
            // middle level's width. Example: floor widths 80, 300 and 120 give 500 > 300, so a
            // total labelled "500" is drawn. A middle row that is the only floor gives 300, which
            // is not greater than 300, so nothing is drawn.
            if (extremiteDroiteCote != null && longueurDessus > extremiteDroiteCote.largeurNiv)
            {

                Line lineDebut = new Line();
                lineDebut.X1 = posX + 10;
                lineDebut.Y1 = posYInit;
                lineDebut.X2 = posX - 10;
                lineDebut.Y2 = posYInit;
                lineDebut.Stroke = Brushes.Black;
                lineDebut.StrokeThickness = 2;
                listeCotation.Add(lineDebut);

                Line line1 = new Line();
                line1.X1 = posX;
                line1.Y1 = posYInit;
                line1.X2 = posX;
                line1.Y2 = posYInit + longueurDessus / 100 * ratioEchelle / 2 - 10;
                line1.Stroke = Brushes.Black;
                line1.StrokeThickness = 2;
                listeCotation.Add(line1);

                TextBlock mesureLongueurTotale = new TextBlock()
                {
                    Text = longueurDessus.ToString(),
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Center,
                    VerticalAlignment = VerticalAlignment.Center,
                    TextAlignment = TextAlignment.Center,
                };

                mesureLongueurTotale.Margin = new Thickness(posX - 10, posYInit + longueurDessus / 100 * ratioEchelle / 2 - 10, 0, 0);
                listeCotation.Add(mesureLongueurTotale);

                Line line2 = new Line();
                line2.X1 = posX;
                line2.Y1 = posYInit + longueurDessus / 100 * ratioEchelle / 2 + 10;
                line2.X2 = posX;
                line2.Y2 = posYInit + longueurDessus / 100 * ratioEchelle;
                line2.Stroke = Brushes.Black;
                line2.StrokeThickness = 2;
                listeCotation.Add(line2);

                Line line3 = new Line();
                line3.X1 = posX + 10;
                line3.Y1 = posYInit + longueurDessus / 100 * ratioEchelle;
                line3.X2 = posX - 10;
                line3.Y2 = posYInit + longueurDessus / 100 * ratioEchelle;
                line3.Stroke = Brushes.Black;
                line3.StrokeThickness = 2;
                listeCotation.Add(line3);
            }

            return listeCotation;
        }
        /// <summary>
        /// Appends a horizontal dimension with the same five-element layout and label-length gap as
        /// tracerCotation. It is used for the per-part segments of the top view.
        /// </summary>
        private void tracerCotationDessus(float longueur, float X, float Y, float ratioEchelle, List<FrameworkElement> res)
        {
            // Label is the length times 100. Callers pass longueurNiv / 100 for the end levels, so
            // those labels show the original longueurNiv value again.
            string cote = (longueur * 100).ToString();
            float decalage = 10 + cote.LongCount() * 5;
            Line lineDebut = new Line();
            lineDebut.X1 = X;
            lineDebut.Y1 = Y + 10;
            lineDebut.X2 = X;
            lineDebut.Y2 = Y - 10;
            lineDebut.Stroke = Brushes.Black;
            lineDebut.StrokeThickness = 2;
            res.Add(lineDebut);

            Line lineGauche = new Line();
            lineGauche.X1 = X;
            lineGauche.Y1 = Y;
            lineGauche.X2 = X + (longueur * ratioEchelle / 2) - decalage;
            lineGauche.Y2 = Y;
            lineGauche.Stroke = Brushes.Black;
            lineGauche.StrokeThickness = 2;
            res.Add(lineGauche);

            TextBlock mesureLongueurBasse = new TextBlock()
            {
                Text = cote,
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Center,
                VerticalAlignment = VerticalAlignment.Center,
                TextAlignment = TextAlignment.Center,
            };
            mesureLongueurBasse.Margin = new Thickness(X + (longueur * ratioEchelle / 2) - 10, Y - 10, 0, 0);
            res.Add(mesureLongueurBasse);

            Line lineDroite = new Line();
            lineDroite.X1 = X + (longueur * ratioEchelle / 2) + decalage;
            lineDroite.Y1 = Y;
            lineDroite.X2 = X + (longueur * ratioEchelle);
            lineDroite.Y2 = Y;
            lineDroite.Stroke = Brushes.Black;
            lineDroite.StrokeThickness = 2;
            res.Add(lineDroite);

            Line lineFin = new Line();
            lineFin.X1 = X + (longueur * ratioEchelle);
            lineFin.Y1 = Y + 10;
            lineFin.X2 = X + (longueur * ratioEchelle);
            lineFin.Y2 = Y - 10;
            lineFin.Stroke = Brushes.Black;
            lineFin.StrokeThickness = 2;
            res.Add(lineFin);
        }

        /// <summary>
        /// Builds the shapes of a single wall (Mur2D) for the classic wall view. Its horizontal
        /// position is derived from the right row's widths, and its vertical extent runs from the
        /// facade start height to the floor height. Only the wall's shapes are returned.
        /// </summary>
        public List<System.Windows.Shapes.Shape> createListeShapeMurClassique(float Xinit, float Yinit, float ratioEchelle)
        {

            List<Shape> listeShape = new List<Shape>();
            float largeurRowGauche = structureMulti.largeurRow(0);

            // Called before the right row's empty width is read, and its return value is not used.
            structureMulti.containConsole();

            float largeurRowDroite = structureMulti.largeurRowVide(2);

            float decalagelargeurTropPlein = 0f;

            // The floor height used for the wall's lower end is HauteurPlancher plus 2.
            float hauteurPlancher = structureMulti.HauteurPlancher + (float)2;

            float largeurRowGaucheWith0 = structureMulti.structure.rows[2].getLargeurMaxRowSiVide();

            // X of the wall's reference edge: Xinit plus the scaled getLargeurMaxRowSiVide of
            // rows[2] (divided by 100), minus the scaled empty width of row 2, minus
            // decalagelargeurTropPlein, which is 0 here.
            float posXMurHaut = Xinit + (structureMulti.structure.rows[2].getLargeurMaxRowSiVide() / 100 * ratioEchelle) - (largeurRowDroite * ratioEchelle) - decalagelargeurTropPlein;

            float hauteurPointGauche = structureMulti.configurationPoteau.hauteurPlancherBas;

            // The wall receives two X values, 0.15 and 0.3 model units left of the reference edge
            // in scaled terms. Its two Y values are HauteurDepartFacade and the adjusted floor
            // height, each scaled and measured upward from Yinit.
            Views.Alsazo.Mur2D murHaut = new Views.Alsazo.Mur2D(posXMurHaut - 0.15f * ratioEchelle, posXMurHaut - 0.3f * ratioEchelle, Yinit - structureMulti.configurationPoteau.HauteurDepartFacade * ratioEchelle, Yinit - hauteurPlancher * ratioEchelle);
            listeShape.AddRange(murHaut.retourListeShape());

            return listeShape;
        }

    }
}

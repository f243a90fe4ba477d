/*
 * Builds the WPF elements of the 2D plan views from the structure held in structureMulti. The
 * elements are side-view level dimensions for each row, a top view of one chosen level for each
 * bay of rows[1], numbered posts, tarp lines, edit controls for each bay and each end, and
 * dimension lines. Every builder walks rows or bays from Xinit and moves X right by each element's
 * length times ratioEchelle, so drawings and controls line up under one another when given the
 * same Xinit and scale. Shapes and buttons are returned to the caller, while each ComboBox is
 * added straight to fenetre.plan. Each edit control holds its MailleVolume in DataContext, and the
 * clickAdd, clickDelete and changerLongueurMaille handlers are shared by every bay and both ends.
 */
using System;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows.Shapes;
using System.Windows.Media;
using System.Linq;
using Noemi.Views.Alsazo;
using Noemi.Metier;
using Noemi.Metier.Volume;
using System.Windows;

namespace Noemi.Controleur
{
    public partial class AlsazoControleur
    {
        /// <summary>
        /// Créer les traits de la cotation de côté des mailles - L'objet apparaît chaque lot du côté de chaque maille
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="ratioEchelle"></param>
        /// <returns></returns>
        public List<Shape> createListeShapeCote(float Xinit, float Yinit, float ratioEchelle)
        {
            // Only the shapes are returned; each Niveau2DCote is also handed to its level through
            // ParamNiveau2DCote, and for non-console levels to a multidirectional level, so those
            // objects keep references to what is drawn here.
            List<Shape> res = new List<Shape>();

            // Rows are drawn side by side: Xcurrent moves right by one row width per pass,
            // starting with the last element of rows.
            float Xcurrent = Xinit;

            // currentRow counts passes, not row indices: 0 is the last row in rows and 1 the
            // next-to-last.
            int currentRow = 0;

            foreach (StructureRow currentLot in structureMulti.structure.rows.Reverse())
            {
                // Starting width of the row, from its empty-row width divided by 100. The general
                // branch widens it to the widest level it meets. Example: 180 gives 1.8.
                float largeurMaxMaille = (currentLot.getLargeurMaxRowSiVide() / 100f);
                
                // On the second pass, levels and the multidirectional list come from rows[1]
                // rather than currentLot. Every level, consoles included, is drawn at full mesh
                // width, and the row width is not widened.
                if (currentRow == 1)
                {
                    MailleVolume currentMaillePlusPleine = structureMulti.structure.rows[1].mailles.First();

                    MailleVolume currentMailleMoinsPleine = structureMulti.structure.rows[1].mailles.Last();

                    float Ycurrent = Yinit;

                    structureMulti.initBlocsMaille(currentMaillePlusPleine);

                    // Levels are walked from the last in niveaux to the first, and Ycurrent grows
                    // downward by each scaled height. The last level therefore sits at Yinit and
                    // the first one lowest.
                    foreach (INiveau niv in currentMaillePlusPleine.niveaux.Reverse())
                    {
                        float hauteurNiveauRatio = niv.hauteur * ratioEchelle;

                        float largeurMailleRatio = niv.myMaille.myFile.largeur * ratioEchelle;

                        List<IMultidirectionnel> listeNivMulti = new List<IMultidirectionnel>();

                        // The same index is then read from every mesh of the row, so each mesh
                        // must have at least that many levels or the indexing throws.
                        int indexNiveau = niv.myMaille.niveaux.IndexOf(niv);

                        // Keeps, in row order, the levels at this index that are
                        // IMultidirectionnel across all meshes of the row.
                        foreach (MailleVolume currentMail in structureMulti.structure.rows[1].mailles)
                        {
                            if (currentMail.niveaux[indexNiveau] is IMultidirectionnel)
                            {
                                listeNivMulti.Add((IMultidirectionnel)currentMail.niveaux[indexNiveau]);
                            }
                        }
                        // The Y argument adds the level's own scaled height to Ycurrent. The count
                        // argument is the height in 0.5 steps, truncated: hauteur 1.3 gives 2. The
                        // last flag is true only for the first level in niveaux.
                        Niveau2DCote niv2DCote = new Niveau2DCote(Xcurrent, Ycurrent + hauteurNiveauRatio, hauteurNiveauRatio, largeurMailleRatio, (int)(niv.hauteur / 0.5f), listeNivMulti, this, ratioEchelle, indexNiveau == 0);

                        niv.ParamNiveau2DCote(niv2DCote);

                        // The dimension is attached to the last collected multidirectional level.
                        // Last() throws if no mesh has one at this index.
                        listeNivMulti.Last().AjouterDonneParamNiv2DCote(niv2DCote);

                        res.AddRange(niv2DCote.retourListeShape());
                        Ycurrent += niv.hauteur * ratioEchelle;
                    }
                }

                else
                {
                    // Only the first mesh of the row drives the drawing; its levels give the
                    // heights and the order.
                    MailleVolume currentMaillePlusPleine = currentLot.mailles.First();


                    MailleVolume currentMailleMoinsPleine = currentLot.mailles.Last();

                    float Ycurrent = Yinit;

                    structureMulti.initBlocsMaille(currentMaillePlusPleine);

                    foreach (INiveau niv in currentMaillePlusPleine.niveaux.Reverse())
                    {
                        float hauteurNiveauRatio = niv.hauteur * ratioEchelle;

                        float largeurMailleRatio = niv.myMaille.myFile.largeur * ratioEchelle;

                        // Widens the row to the widest level seen, divided by 100 to match
                        // largeurMaxMaille. Example: an empty width of 200 and a level of 300
                        // leave 3.
                        if ((niv.largeurNiv / 100) > largeurMaxMaille)
                        {
                            largeurMaxMaille = (niv.largeurNiv / 100);
                        }


                        List<IMultidirectionnel> listeNivMulti = new List<IMultidirectionnel>();

                        int indexNiveau = niv.myMaille.niveaux.IndexOf(niv);

                        foreach (MailleVolume currentMail in currentLot.mailles)
                        {
                            if (currentMail.niveaux[indexNiveau] is IMultidirectionnel)
                            {
                                listeNivMulti.Add((IMultidirectionnel)currentMail.niveaux[indexNiveau]);
                            }
                        }
                        // Non-console levels get a dimension as wide as the mesh, as in the
                        // second-pass branch.
                        if (!(niv is NiveauConsole))
                        {
                            Niveau2DCote niv2DCote = new Niveau2DCote(Xcurrent, Ycurrent + hauteurNiveauRatio, hauteurNiveauRatio, largeurMailleRatio, (int)(niv.hauteur / 0.5f), listeNivMulti, this, ratioEchelle, indexNiveau == 0);

                            niv.ParamNiveau2DCote(niv2DCote);

                            listeNivMulti.Last().AjouterDonneParamNiv2DCote(niv2DCote);

                            res.AddRange(niv2DCote.retourListeShape());
                        }

                        //cas de la console
                        else if (currentMaillePlusPleine.getUpperNiveau(niv) == null || currentMaillePlusPleine.niveaux.Last() == niv)
                        {
                            // Reached only when getUpperNiveau returns null for the console or it
                            // is the last level of the mesh. Other console levels draw nothing but
                            // still advance Ycurrent.
                            NiveauConsole niveauCons = ((NiveauConsole)niv);

                            // The console takes its own level width, divided by 100 and then
                            // scaled, instead of the mesh width.
                            float largeurConsoleRatio = (niveauCons).largeurNiv / 100f * ratioEchelle;

                            float posCurrentX = Xcurrent;

                            //rajouter une console a droite a la fin du lot
                            if (currentRow == 0)
                            {
                                // On the first pass (the last row) the console is pushed to the
                                // right edge of the mesh: X + mesh width − console width. Example:
                                // Xcurrent 100, mesh 80 and console 30 give 150.
                                posCurrentX = Xcurrent + largeurMailleRatio;
                                posCurrentX = posCurrentX - largeurConsoleRatio;
                            }


                            Niveau2DCote niv2DCote = new Niveau2DCote(posCurrentX, Ycurrent + hauteurNiveauRatio, hauteurNiveauRatio, largeurConsoleRatio, (int)(niv.hauteur / 0.5f), listeNivMulti, this, ratioEchelle, indexNiveau == 0);

                            // Unlike other levels, the console's dimension is handed only to the
                            // console and not to a multidirectional level.
                            niveauCons.ParamNiveau2DCote(niv2DCote);



                            res.AddRange(niv2DCote.retourListeShape());

                        }

                        // Runs for every level, drawn or not, so the heights keep stacking.
                        Ycurrent += niv.hauteur * ratioEchelle;
                    }
                }

                currentRow++;

                // The next row starts after this row's widest level. Example: a width of 2.5 at
                // ratioEchelle 40 moves X by 100.
                Xcurrent += largeurMaxMaille * ratioEchelle;
            }
            return res;
        }

        /// <summary>
        /// Créer les traits de la cotation du dessus des mailles - L'objet apparaît chaque lot du dessus de chaque maille
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="ratioEchelle"></param>
        /// <param name="indexnivPlusGrandeSurface"></param>
        /// <returns></returns>
        public List<Shape> createListeShapeDessus(float Xinit, float Yinit, float ratioEchelle, int indexnivPlusGrandeSurface)
        {
            // Draws a top view of the level at indexnivPlusGrandeSurface for each bay of rows[1].
            // The neighbouring levels are stacked above and below it, and the end floors are drawn
            // beside the first and last bays.
            List<Shape> res = new List<Shape>();

            float Xcurrent = Xinit;

            float Ycurrent = Yinit;

            int count = 0;

            foreach (MailleVolume currentColumn in structureMulti.structure.rows[1].mailles)
            {

                // Each bay restarts at Yinit, so the stacks of all bays line up at the top.
                Ycurrent = Yinit;




                INiveau plancher = currentColumn.niveaux[indexnivPlusGrandeSurface];

                // The level before the floor is drawn above it and the level after it below.
                INiveau niveau2 = currentColumn.getAfterNiveau(plancher);

                INiveau niveau3 = currentColumn.getBeforeNiveau(plancher);

                // Widths and lengths are divided by 100 before scaling. In every Niveau2DDessus
                // here, the third argument is the vertical extent (from largeurNiv, which Ycurrent
                // advances by) and the fourth is the horizontal one (from longueurNiv, which
                // Xcurrent advances by).
                float largeurPlancherRatio = plancher.largeurNiv / 100f * ratioEchelle;

                float longueurMailleRatio = plancher.longueurNiv / 100f * ratioEchelle;

                // rows[2] is read for every bay, so rows must hold at least three rows.
                float longueurRatio = structureMulti.structure.rows[2].largeur * ratioEchelle;

                // A missing or NiveauVide neighbour draws nothing and takes no room.
                if (niveau3 != null && !(niveau3 is NiveauVide))
                {
                    longueurRatio = niveau3.largeurNiv / 100f * ratioEchelle;

                    float largeurRatio = niveau3.longueurNiv / 100f * ratioEchelle;
                    Niveau2DDessus niveau2DDessus3 = null;
                    // The neighbour's rectangle is built with the floor's height count and bound
                    // to the floor. The floor therefore receives up to three Niveau2DDessus per
                    // bay through ParamNiveau2DDessus.
                    niveau2DDessus3 = new Niveau2DDessus(Xcurrent, Ycurrent, longueurRatio, largeurRatio, (int)(plancher.hauteur / 0.5f), plancher, this, ratioEchelle);


                    plancher.ParamNiveau2DDessus(niveau2DDessus3);


                    res.AddRange(niveau2DDessus3.retourListeShape());

                    Ycurrent += longueurRatio;
                }
                // Only beside the first bay: the left end's level at the same index is drawn if it
                // is a floor. It ends at Xcurrent, so it sits to the left. Example: Xcurrent 50
                // and a scaled length of 30 start it at 20.
                if (count == 0)
                {
                    // extremiteGauche.niveaux must have an entry at indexnivPlusGrandeSurface; the
                    // null test covers only a null entry.
                    INiveau niveauExtremiteGauche = structureMulti.structure.extremiteGauche.niveaux[indexnivPlusGrandeSurface];
                    if (niveauExtremiteGauche != null && niveauExtremiteGauche.isPlancher)
                    {
                        float largeurPlanchRatio = niveauExtremiteGauche.largeurNiv / 100f * ratioEchelle;

                        float longueurPlanRatio = niveauExtremiteGauche.longueurNiv / 100f * ratioEchelle;
                        Niveau2DDessus nivDessus2DExt = new Niveau2DDessus((Xcurrent - longueurPlanRatio), Ycurrent, largeurPlanchRatio, longueurPlanRatio, (int)(niveauExtremiteGauche.hauteur / 0.5f), niveauExtremiteGauche, this, ratioEchelle);

                        niveauExtremiteGauche.ParamNiveau2DDessus(nivDessus2DExt);

                        res.AddRange(nivDessus2DExt.retourListeShape());
                    }
                }

                Niveau2DDessus niveau2DDessus = new Niveau2DDessus(Xcurrent, Ycurrent, largeurPlancherRatio, longueurMailleRatio, (int)(plancher.hauteur / 0.5f), plancher, this, ratioEchelle);

                plancher.ParamNiveau2DDessus(niveau2DDessus);

                res.AddRange(niveau2DDessus.retourListeShape());

                // Only after the last bay: the right end's floor starts where this bay's floor
                // ends, at Xcurrent + longueurMailleRatio.
                if (count == structureMulti.structure.rows[1].mailles.Count - 1)
                {
                    INiveau niveauExtremiteDroite = structureMulti.structure.extremiteDroite.niveaux[indexnivPlusGrandeSurface];
                    if (niveauExtremiteDroite != null && niveauExtremiteDroite.isPlancher)
                    {
                        float largeurPlanchRatio = niveauExtremiteDroite.largeurNiv / 100f * ratioEchelle;

                        float longueurPlanRatio = niveauExtremiteDroite.longueurNiv / 100f * ratioEchelle;
                        Niveau2DDessus nivDessus2DExt = new Niveau2DDessus(Xcurrent + longueurMailleRatio, Ycurrent, largeurPlanchRatio, longueurPlanRatio, (int)(niveauExtremiteDroite.hauteur / 0.5f), niveauExtremiteDroite, this, ratioEchelle);

                        niveauExtremiteDroite.ParamNiveau2DDessus(nivDessus2DExt);

                        res.AddRange(nivDessus2DExt.retourListeShape());
                    }
                }

                // The floor's vertical extent pushes the following level below it.
                Ycurrent += largeurPlancherRatio;

                if (niveau2 != null && !(niveau2 is NiveauVide))
                {
                    longueurRatio = niveau2.largeurNiv / 100f * ratioEchelle;

                    float largeurRatio = niveau2.longueurNiv / 100f * ratioEchelle;
                    Niveau2DDessus niveau2DDessus2 = null;
                    niveau2DDessus2 = new Niveau2DDessus(Xcurrent, Ycurrent, longueurRatio, largeurRatio, (int)(plancher.hauteur / 0.5f), plancher, this, ratioEchelle);


                    plancher.ParamNiveau2DDessus(niveau2DDessus2);


                    res.AddRange(niveau2DDessus2.retourListeShape());
                }

                // Bays are placed side by side using the floor's longueurNiv, not the bay's own
                // longueur.
                Xcurrent += longueurMailleRatio;

                count += 1;

            }

            return res;
        }


        /// <summary>
        /// Créer les traits de poteaux - Les poteaux sont représentés des extrémités à la dernière travée
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="ratioEchelle"></param>
        /// <param name="indexnivPlusGrandeSurface"></param>
        /// <returns></returns>
        public List<FrameworkElement> createListeShapePoteau(float Xinit, float Yinit, float ratioEchelle, int indexnivPlusGrandeSurface)
        {
            // One post is drawn per bay boundary, so n bays in rows[1] give n+1 posts numbered P1
            // to Pn+1. Example: three bays of 2 at ratioEchelle 50 from Xinit 0 put posts at 0,
            // 100, 200 and 300.
            List<FrameworkElement> res = new List<FrameworkElement>();


            float Xcurrent = Xinit;


            // Posts hang below the structure, offset by its scaled width.
            float Ycurrent = Yinit + structureMulti.LargeurStructure * ratioEchelle;



            int cpt = 1;
            foreach (MailleVolume currentColumn in structureMulti.structure.rows[1].mailles)
            {
                tracerCadrePoteau(cpt, Xcurrent, Ycurrent, ratioEchelle, res);
                Xcurrent += (currentColumn.longueur) * ratioEchelle;

                cpt += 1;
            }

            // Closing post at the right edge of the last bay, with the next number.
            tracerCadrePoteau(cpt, Xcurrent, Ycurrent, ratioEchelle, res);




            return res;
        }

        /// <summary>
        /// numeroPoteau is the post number. nbChifNbTrav is computed but the layout does
        /// not use it. The label offsets are fixed, so they centre one or two digits.
        /// </summary>
        private void tracerCadrePoteau(int numeroPoteau, float X, float Y, float ratioEchelle, List<FrameworkElement> res)
        {



            string chaineNbTrav = numeroPoteau.ToString();

            long nbChifNbTrav = chaineNbTrav.LongCount();

            //on trace le poteau

            Line line = new Line();
            // Stem 40 px straight down from (X, Y); the label box hangs from its end.
            line.X1 = X;
            line.Y1 = Y;
            line.X2 = X;
            line.Y2 = Y + 40;
            line.Stroke = Brushes.Black;
            line.StrokeThickness = 2;

            res.Add(line);

            Rectangle cadre = new System.Windows.Shapes.Rectangle
            {
                Width = 26,
                Height = 26,
                Stroke = System.Windows.Media.Brushes.Black,
                StrokeThickness = 2
            };


            // A 26 px square centred on X (X − 13) just under the stem. It is placed by Canvas
            // attached properties, which take effect only when the parent is a Canvas.
            Canvas.SetLeft(cadre, X - 13);
            Canvas.SetTop(cadre, Y + 40);
            res.Add(cadre);

            // Create the TextBlock
            var nbPoteaux = new TextBlock
            {
                Text = "P" + chaineNbTrav,
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Stretch,
                VerticalAlignment = VerticalAlignment.Stretch,
                TextAlignment = System.Windows.TextAlignment.Center
            };

            // The label is placed by its margin instead: 8 px left of X and 2 px below the top of
            // the square.
            nbPoteaux.Margin = new Thickness(X - 8,
                            Y + 42, 0, 0);
            res.Add(nbPoteaux);
        }

        /// <summary>
        /// Créer les bâches représentées sous la structure - les bâches sont représentées des extrémités à la dernière travée
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="ratioEchelle"></param>
        /// <param name="indexnivPlusGrandeSurface"></param>
        /// <returns></returns>
        public List<FrameworkElement> createListeShapeBache(float Xinit, float Yinit, float ratioEchelle, int indexnivPlusGrandeSurface)
        {
            // Draws one line per bay of rows[1], 20 px below the scaled structure width, then a
            // short leader and a label after the last bay.
            List<FrameworkElement> res = new List<FrameworkElement>();
            float Xcurrent = Xinit;
            float Ycurrent = Yinit + structureMulti.LargeurStructure * ratioEchelle;
            int cpt = 1;
            foreach (MailleVolume currentColumn in structureMulti.structure.rows[1].mailles)
            {
                float longueurMailleRatio = (currentColumn.longueur) * ratioEchelle;

                // Each segment spans exactly the bay's scaled length, so the segments join end to
                // end.
                tracerBache(Xcurrent, Ycurrent, ratioEchelle, res, structureMulti.structure.optionAmarrage.typeBache, longueurMailleRatio);

                Xcurrent += (currentColumn.longueur) * ratioEchelle;
                cpt += 1;
            }
            string nomBache = "BACHE";

            // String.Contains is case-sensitive, so only an idp containing lowercase filet
            // switches the label to FILET. The same test dashes the lines in tracerBache.
            if (structureMulti.structure.optionAmarrage.typeBache.idp.Contains("filet"))
            {
                nomBache = "FILET";
            }

            // 15 px leader from the end of the last segment toward the label.
            Line ligneDescr = new Line();
            ligneDescr.X1 = Xcurrent;
            ligneDescr.Y1 = Ycurrent + 20;
            ligneDescr.X2 = Xcurrent + 15;
            ligneDescr.Y2 = Ycurrent + 20;
            ligneDescr.Stroke = Brushes.Black;
            ligneDescr.StrokeThickness = 2;
            res.Add(ligneDescr);
            var descriptifBache = new TextBlock
            {
                Text = nomBache,
                FontSize = 20,
                HorizontalAlignment = HorizontalAlignment.Stretch,
                VerticalAlignment = VerticalAlignment.Stretch,
                TextAlignment = System.Windows.TextAlignment.Center
            };

            // The label is placed by margin right after the leader, with its top at Y + 3 so the
            // text lies around the line at Y + 20.
            descriptifBache.Margin = new Thickness(Xcurrent + 15,
                            Ycurrent + 3, 10, 10);


            res.Add(descriptifBache);
            return res;
        }

        private void tracerBache(float X, float Y, float ratioEchelle, List<FrameworkElement> res, TypeBache typeBache, float longueurMailleRatio)
        {
            Line line = new Line();
            line.X1 = X;
            line.Y1 = Y + 20;
            line.X2 = X + longueurMailleRatio;
            line.Y2 = Y + 20;
            line.Stroke = Brushes.Black;
            line.StrokeThickness = 2;
            // StrokeDashArray values are multiples of StrokeThickness, so at thickness 2 the
            // pattern {3, 4} gives 6 px dashes and 8 px gaps.
            if (typeBache.idp.Contains("filet"))
            {
                line.StrokeDashArray = new DoubleCollection() { 3, 4 };
            }
            res.Add(line);
        }


        /// <summary>
        /// Créer les boutons + et x qui permettent de modifier les travées et itérer les graphiques - L'objet apparaît sous la visualisation du cadre des travées
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="ratioEchelle"></param>
        /// <returns></returns>
        public List<Button> createListeButton(float Xinit, float Yinit, float ratioEchelle)
        {
            // For each bay, adds a + button at its left edge, a length ComboBox to its right and
            // an X button at its right edge. All are placed by margin at top 10.
            List<Button> res = new List<Button>();
            float Xcurrent = Xinit;


            foreach (MailleVolume currentColumn in structureMulti.structure.rows[1].mailles)
            {

                Button addbutton = new Button();

                // The bay is stored in DataContext; the same clickAdd handler serves every bay and
                // both ends.
                addbutton.DataContext = currentColumn;
                addbutton.Background = System.Windows.Media.Brushes.LightGreen;
                addbutton.Click += new RoutedEventHandler(clickAdd);

                var add = new TextBlock
                {
                    Text = "+",
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Stretch,
                    TextAlignment = System.Windows.TextAlignment.Center
                };
                addbutton.Content = add;
                addbutton.Width = 20;

                addbutton.Height = 20;
                addbutton.Margin = new Thickness(Xcurrent, 10, 0, 0);

                res.Add(addbutton);






                // Choices are lengths ×100 as strings. A bay whose longueur × 100 is not in the
                // list shows no selection.
                List<string> maille = new List<string> { "70", "100", "150", "200", "250", "300" };

                ComboBox longueurBox = new ComboBox();

                longueurBox.DataContext = currentColumn;
                longueurBox.ItemsSource = maille;
                longueurBox.HorizontalContentAlignment = HorizontalAlignment.Center;
                longueurBox.VerticalContentAlignment = VerticalAlignment.Center;


                // Set before SelectionChanged is hooked, so this first selection does not call
                // changerLongueurMaille.
                longueurBox.SelectedValue = (currentColumn.longueur * 100).ToString();
                longueurBox.FontSize = 12;



                // Width follows the bay: 0.7 of its scaled length. Example: longueur 2 at
                // ratioEchelle 50 gives 70.
                longueurBox.Width = currentColumn.longueur * 0.7f * ratioEchelle;

                longueurBox.Height = 20;
                longueurBox.Margin = new Thickness(Xcurrent + 20, 10, 0, 0);
                longueurBox.SelectionChanged += new System.Windows.Controls.SelectionChangedEventHandler(changerLongueurMaille);

                // The ComboBox goes onto fenetre.plan here and is not part of the returned list.
                fenetre.plan.Children.Add(longueurBox);


                Button suppButton = new Button();
                suppButton.DataContext = currentColumn;
                suppButton.Background = System.Windows.Media.Brushes.IndianRed;
                suppButton.Click += new RoutedEventHandler(clickDelete);
                suppButton.Content = "X";
                suppButton.HorizontalContentAlignment = HorizontalAlignment.Center;
                suppButton.VerticalContentAlignment = VerticalAlignment.Center;

                suppButton.VerticalAlignment = VerticalAlignment.Stretch;
                suppButton.Width = 20;

                suppButton.Height = 20;
                // Right-aligned in the bay: bay end minus button width. Width is assigned first
                // because an unset Width is NaN, which would make the margin NaN. Example:
                // Xcurrent 0, longueur 2 and ratioEchelle 50 give 80.
                suppButton.Margin = new Thickness(Xcurrent + currentColumn.longueur * ratioEchelle - suppButton.Width, 10, 0, 0);

                res.Add(suppButton);


                Xcurrent += currentColumn.longueur * ratioEchelle;
            }
            return res;
        }

        /// <summary>
        /// Créer les boutons stabilisateurs + et x qui permettent de modifier les travées et itérer les graphiques - L'objet apparaît à droite de l'extrémité
        /// </summary>
        /// <param name="Xinit"></param>
        /// <param name="Yinit"></param>
        /// <param name="ratioEchelle"></param>
        /// <returns></returns>
        public List<Button> createListeBoutonStab(float Xinit, float Yinit, float ratioEchelle)
        {
            // Controls for the two ends: a + button when an end is not a stabiliser, otherwise a
            // length ComboBox and an X button.
            List<Button> res = new List<Button>();
            float Xcurrent = Xinit;



            StructureRow currentRow = structureMulti.structure.rows[1];

            // Both ends are read through the row's myStructure.
            MailleVolume extrGauche = currentRow.myStructure.extremiteGauche;

            MailleVolume extrDroite = currentRow.myStructure.extremiteDroite;




            // The left end's controls start at Xinit.
            if (!(extrGauche.isStabilisateur))
            {
                Button addbutton = new Button();

                addbutton.DataContext = extrGauche;
                addbutton.Background = System.Windows.Media.Brushes.LightGreen;
                addbutton.Click += new RoutedEventHandler(clickAdd);

                var add = new TextBlock
                {
                    Text = "+",
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Stretch,
                    TextAlignment = System.Windows.TextAlignment.Center
                };
                addbutton.Content = add;
                addbutton.Width = 35;

                addbutton.Height = 30;
                addbutton.Margin = new Thickness(Xcurrent, 10, 0, 0);

                res.Add(addbutton);
            }

            else
            {
                // This list is longer than the one for bays and includes 35, 50 and 180.
                List<string> maille = new List<string> { "35", "50", "70", "100", "150", "180", "200", "250", "300" };

                ComboBox longueurBox = new ComboBox();

                longueurBox.DataContext = extrGauche;
                longueurBox.ItemsSource = maille;
                longueurBox.HorizontalContentAlignment = HorizontalAlignment.Center;
                longueurBox.VerticalContentAlignment = VerticalAlignment.Center;


                // As for bays, the value is set before SelectionChanged is hooked, so it does not
                // call the handler.
                longueurBox.SelectedValue = (extrGauche.longueur * 100).ToString();
                longueurBox.FontSize = 12;



                longueurBox.Width = 50;

                longueurBox.Height = 30;
                longueurBox.Margin = new Thickness(Xcurrent, 10, 0, 0);
                longueurBox.SelectionChanged += new System.Windows.Controls.SelectionChangedEventHandler(changerLongueurMaille);
                fenetre.plan.Children.Add(longueurBox);

                Button suppButton = new Button();
                suppButton.DataContext = extrGauche;
                suppButton.Background = System.Windows.Media.Brushes.IndianRed;
                suppButton.Click += new RoutedEventHandler(clickDelete);
                suppButton.Content = "X";
                suppButton.HorizontalContentAlignment = HorizontalAlignment.Center;
                suppButton.VerticalContentAlignment = VerticalAlignment.Center;

                suppButton.VerticalAlignment = VerticalAlignment.Stretch;
                suppButton.Width = 30;

                suppButton.Height = 30;
                // The X button sits right after the 50 px ComboBox; Width was set just above, so
                // it is not NaN here.
                suppButton.Margin = new Thickness(Xcurrent + longueurBox.Width, 10, 0, 0);

                res.Add(suppButton);

            }


            // The right end's controls start at Xinit + extremiteDroite.X2 × ratioEchelle.
            Xcurrent += currentRow.myStructure.extremiteDroite.X2 * ratioEchelle;



            // Same choice as for the left end; the ComboBox is added to fenetre.plan and the
            // buttons are returned.
            if (!(extrDroite.isStabilisateur))
            {
                Button addbutton = new Button();

                addbutton.DataContext = extrDroite;
                addbutton.Background = System.Windows.Media.Brushes.LightGreen;
                addbutton.Click += new RoutedEventHandler(clickAdd);

                var add = new TextBlock
                {
                    Text = "+",
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Stretch,
                    TextAlignment = System.Windows.TextAlignment.Center
                };
                addbutton.Content = add;
                addbutton.Width = 35;

                addbutton.Height = 30;
                addbutton.Margin = new Thickness(Xcurrent, 10, 0, 0);

                res.Add(addbutton);
            }

            else
            {
                List<string> maille = new List<string> { "35", "50", "70", "100", "150", "180", "200", "250", "300" };

                ComboBox longueurBox = new ComboBox();

                longueurBox.DataContext = extrDroite;
                longueurBox.ItemsSource = maille;
                longueurBox.HorizontalContentAlignment = HorizontalAlignment.Center;
                longueurBox.VerticalContentAlignment = VerticalAlignment.Center;


                longueurBox.SelectedValue = (extrDroite.longueur * 100).ToString();
                longueurBox.FontSize = 12;


                longueurBox.Width = 50;

                longueurBox.Height = 30;
                longueurBox.Margin = new Thickness(Xcurrent, 10, 0, 0);
                longueurBox.SelectionChanged += new System.Windows.Controls.SelectionChangedEventHandler(changerLongueurMaille);
                fenetre.plan.Children.Add(longueurBox);

                Button suppButton = new Button();
                suppButton.DataContext = extrDroite;
                suppButton.Background = System.Windows.Media.Brushes.IndianRed;
                suppButton.Click += new RoutedEventHandler(clickDelete);
                suppButton.Content = "X";
                suppButton.HorizontalContentAlignment = HorizontalAlignment.Center;
                suppButton.VerticalContentAlignment = VerticalAlignment.Center;

                suppButton.VerticalAlignment = VerticalAlignment.Stretch;
                suppButton.Width = 30;

                suppButton.Height = 30;
                suppButton.Margin = new Thickness(Xcurrent + longueurBox.Width, 10, 0, 0);

                res.Add(suppButton);
            }

            return res;
        }

        //Créer les flèches et la cotation - Les éléments constituant l'objet de cotation apparaîssent lot par lot

        public List<FrameworkElement> createListeCotation(float Xinit, float Yinit, float ratioEchelle, float largeurCanva, float hauteurCanva)
        {
            List<FrameworkElement> res = new List<FrameworkElement>();

            float Xcurrent = Xinit;

            // première maille ayant la + grosse longueur
            StructureRow currentRow = structureMulti.structure.rows[1];


            // The chain sits 5% below the scaled facade height. Example: height 4 at ratioEchelle
            // 50 puts it 210 below Yinit.
            float Ycurrent = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle * 1.05f;


            //extremité gauche
            if (structureMulti.structure.extremiteGauche.isStabilisateur)
            {
                // The left stabiliser's dimension ends at Xinit, so it starts its scaled length
                // further left.
                tracerCotation(structureMulti.structure.extremiteGauche.longueur, Xinit - structureMulti.structure.extremiteGauche.longueur * ratioEchelle, Ycurrent, ratioEchelle, res);


            }

            //chaque travée
            foreach (MailleVolume currentColumn in currentRow.mailles)
            {
                // Each bay's dimension starts where the previous one ended.
                tracerCotation(currentColumn.longueur, Xcurrent, Ycurrent, ratioEchelle, res);
                Xcurrent += (currentColumn.longueur) * ratioEchelle;
            }

            //extrémité droite

            if (structureMulti.structure.extremiteDroite.isStabilisateur)
            {
                // The right stabiliser starts where the last bay ends.
                tracerCotation(structureMulti.structure.extremiteDroite.longueur, Xcurrent, Ycurrent, ratioEchelle, res);
            }

            //cotation Totale de la structure

            float longueurTotale = structureMulti.structure.getLongueurStructure();

            // Scaled left offset, so the total line starts at the left stabiliser's outer edge.
            float longueurExtGauche = 0;

            if (structureMulti.structure.extremiteGauche.isStabilisateur)
            {
                longueurExtGauche = structureMulti.structure.extremiteGauche.longueur * ratioEchelle;
                longueurTotale += structureMulti.structure.extremiteGauche.longueur;
            }

            if (structureMulti.structure.extremiteDroite.isStabilisateur)
            {
                longueurTotale += structureMulti.structure.extremiteDroite.longueur;
            }

            // Example: getLongueurStructure 6 with stabilisers of 1 and 0.5 gives a total of 7.5,
            // labelled 750, starting at Xinit − 1 × ratioEchelle.
            tracerCotation(longueurTotale, Xinit - longueurExtGauche, Ycurrent + 20, ratioEchelle, res);


            return res;
        }



        private void tracerCotation(float longueur, float X, float Y, float ratioEchelle, List<FrameworkElement> res)
        {

            // The label is the length ×100 through float.ToString, which follows the current
            // culture and may carry decimals. Example: 2.5 gives 250.
            String chaineLongueur = (longueur * 100).ToString();



            // Half-gap left around the label: 10 plus 5 per character. Example: 250 gives 25, so
            // the bars stop 25 px on either side of the midpoint.
            float justifLongueur = 10 + chaineLongueur.LongCount() * 5;

            // Near tick, 20 px tall and centred on Y.
            Line barreVerticUp = new Line();
            barreVerticUp.X1 = X;
            barreVerticUp.Y1 = Y + 10;
            barreVerticUp.X2 = X;
            barreVerticUp.Y2 = Y - 10;
            barreVerticUp.Stroke = Brushes.Black;
            barreVerticUp.StrokeThickness = 2;
            res.Add(barreVerticUp);

            Line barreHoriL = new Line();
            barreHoriL.X1 = X;
            barreHoriL.Y1 = Y;
            // The left bar runs from X to the midpoint minus the half-gap.
            barreHoriL.X2 = X + longueur * ratioEchelle / 2 - justifLongueur;
            barreHoriL.Y2 = Y;
            barreHoriL.Stroke = Brushes.Black;
            barreHoriL.StrokeThickness = 2;
            res.Add(barreHoriL);


            var longueurTotale = new TextBlock
            {
                Text = chaineLongueur,
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Stretch,
                VerticalAlignment = VerticalAlignment.Stretch,
                TextAlignment = System.Windows.TextAlignment.Center
            };

            // The label's left edge sits 10 px before the midpoint whatever the text length, with
            // its top 10 px above the line.
            longueurTotale.Margin = new Thickness(X + longueur * ratioEchelle / 2 - 10,
                            Y - 10, 0, 0);


            res.Add(longueurTotale);

            Line barreHoriR = new Line();
            // The right bar starts at the midpoint plus the half-gap and ends at the far end.
            barreHoriR.X1 = X + longueur * ratioEchelle / 2 + justifLongueur;
            barreHoriR.Y1 = Y;
            barreHoriR.X2 = X + longueur * ratioEchelle;
            barreHoriR.Y2 = Y;
            barreHoriR.Stroke = Brushes.Black;
            barreHoriR.StrokeThickness = 2;
            res.Add(barreHoriR);



            Line barreVerticDown = new Line();
            // Far tick at X plus the scaled length, matching the near tick.
            barreVerticDown.X1 = X + longueur * ratioEchelle;
            barreVerticDown.Y1 = Y + 10;
            barreVerticDown.X2 = X + longueur * ratioEchelle;
            barreVerticDown.Y2 = Y - 10;
            barreVerticDown.Stroke = Brushes.Black;
            barreVerticDown.StrokeThickness = 2;
            res.Add(barreVerticDown);
        }
    }
}

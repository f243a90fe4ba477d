/*
 * Builds the WPF elements that draw the multi-row structure held in structureMulti.structure: a
 * side view, a top view, numbered posts, a cover line, per-mesh editing controls and dimension
 * lines. Every length is multiplied by ratioEchelle to get pixels, and most methods walk the
 * meshes of rows[1] from left to right, adding each mesh's scaled length to a running X. Side and
 * top views are drawn by Niveau2DCote and Niveau2DDessus objects, which each level configures
 * through ParamNiveau2DCote or ParamNiveau2DDessus before retourListeShape is read. The methods
 * return their elements to the caller, except the ComboBoxes, which go straight into
 * fenetre.plan.Children.
 */
using Microsoft.Win32;
using MigraDoc.DocumentObjectModel;
using MigraDoc.Rendering.ChartMisc;
using Belsalix.Metier;
using Belsalix.Metier.Volume;
using Belsalix.Metier.VolumeV2;
using Belsalix.PDF;
using Belsalix.Utilitaires;
using Belsalix.Views.Commun;
using Belsalix.Views.Crab;
using Belsalix.Views.Alsazo;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Windows.Threading;

namespace Belsalix.Controleur
{
    public partial class AlsazoControleur
    {

        #region Methode Créer Image

        /// <summary>
        /// Side view: each row, taken in reverse order, becomes one column of stacked level shapes,
        /// and columns are placed one after another along X.
        /// </summary>
        public List<Shape> createListeShapeCote(float Xinit, float Yinit, float ratioEchelle)
        {

            List<Shape> liste = new List<Shape>();

            float X1 = Xinit;
            int numRow = 0;
            // numRow counts rows in this reversed order, so numRow 0 is the last row of
            // structure.rows.
            foreach (StructureRow row in structureMulti.structure.rows.Reverse())
            {
                // The column width starts from the row's value divided by 100, then is multiplied
                // by ratioEchelle below. For example, 150 at ratio 2 moves X1 by 3 px.
                float widthLargeurRow = row.getLargeurMaxRowSiVide() / 100f;
                // On the second pass the levels are read from rows[1], whatever row the loop is
                // on, and that row's width is not widened by its levels.
                if (numRow == 1)
                {
                    // On prend la premiere maille
                    MailleVolume maille1 = structureMulti.structure.rows[1].mailles.First();
                    MailleVolume maillen = structureMulti.structure.rows[1].mailles.Last();
                    float Y1 = Yinit;
                    // initBlocsMaille is called on the first mesh before any of its levels are
                    // read.
                    structureMulti.initBlocsMaille(maille1);
                    // On recupere ces niveaux
                    foreach (INiveau niveau in maille1.niveaux.Reverse())
                    {
                        // Each level's height is scaled for drawing. The width comes from the
                        // level's mesh file, not from the level itself.
                        float hauteurNiv = niveau.hauteur * ratioEchelle;
                        float largeurNiv = niveau.myMaille.myFile.largeur * ratioEchelle;
                        // on recupere tout les niveaux à cette index toutes les mailles
                        List<IMultidirectionnel> iMultidirectionnels = new List<IMultidirectionnel>();
                        // The level's position in its own mesh is used as the key to pick the
                        // level at the same position in every mesh of the row.
                        int indexNiveauMaille = niveau.myMaille.niveaux.IndexOf(niveau);
                        foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
                        {
                            // This indexes maille.niveaux directly, so every mesh in the row needs
                            // at least as many levels as the first mesh.
                            if (maille.niveaux[indexNiveauMaille] is IMultidirectionnel)
                            {
                                iMultidirectionnels.Add((IMultidirectionnel)maille.niveaux[indexNiveauMaille]);
                            }
                        }

                        // On crée la Shape de niveau
                        Niveau2DCote n2D = new Niveau2DCote(X1, Y1 + hauteurNiv, hauteurNiv, largeurNiv, (int)(niveau.hauteur / 0.5f), iMultidirectionnels, this,ratioEchelle,indexNiveauMaille==0);
                        niveau.ParamNiveau2DCote(n2D);
                        // Last() throws on an empty list, so at least one mesh must hold an
                        // IMultidirectionnel at this index. The last one found also receives the
                        // shape.
                        iMultidirectionnels.Last().AjouterDonneParamNiv2DCote(n2D);
                        liste.AddRange(n2D.retourListeShape());
                        // Levels are laid out one scaled height apart, starting from Yinit, in the
                        // reversed level order.
                        Y1 += niveau.hauteur * ratioEchelle;
                    }
                }
                else
                {
                    MailleVolume maille1 = row.mailles.First();
                    MailleVolume maillen = row.mailles.Last();
                    float Y1 = Yinit;
                    structureMulti.initBlocsMaille(maille1);
                    // On recupere ces niveaux
                    foreach (INiveau niveau in maille1.niveaux.Reverse())
                    {
                        float hauteurNiv = niveau.hauteur * ratioEchelle;
                        float largeurNiv = niveau.myMaille.myFile.largeur * ratioEchelle;

                        // A level wider than the row's own value widens this column, so the next
                        // column starts after the widest level.
                        if (niveau.largeurNiv/100 > widthLargeurRow)
                        {
                            widthLargeurRow = niveau.largeurNiv / 100;
                        }
                   
                        // on recupere tout les niveaux à cette index toutes les mailles
                        List<IMultidirectionnel> iMultidirectionnels = new List<IMultidirectionnel>();
                        int indexNiveauMaille = niveau.myMaille.niveaux.IndexOf(niveau);
                        foreach (MailleVolume maille in row.mailles)
                        {
                            if (maille.niveaux[indexNiveauMaille] is IMultidirectionnel)
                            {
                                iMultidirectionnels.Add((IMultidirectionnel)maille.niveaux[indexNiveauMaille]);
                            }
                        }

                        // Ordinary levels are drawn across the full mesh-file width, as in the
                        // rows[1] branch.
                        if (niveau is not NiveauConsole)
                        {
                            // On crée la Shape de niveau
                            Niveau2DCote n2D = new Niveau2DCote(X1, Y1 + hauteurNiv, hauteurNiv, largeurNiv, (int)(niveau.hauteur / 0.5f), iMultidirectionnels, this,ratioEchelle,indexNiveauMaille==0);
                            niveau.ParamNiveau2DCote(n2D);
                            iMultidirectionnels.Last().AjouterDonneParamNiv2DCote(n2D);
                            liste.AddRange(n2D.retourListeShape());
                        }
                        else
                        {
                            // A console level is drawn only when it has no upper level or is the
                            // mesh's last level. Otherwise it gets no shape, but Y1 still
                            // advances.
                            if (maille1.getUpperNiveau(niveau) == null || maille1.niveaux.Last() == niveau)
                            {
                                NiveauConsole nC = (NiveauConsole)niveau;
                                // The console uses its own width, scaled: largeurNiv 40 at ratio 2
                                // gives 0.8 px.
                                float largeurConsole = nC.largeurNiv / 100f * ratioEchelle;
                                float XnC = X1;
                                // In the first column drawn, the console is pushed to the right
                                // edge of the level. With X1 10, level width 60 and console 20, it
                                // starts at 50.
                                if(numRow == 0)
                                {
                                    XnC = X1 + largeurNiv;
                                    XnC = XnC - largeurConsole;
                                }

                                Niveau2DCote n2D = new Niveau2DCote(XnC, Y1 + hauteurNiv, hauteurNiv, largeurConsole, (int)(niveau.hauteur / 0.5f), iMultidirectionnels, this, ratioEchelle, indexNiveauMaille == 0);
                                // Unlike ordinary levels, the console shape is not handed to any
                                // IMultidirectionnel.
                                nC.ParamNiveau2DCote(n2D);
                                liste.AddRange(n2D.retourListeShape());

                            }

                        }

                        Y1 += niveau.hauteur * ratioEchelle;
                    }
                }
            numRow++;
            // X advances once per row, after all its levels, by the possibly widened column width.
            X1 += widthLargeurRow * ratioEchelle;
            }

            return liste;
        }

        /// <summary>
        /// Top view of the level at index indexnivPlusGrandeSurface in every mesh of rows[1]. Each
        /// mesh becomes a vertical strip of up to three bands: the previous level, the chosen level
        /// and the next level.
        /// </summary>
        public List<Shape> createListeShapeDessus(float Xinit, float Yinit, float ratioEchelle,int indexnivPlusGrandeSurface)
        {

            List<Shape> liste = new List<Shape>();

            float x = Xinit;
            float y = Yinit;
            int numMailleActu = 0;

            // Every mesh must have a level at indexnivPlusGrandeSurface, because it is read by
            // index with no check.
            foreach(MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {

                // Y is reset for each mesh so every strip starts at the same top line.
                y = Yinit;
                INiveau niveauActuel = maille.niveaux[indexnivPlusGrandeSurface];
                INiveau NiveauPlus = maille.getAfterNiveau(niveauActuel);
                INiveau niveauMoins = maille.getBeforeNiveau(niveauActuel);
                // In this view a level's largeur is its vertical extent and its longueur its
                // horizontal extent. For example, largeur 70 and longueur 200 at ratio 50 give 35
                // px by 100 px.
                float widthNiveau = niveauActuel.largeurNiv/100f * ratioEchelle;
                float heightNiveau = niveauActuel.longueurNiv/100f * ratioEchelle;
                float heightPredent = structureMulti.structure.rows[2].largeur*ratioEchelle;
                // A band for the previous level is drawn only when that level exists and is not a
                // NiveauVide. It is configured through the current level, with the current level's
                // stripe count.
                if(niveauMoins != null && niveauMoins is not NiveauVide)
                {
                    heightPredent = niveauMoins.largeurNiv / 100f * ratioEchelle;
                    float widthPredent = niveauMoins.longueurNiv / 100f * ratioEchelle;
                    Niveau2DDessus n2DP = new(x, y, heightPredent, widthPredent,(int)(niveauActuel.hauteur/0.5f), niveauActuel, this,ratioEchelle);
                    niveauActuel.ParamNiveau2DDessus(n2DP);
                    liste.AddRange(n2DP.retourListeShape());
                    // The main band then starts below the previous-level band.
                    y += heightPredent;
                }

                // On fait la tete de mat ------
                if(numMailleActu == 0)
                {
                   // extremiteGauche must have a level at the same index for this read to succeed.
                   INiveau mailleExGauche = structureMulti.structure.extremiteGauche.niveaux[indexnivPlusGrandeSurface];
                    if(mailleExGauche != null)
                    {
                        if(mailleExGauche.isPlancher)
                        {
                            float widthNiveauExGauche = mailleExGauche.largeurNiv / 100f * ratioEchelle;
                            float heightNiveauExGauche = mailleExGauche.longueurNiv / 100f * ratioEchelle;
                            Niveau2DDessus n2DExGauche = new(x-heightNiveauExGauche, y, widthNiveauExGauche, heightNiveauExGauche, (int)(mailleExGauche.hauteur / 0.5f), mailleExGauche, this, ratioEchelle);
                            mailleExGauche.ParamNiveau2DDessus(n2DExGauche);
                            liste.AddRange(n2DExGauche.retourListeShape());

                        }  
                    }
                }

                Niveau2DDessus niveau2D = new(x, y, widthNiveau, heightNiveau, (int)(niveauActuel.hauteur / 0.5f), niveauActuel, this,ratioEchelle);
                niveauActuel.ParamNiveau2DDessus(niveau2D);
                liste.AddRange(niveau2D.retourListeShape());

                // Only the last mesh draws the right end piece, which starts where this mesh's
                // band ends.
                if (numMailleActu == structureMulti.structure.rows[1].mailles.Count-1)
                { 
                    INiveau mailleExDroite =structureMulti.structure.extremiteDroite.niveaux[indexnivPlusGrandeSurface];
                    if (mailleExDroite != null)
                    {
                        if (mailleExDroite.isPlancher)
                        {
                            float widthNiveauExDroite = mailleExDroite.largeurNiv / 100f * ratioEchelle;
                            float heightNiveauExDroite = mailleExDroite.longueurNiv / 100f * ratioEchelle;
                            Niveau2DDessus n2DExGauche = new(x+heightNiveau, y, widthNiveauExDroite, heightNiveauExDroite, (int)(mailleExDroite.hauteur / 0.5f), mailleExDroite, this, ratioEchelle);
                            mailleExDroite.ParamNiveau2DDessus(n2DExGauche);
                            liste.AddRange(n2DExGauche.retourListeShape());

                        }
                    }
                }
                
                // Y moves past the main band by its largeur so the next level stacks below it.
                y += widthNiveau;

                if (NiveauPlus != null && NiveauPlus is not NiveauVide)
                {
                    float widthNiveauSuivant = NiveauPlus.largeurNiv / 100f * ratioEchelle;
                    float heightNiveauSuivant = NiveauPlus.longueurNiv / 100f * ratioEchelle;
                    // The next level's band takes its size from NiveauPlus, but its stripe count
                    // and configuration come from the current level.
                    Niveau2DDessus niveau2DSuivant = new(x, y, widthNiveauSuivant, heightNiveauSuivant, (int)(niveauActuel.hauteur/0.5f), niveauActuel, this,ratioEchelle);
                    niveauActuel.ParamNiveau2DDessus(niveau2DSuivant);
                    liste.AddRange(niveau2DSuivant.retourListeShape());
                }
                // The next mesh starts after this mesh's band, using the chosen level's longueur
                // rather than the mesh length.
                x += heightNiveau;
                numMailleActu++;
            }
            return liste;
        }

        /// <summary>
        /// Draws one post marker at every mesh boundary of rows[1], on a line below the structure
        /// at Yinit plus the scaled structure width.
        /// </summary>
        public List<FrameworkElement> createListeShapePoteau(float Xinit, float Yinit, float ratioEchelle,int indexnivPlusGrandeSurface)
        {

            List<FrameworkElement> liste = new List<FrameworkElement>();

            float x = Xinit;
            float y = Yinit + structureMulti.LargeurStructure * ratioEchelle;
            // Posts are numbered from 1, so n meshes give posts P1 to Pn+1. The last one is drawn
            // after the loop, at the right end of the last mesh.
            int numMailleActu = 1;
            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                tracerCadrePoteau(numMailleActu, x, y, ratioEchelle,liste);
                // Post spacing follows each mesh's own length. Meshes of 2 and 1.5 at ratio 100
                // put posts at x, x+200 and x+350.
                x += maille.longueur*ratioEchelle;
                numMailleActu++;

            }
            tracerCadrePoteau(numMailleActu, x, y, ratioEchelle, liste);
            return liste;
        }

        /// <summary>
        /// numeroPoteau is the post number. It is drawn as a 40 px stem, then a
        /// 26 px square centred on X (hence X - 13), then the label "P" + number.
        /// </summary>
        private void tracerCadrePoteau(int numeroPoteau, float X, float Y, float ratioEchelle, List<FrameworkElement> res)
        {
            string textePoteau = numeroPoteau.ToString();
            Line line = new()
            {
                X1 = X,
                Y1 = Y,
                X2 = X,
                Y2 = Y + 40f,
                Stroke = Brushes.Black,
                StrokeThickness = 2

            };
            res.Add(line);
            Rectangle rect = new()
            {
                Width = 26,
                Height = 26,
                Stroke = Brushes.Black,
                StrokeThickness = 2

            };
            // The square is placed with Canvas attached properties, while the stem uses its own
            // coordinates and the label uses a Margin.
            Canvas.SetLeft(rect, X - 13);
            Canvas.SetTop(rect, Y + 40f);
            res.Add(rect);

            TextBlock txtLongueur = new TextBlock
            {
                Text = "P"+textePoteau,
                FontSize = 15,
                HorizontalAlignment = HorizontalAlignment.Stretch,
                VerticalAlignment = VerticalAlignment.Stretch,
                TextAlignment = TextAlignment.Center,
            };
            // The label starts 2 px below the square's top edge and 8 px left of the stem, which
            // puts it inside the 26 px square.
            txtLongueur.Margin = new Thickness(X-8 , Y + 42f, 0, 0);
            res.Add(txtLongueur);


        }
        /// <summary>
        /// Draws a horizontal line per mesh of rows[1], 20 px below the structure, then a short
        /// leader and a text label after the last mesh.
        /// </summary>
        public List<FrameworkElement> createListeShapeBache(float Xinit, float Yinit, float ratioEchelle, int indexnivPlusGrandeSurface)
        {
            List<FrameworkElement> liste = new List<FrameworkElement>();

            float x = Xinit;
            float y = Yinit + structureMulti.LargeurStructure * ratioEchelle;
            int numMailleActu = 1;


            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                float longueurMailleRatio = maille.longueur * ratioEchelle;
                // Each segment is passed the mesh length already scaled, so tracerBache does not
                // scale again.
                tracerBache(x, y, ratioEchelle, liste, structureMulti.structure.optionAmarrage.typeBache, longueurMailleRatio);
                // Segments are contiguous, so x ends at the right end of the last mesh, where the
                // label is attached.
                x += maille.longueur * ratioEchelle;
                numMailleActu++;

            }

            string texte = "BACHE";
            // The label switches to FILET when the cover type id contains "filet". String.Contains
            // here is ordinal and case-sensitive, so "Filet" keeps BACHE.
            if (structureMulti.structure.optionAmarrage.typeBache.idp.Contains("filet"))
            {
                texte = "FILET";
            }
            // The 15 px leader continues the cover line at the same height and links it to the
            // label.
            Line line = new()
            {
                X1 = x,
                Y1 = y + 20f,
                X2 = x + 15,
                Y2 = y + 20f,
                Stroke = Brushes.Black,
                StrokeThickness = 2

            };
            liste.Add(line);
            TextBlock txtTexte = new TextBlock
            {
                Text = texte,
                FontSize = 20,
                HorizontalAlignment = HorizontalAlignment.Stretch,
                VerticalAlignment = VerticalAlignment.Stretch,
                TextAlignment = TextAlignment.Center,
            };
            // The text starts at the end of the leader and 17 px above the line, so it sits beside
            // the leader.
            txtTexte.Margin = new Thickness(x+15, y + 3, 10, 10);
            liste.Add(txtTexte);
            return liste;
        }

        /// <summary>
        /// One cover segment from X to X plus the pre-scaled mesh length, 20 px below Y.
        /// </summary>
        private void tracerBache( float X, float Y, float ratioEchelle, List<FrameworkElement> res, TypeBache typeBache, float longueurMailleRatio)
        {
            Line line = new()
            {
                X1 = X,
                Y1 = Y + 20f,
                X2 = X + longueurMailleRatio,
                Y2 = Y + 20f,
                Stroke = Brushes.Black,
                StrokeThickness = 2

            };
            // The same "filet" test as the label switches the segment to a 3-on, 4-off dash
            // pattern, so line style and label agree.
            if (typeBache.idp.Contains("filet"))
            {
                line.StrokeDashArray = [3, 4];
            }
            res.Add(line);

        }

        /// <summary>
        /// Builds, for each mesh of rows[1], an add button at its left edge, a length picker and a
        /// delete button at its right edge. All three carry the mesh as DataContext so the shared
        /// handlers can tell which mesh was used.
        /// </summary>
        public List<Button> createListeButton(float Xinit, float Yinit, float ratioEchelle)
        {

            List<Button> liste = new List<Button>();

            float X1 = Xinit;
            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                Button bouton = new Button
                {
                    DataContext = maille,
                    Background = Brushes.LightGreen
                };
                bouton.Click += clickAdd;
                TextBlock txtLongueur = new TextBlock
                {
                    Text = "+",
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Stretch,
                    TextAlignment = TextAlignment.Center,
                };
                bouton.Content = txtLongueur;
                bouton.Width = 20;
                bouton.Height = 20;
                bouton.Margin = new Thickness(X1, 10, 0, 0);
                liste.Add(bouton);
                
                // Lengths are offered in centimetres, while maille.longueur is multiplied by 100
                // to match them. A mesh of 1.5 selects "150". A length not in the list, such as
                // 1.2 giving "120", leaves nothing selected.
                List<string> longueur = new List<string> { "70", "100", "150", "200", "250", "300" };
                ComboBox comboBox = new()
                {
                    DataContext = maille,
                    ItemsSource = longueur,
                    HorizontalContentAlignment = HorizontalAlignment.Center,
                    VerticalContentAlignment = VerticalAlignment.Center,
                    SelectedValue = (maille.longueur*100).ToString(),
                    FontSize = 12


                };
                // The picker is 70 % of the mesh's drawn length: a mesh of 2 at ratio 100 gives a
                // 140 px box, placed just after the 20 px add button.
                comboBox.Width = maille.longueur * 0.7f * ratioEchelle;
                comboBox.Height = 20;
                comboBox.Margin = new Thickness(X1 + 20, 10, 0, 0);
                comboBox.SelectionChanged += changerLongueurMaille;
                // The picker is added to fenetre.plan directly and not returned, so callers that
                // clear or place only the returned list do not handle it.
                fenetre.plan.Children.Add(comboBox);

                Button bouton2 = new Button
                {
                    DataContext = maille,
                    Background = Brushes.IndianRed
                };
                bouton2.Click += clickDelete;
                bouton2.Content = "X";
                bouton2.HorizontalContentAlignment = HorizontalAlignment.Center;
                bouton2.VerticalContentAlignment = VerticalAlignment.Center;
                bouton2.VerticalAlignment = VerticalAlignment.Stretch;
                bouton2.Width = 20;
                bouton2.Height = 20;
                // The delete button is right-aligned inside the mesh: its 20 px width ends exactly
                // at the mesh's scaled right edge.
                bouton2.Margin = new Thickness(X1 + (maille.longueur*ratioEchelle) - 20f, 10, 0, 0);
                liste.Add(bouton2);

                // X1 advances by the scaled mesh length, as in the other per-mesh builders, so
                // controls line up with the drawn meshes.
                X1 += maille.longueur * ratioEchelle;
            }


            return liste;
        }

        /// <summary>
        /// Builds the controls for the two end pieces of the structure. An end that is not a
        /// stabiliser gets an add button; a stabiliser gets a length picker and a delete button.
        /// </summary>
        public List<Button> createListeBoutonStab(float Xinit, float Yinit,float ratioEchelle)
        {
            List<Button> liste = new List<Button>();

            float X1 = Xinit;

            StructureRow ligne2 = structureMulti.structure.rows[1];
            MailleVolume maille1 = ligne2.myStructure.extremiteGauche;
            MailleVolume maille2 = ligne2.myStructure.extremiteDroite;

            // The left end's controls are anchored at Xinit.
            if(!maille1.isStabilisateur)
            {
                Button bouton = new Button
                {
                    DataContext = maille1,
                    Background = Brushes.LightGreen
                };

                bouton.Click += clickAdd;
                TextBlock txtLongueur = new TextBlock
                {
                    Text = "+",
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Stretch,
                    TextAlignment = TextAlignment.Center,
                };
                bouton.Content = txtLongueur;
                bouton.Width = 35;
                bouton.Height = 30;
                bouton.Margin = new Thickness(X1, 10, 0, 0);
                liste.Add(bouton);
            }
            else
            {
                
                // Stabiliser lengths offer a wider set than ordinary meshes, including 35, 50 and
                // 180. The selection again matches longueur × 100 as text.
                List<string> longueur = new List<string> { "35","50","70", "100", "150","180" ,"200", "250", "300" };
                ComboBox comboBox = new()
                {
                    DataContext = maille1,
                    ItemsSource = longueur,
                    HorizontalContentAlignment = HorizontalAlignment.Center,
                    VerticalContentAlignment = VerticalAlignment.Center,
                    SelectedValue = (maille1.longueur * 100).ToString(),
                    FontSize = 12


                };
                comboBox.Width = 50;
                comboBox.Height = 30;
                comboBox.Margin = new Thickness(X1, 10, 0, 0);
                comboBox.SelectionChanged += changerLongueurMaille;
                fenetre.plan.Children.Add(comboBox);

                Button bouton2 = new Button
                {
                    DataContext = maille1,
                    Background = Brushes.IndianRed
                };
                bouton2.Click += clickDelete;
                bouton2.Content = "X";
                bouton2.HorizontalContentAlignment = HorizontalAlignment.Center;
                bouton2.VerticalContentAlignment = VerticalAlignment.Center;
                bouton2.VerticalAlignment = VerticalAlignment.Stretch;
                bouton2.Width = 30;
                bouton2.Height = 30;
                // The delete button sits right after the fixed 50 px picker.
                bouton2.Margin = new Thickness(X1 + comboBox.Width, 10, 0, 0);
                liste.Add(bouton2);
            }
            // The right end's controls start at Xinit plus the right end's X2, scaled, and are not
            // measured from the left end.
            X1 += ligne2.myStructure.extremiteDroite.X2 * ratioEchelle;

            if (!maille2.isStabilisateur)
            {
                Button bouton = new Button
                {
                    DataContext = maille2,
                    Background = Brushes.LightGreen
                };

                bouton.Click += clickAdd;
                TextBlock txtLongueur = new TextBlock
                {
                    Text = "+",
                    FontSize = 15,
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    VerticalAlignment = VerticalAlignment.Stretch,
                    TextAlignment = TextAlignment.Center,
                };
                bouton.Content = txtLongueur;
                bouton.Width = 35;
                bouton.Height = 30;
                bouton.Margin = new Thickness(X1, 10, 0, 0);
                liste.Add(bouton);
            }
            else
            {

                List<string> longueur = new List<string> { "35", "50", "70", "100", "150", "180", "200", "250", "300" };
                ComboBox comboBox = new()
                {
                    DataContext = maille2,
                    ItemsSource = longueur,
                    HorizontalContentAlignment = HorizontalAlignment.Center,
                    VerticalContentAlignment = VerticalAlignment.Center,
                    SelectedValue = (maille2.longueur * 100).ToString(),
                    FontSize = 12


                };
                comboBox.Width = 50;
                comboBox.Height = 30;
                comboBox.Margin = new Thickness(X1, 10, 0, 0);
                comboBox.SelectionChanged += changerLongueurMaille;
                fenetre.plan.Children.Add(comboBox);

                Button bouton2 = new Button
                {
                    DataContext = maille2,
                    Background = Brushes.IndianRed
                };
                bouton2.Click += clickDelete;
                bouton2.Content = "X";
                bouton2.HorizontalContentAlignment = HorizontalAlignment.Center;
                bouton2.VerticalContentAlignment = VerticalAlignment.Center;
                bouton2.VerticalAlignment = VerticalAlignment.Stretch;
                bouton2.Width = 30;
                bouton2.Height = 30;
                bouton2.Margin = new Thickness(X1 + comboBox.Width, 10, 0, 0);
                liste.Add(bouton2);
            }
            return liste;


        }
        /// <summary>
        /// Draws a dimension per mesh of rows[1], plus one per stabiliser end, on one line, then an
        /// overall dimension 20 px below it.
        /// </summary>
        public List<FrameworkElement> createListeCotation(float Xinit, float Yinit, float ratioEchelle, float largeurCanva, float hauteurCanva)
        {
            List<FrameworkElement> liste = new List<FrameworkElement>();

            float X1 = Xinit;

            StructureRow ligne2 = structureMulti.structure.rows[1];

            // The dimension line sits 5 % below the scaled facade height. A height of 6 at ratio
            // 50 gives Yinit plus 315.
            float YCote = Yinit + structureMulti.structure.getHauteurStructureFacade() * ratioEchelle * 1.05f;
            if(structureMulti.structure.extremiteGauche.isStabilisateur)
            {
                // A left stabiliser's dimension is drawn to the left of Xinit, ending where the
                // first mesh starts.
                tracerCotation(structureMulti.structure.extremiteGauche.longueur, Xinit - (structureMulti.structure.extremiteGauche.longueur * ratioEchelle), YCote, ratioEchelle, liste);
            }
            foreach (MailleVolume maille in ligne2.mailles)
            {
                tracerCotation(maille.longueur, X1, YCote, ratioEchelle, liste);
                X1 += maille.longueur * ratioEchelle;
            }
            if (structureMulti.structure.extremiteDroite.isStabilisateur)
            {
                // A right stabiliser's dimension starts where the last mesh ends, since X1 has
                // already been advanced past all meshes.
                tracerCotation(structureMulti.structure.extremiteDroite.longueur, X1, YCote, ratioEchelle, liste);
            }
            // The total starts from getLongueurStructure, and each stabiliser length is added only
            // when that end is a stabiliser.
            float longueurTotal = structureMulti.structure.getLongueurStructure();
            float nextX = 0;

            if (structureMulti.structure.extremiteGauche.isStabilisateur)
            {
                nextX = structureMulti.structure.extremiteGauche.longueur * ratioEchelle;
                longueurTotal += structureMulti.structure.extremiteGauche.longueur;
            }
            if (structureMulti.structure.extremiteDroite.isStabilisateur)
            {
                longueurTotal += structureMulti.structure.extremiteDroite.longueur;
            }
            // The overall dimension starts at the left stabiliser's start, or at Xinit when there
            // is none. With a 0.5 left stabiliser at ratio 100, it starts 50 px left of Xinit.
            tracerCotation(longueurTotal, Xinit - nextX, YCote+20f, ratioEchelle, liste);


                return liste;
            }
        #endregion
    }
}

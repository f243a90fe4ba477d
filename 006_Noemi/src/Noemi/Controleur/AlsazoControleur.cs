/*
 * Edits the scaffold model held by structureMulti: it adds and removes side stabilisers, moves
 * rows along Y when a row changes width, and creates pedestrian-passage openings. It also rebuilds
 * a whole structure from a mesh length and a total length, and changes the width of the block row.
 * Each level edit copies the old level with copier(), wraps the copy in a new level type
 * (NiveauVide, NiveauStabilisateurBas, NiveauStabilisateur, NiveauStabilisateurHaut) and writes it
 * back at the same index in the mesh's niveaux list. modifStabilisateurCote is the entry point for
 * side stabilisers: it checks for blocking conditions, clears the stabiliser above the given
 * levels with rmStabilisateurDessusCote, and then calls AddStabilisateurCote or
 * rmStabilisateurCote. The new row width is applied to row data through decalageRowY.
 */
using Noemi.Metier.Volume;
using Noemi.Views.Alsazo.Pages_Outils;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;


namespace Noemi.Controleur
{
    public partial class AlsazoControleur
    {
        /// <summary>
        /// Supprime le stabilisateur d'une maille donnée
        /// </summary>
        /// <param name="niv"></param>
        public void rmStabilisateur(IMultidirectionnel niv) 
        {
            // Only acts when the level's mesh is the right or left extremity of its structure; for
            // any other mesh the call does nothing.
            if (niv.myMaille == niv.myMaille.myFile.myStructure.extremiteDroite || niv.myMaille == niv.myMaille.myFile.myStructure.extremiteGauche)
            {
                MailleVolume maille = niv.myMaille;
                // Shrinks the extremity mesh back to 70 cm before its levels are cleared;
                // majExtremite then recomputes the extremities from that length.
                modifLongueurMaille(maille, 70, getIndexLongueur(70));
                structureMulti.majExtremite();
                // Position of the given level in its mesh; levels from 0 up to this index are the
                // ones a stabiliser can occupy.
                int indexNiveauConsole = maille.niveaux.IndexOf(niv);
                if (maille == maille.myFile.myStructure.extremiteGauche)
                {
                    // A 0.70 m left extremity placed at X1 = -0.70 ends exactly at X = 0, where
                    // the first mesh of the row starts.
                    maille.X1 = -0.70f;
                }

                int i = 0;
                // The bottom level is checked on its own because only there a
                // NiveauStabilisateurBas is expected; the replacement is built from a copy of the
                // old level.
                IMultidirectionnel nivb = (IMultidirectionnel) maille.niveaux[i].copier();
                if (nivb is NiveauStabilisateurBas)
                {
                    maille.niveaux[i] = new NiveauVide(nivb);
                    IMultidirectionnel newNiv = (IMultidirectionnel) maille.niveaux[i]; 
                }
                i++;
                // Intermediate levels strictly between the bottom and the given level: only
                // stabiliser types are replaced by empty levels, so other level types stay as they
                // were.
                while (i < indexNiveauConsole)
                {
                    IMultidirectionnel nivm = (IMultidirectionnel) maille.niveaux[i].copier();
                    if (nivm is NiveauStabilisateur || nivm is NiveauStabilisateurHaut)
                    {
                        maille.niveaux[i] = new NiveauVide(nivm);
                        IMultidirectionnel newNiv = (IMultidirectionnel)maille.niveaux[i];
                    }
                    i++;
                }
                // The given level itself, which holds the top of the stabiliser as a
                // NiveauStabilisateurHaut, is emptied in the same way.
                IMultidirectionnel nivh = (IMultidirectionnel) maille.niveaux[indexNiveauConsole].copier();
                if (nivh is NiveauStabilisateur || nivh is NiveauStabilisateurHaut)
                {
                    maille.niveaux[indexNiveauConsole] = new NiveauVide(nivh);
                    IMultidirectionnel newNiv = (IMultidirectionnel)maille.niveaux[i];
                }

                maille.isStabilisateur = false;
                // majExtremite is called a second time after the flag and the levels have changed.
                structureMulti.majExtremite();
            }
        }

        /// <summary>
        /// mets à jour un stabilisateur(liste de niveau en dessous de celui passé en paramètre
        /// </summary>
        /// <param name="liste"></param>
        public void modifStabilisateurCote(List<IMultidirectionnel> liste) 
        {
            // paramStab.mode selects the action: "add" runs the checks and then adds, and any
            // other value removes the stabiliser above and below the given levels.
            if (paramStab.mode == "add")
            {
                // A pedestrian passage blocks adding. Yes switches the tool panel to the
                // pedestrian-passage page, and No only returns; both return without changing the
                // structure.
                if (structureMulti.structure.isPassagePieton)
                {
                    MessageBoxResult message = MessageBox.Show(maRM.GetString("AjoutStabilisateurImpossible"), "", MessageBoxButton.YesNo);
                    if (message == MessageBoxResult.Yes)
                    {
                        // colorierButton is called before the matching tool button gets the
                        // LightSteelBlue background, which marks it as the active page.
                        fenetre.pageOutil.Content = new PagePassagePieton(this);
                        fenetre.colorierButton();
                        fenetre.passagePietonPage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (message == MessageBoxResult.No)
                    {
                        return;
                    }
                }
                else if (structureMulti.containFranchissement())
                {
                    // A crossing (franchissement) in the structure blocks adding in the same way
                    // and offers to open the crossing page.
                    MessageBoxResult message = MessageBox.Show(maRM.GetString("AjoutStabilisateurImpossibleFranchissement"), "", MessageBoxButton.YesNo);
                    if (message == MessageBoxResult.Yes)
                    {
                        fenetre.pageOutil.Content = new PageFranchissement(this);
                        fenetre.colorierButton();
                        fenetre.franchissementPage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (message == MessageBoxResult.No)
                    {
                        return;
                    }
                }

                // A console on or below any of the given levels also blocks adding, and the dialog
                // offers the console page.
                if (isConsoleDessousVueCote(liste))
                {
                    MessageBoxResult message = MessageBox.Show(maRM.GetString("AjoutStabilisateurImpossibleConsole"), "", MessageBoxButton.YesNo);
                    if (message == MessageBoxResult.Yes)
                    {
                        fenetre.pageOutil.Content = new PageConsoles(this);
                        fenetre.colorierButton();
                        fenetre.consolePage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (message == MessageBoxResult.No)
                    {
                        return;
                    }
                }


                // nbNiveaux of the first mesh is checked before any edit. With 3 or more levels
                // there is room for a bottom level, at least one intermediate level and a top
                // level.
                if (liste.First().myMaille.nbNiveaux < 3)
                {
                    MessageBox.Show(maRM.GetString("Stab1SeulNiv"), "");
                    return;
                }

                // Stabiliser levels left above the given levels are emptied first, so after the
                // add the new NiveauStabilisateurHaut is the highest stabiliser level in each
                // mesh.
                rmStabilisateurDessusCote(liste);
                AddStabilisateurCote(liste);
            }
            else
            {

                rmStabilisateurDessusCote(liste);
                rmStabilisateurCote(liste);
            }
            // Only paths that reach the end refresh the window; the early returns above leave the
            // view as it was.
            fenetre.refresh();
            return;
        }

        /// <summary>
        /// Indique si il y a une console au dessous de la vue de côté
        /// </summary>
        /// <param name="liste"></param>
        /// <returns></returns>
        private bool isConsoleDessousVueCote(List<IMultidirectionnel> liste)
        {
            // For each given level, scans its own mesh from that level's index down to index 0.
            // The level itself is included, so a console on the given level also counts.
            foreach(INiveau niv in liste)
            {
                int index = niv.myMaille.niveaux.IndexOf(niv) ;
                for (int i = index; i >= 0; i--)
                {
                    INiveau niveau = niv.myMaille.niveaux[i];
                    if(niveau is NiveauConsoleExt || niveau is NiveauConsoleInt)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// passe tt les niveaux en dessous d'une liste de niveaux en stabilisateur
        /// </summary>
        /// <param name="liste"></param>
        public void AddStabilisateurCote(List<IMultidirectionnel> liste)
        {
            // liste holds one level per mesh, all in the same row; the row, the side and the shift
            // are all taken from liste.First(). For every mesh, levels from 0 to the given level
            // become stabiliser levels.
            int i = 0;
            Structure myStructure = liste.First().myMaille.myFile.myStructure;
            // Side is interior only when the row is rows[2] of the structure; this flag is passed
            // to every diagonal call below.
            bool isCoteInt = liste.First().myMaille.myFile == liste.First().myMaille.myFile.myStructure.rows[2];
            // Widens the row to paramStab.taille (cm) and shifts the rows after it before any
            // level changes, and redefineStructure is called right after.
            decalageRowY(liste.First().myMaille.myFile, paramStab.taille); // on decalle les rows de la taille du stabilisateur
            redefineStructure();



            // In each pass the mesh of liste[i] gets a bottom, intermediate and top stabiliser,
            // and liste[i] is replaced by the new top level.
            while (i < liste.Count)
            {
                IMultidirectionnel nivcons = liste[i];
                MailleVolume adjacente = nivcons.myMaille;
                adjacente.isStabilisateur = true;
                int indexNiveauConsole = adjacente.niveaux.IndexOf(nivcons);
                // A mesh counts as left when its index in the row is below half the list length,
                // e.g. with 4 levels in liste, mesh indexes 0 and 1 are left and 2 and 3 are
                // right.
                bool isGauche = adjacente.myFile.mailles.IndexOf(adjacente) < liste.Count / 2;
                bool isExtremité = (adjacente == adjacente.myFile.mailles.First() || adjacente == adjacente.myFile.mailles.First());

                #region niveau bas


                int j = 0;

                // Level 0 becomes a NiveauStabilisateurBas built from a copy of the old level, and
                // the diagonals are added to the new object read back from the list.
                IMultidirectionnel nivb = (IMultidirectionnel)adjacente.niveaux[j].copier();
                IMultidirectionnel niv;
                adjacente.niveaux[j] = new NiveauStabilisateurBas(nivb);
                niv = (IMultidirectionnel)adjacente.niveaux[j];

                // The left diagonal is added only to meshes flagged as extremities; the right
                // diagonal is added to every mesh.
                if(isExtremité)
                {
                    niv.addDiagoG(isCoteInt);
                }

                niv.addDiagoD(isCoteInt);
                // Bottom and intermediate levels also get an interior or exterior diagonal,
                // oriented by isGauche, while the top level below gets only left and right
                // diagonals.
                if (isCoteInt)
                {
                    niv.addDiagoInt(isGauche);
                }
                else
                {
                    niv.addDiagoExt(isGauche);
                }

                #endregion

                #region niveau intermediaire
                j++;
                // Every level strictly between the bottom and the given level becomes a
                // NiveauStabilisateur, with the same diagonal rules as the bottom.
                while (j < indexNiveauConsole)
                {
                    IMultidirectionnel nivm = (IMultidirectionnel)adjacente.niveaux[j].copier();
                    IMultidirectionnel newNiv;
                    adjacente.niveaux[j] = new NiveauStabilisateur(nivm);
                    newNiv = (IMultidirectionnel)adjacente.niveaux[j];
                    if(isExtremité)
                    {
                        newNiv.addDiagoG(isCoteInt);
                    }
                    newNiv.addDiagoD(isCoteInt);
                    if (isCoteInt)
                    {
                        newNiv.addDiagoInt(isGauche);
                    }
                    else
                    {
                        newNiv.addDiagoExt(isGauche);
                    }
                    j++;
                }


                #endregion

                #region niveau haut (on remplace nivcons par nivHaut)

                IMultidirectionnel nivh = (IMultidirectionnel)adjacente.niveaux[indexNiveauConsole].copier();
                adjacente.niveaux[indexNiveauConsole] = new NiveauStabilisateurHaut(nivh);
                // Writing the new top level back into liste means the caller's list now points to
                // the NiveauStabilisateurHaut objects and not to the replaced levels.
                liste[i] = (IMultidirectionnel)adjacente.niveaux[indexNiveauConsole];
                // Re-reads the level at indexNiveauConsole, so nivh becomes the
                // NiveauStabilisateurHaut just stored.
                nivh = (NiveauStabilisateurHaut)adjacente.niveaux[indexNiveauConsole];
                if (isExtremité)
                {
                    nivh.addDiagoG(isCoteInt);
                }

                nivh.addDiagoD(isCoteInt);

                #endregion
                i++;
            }
        }

        /// <summary>
        /// décalle de la taille donnée les rows suivant la row passée en paramettre
        /// </summary>
        /// <param name="row"></param>
        /// <param name="largeurM"></param>
        public void decalageRowY(StructureRow row, float largeurM)
        {
            // largeurM is in centimetres and row widths are in metres. Every row that comes after
            // the given row in myStructure.rows is moved on Y by the change in width.
            Structure myStructure = row.myStructure;
            bool isBlocDecalle = false;
            foreach (StructureRow r in myStructure.rows)
            {
                // The difference uses the row's old width, which is only overwritten after the
                // loop. For example, going from 0.70 m to largeurM = 100 gives 1.00 - 0.70 = 0.30,
                // and every later row's Y1 grows by 0.30.
                float diffLargeur = (float)largeurM / 100f - row.largeur;

                // The flag is tested before it is set, so the given row itself and the rows before
                // it keep their Y1.
                if (isBlocDecalle) 
                {
                    r.Y1 = r.Y1 + diffLargeur;
                }

                if (r == row) 
                {
                    isBlocDecalle = true;
                } 
            }
            {
                // The new width and its catalogue index are stored only after all later rows have
                // been shifted.
                row.largeur = (float)largeurM / 100f;
                row.idLargeurMaille = getIndexLargeur(largeurM);
            }
            
        }

        /// <summary>
        /// supprime un stabilisateur au dessus d'un console
        /// </summary>
        /// <param name="liste"></param>
        public void rmStabilisateurDessusCote(List<IMultidirectionnel> liste)
        {
            // Clears isStabilisateur on each mesh in liste and empties stabiliser levels above
            // each given level, leaving the given level and those below it unchanged.
            int i = 0;
            while (i < liste.Count)
            {
                IMultidirectionnel nivcons = liste[i];
                MailleVolume adjacente = nivcons.myMaille;
                adjacente.isStabilisateur = false;
                // The scan starts one index above the given level and runs to the top of the mesh.
                int j = adjacente.niveaux.IndexOf(nivcons)+1;
                while(j < adjacente.niveaux.Count)
                {
                    if(adjacente.niveaux[j] is NiveauStabilisateur || adjacente.niveaux[j] is NiveauStabilisateurHaut)
                    {
                        IMultidirectionnel niveaux = (IMultidirectionnel)adjacente.niveaux[j].copier();
                        adjacente.niveaux[j] = new NiveauVide(niveaux);
                    }
                    j = j + 1;
                }
                i = i + 1;
            }
        }

        /// <summary>
        /// supprime tt les stabilisateurs en dessous de la console
        /// </summary>
        /// <param name="liste"></param>
        public void rmStabilisateurCote(List<IMultidirectionnel> liste)
        {
            // Unlike rmStabilisateur, every level from 0 up to and including the given level
            // becomes a NiveauVide, whatever its type was.
            int i = 0;
            while (i < liste.Count)
            {
                IMultidirectionnel nivcons = liste[i];
                MailleVolume adjacente = nivcons.myMaille;
                adjacente.isStabilisateur = false;
                int indexNiveauConsole = adjacente.niveaux.IndexOf(nivcons);

                #region niveau bas


                int j = 0;

                IMultidirectionnel nivb = (IMultidirectionnel)adjacente.niveaux[j].copier();
                adjacente.niveaux[j] = new NiveauVide(nivb);
                IMultidirectionnel niv = (IMultidirectionnel)adjacente.niveaux[j];

                #endregion

                #region niveau intermediaire
                j = j + 1;
                while (j < indexNiveauConsole)
                {
                    IMultidirectionnel nivm = (IMultidirectionnel)adjacente.niveaux[j].copier();
                    adjacente.niveaux[j] = new NiveauVide(nivm);
                    IMultidirectionnel newNiv = (IMultidirectionnel)adjacente.niveaux[j];
                    j = j + 1;
                }


                #endregion

                #region niveau haut (on remplace nivcons par un niveau vide)

                IMultidirectionnel nivh = (IMultidirectionnel)adjacente.niveaux[indexNiveauConsole].copier();
                adjacente.niveaux[indexNiveauConsole] = new NiveauVide(nivh);
                // liste[i] is replaced by the new empty level, so the caller's list stays in step
                // with the mesh.
                liste[i] = (IMultidirectionnel)adjacente.niveaux[indexNiveauConsole];

                #endregion
                i = i + 1;
            }
            // Gives the row back its 70 cm width and moves the following rows back. liste.First()
            // requires a non-empty list, since LINQ First throws on an empty sequence.
            decalageRowY(liste.First().myMaille.myFile, 70);
        }

        /// <summary>
        /// Modifie le niveau en passage pieton
        /// </summary>
        /// <param name="niv"></param>
        public void modifPassagePieton(IMultidirectionnel niv)
        {
            // Acts only when the bottom level of the first mesh in rows[1] is a
            // NiveauPassagePieton; the opening is always made on level 0 of niv's mesh, not on niv
            // itself.
            if (structureMulti.structure.rows[1].mailles.First().niveaux.First() is NiveauPassagePieton)
            {
                NiveauPassagePieton next = null;
                // next stays null for the last mesh of the row and prev stays null for the first,
                // so the row ends are found from the mesh index.
                if (niv.myMaille.myFile.mailles.IndexOf(niv.myMaille) < niv.myMaille.myFile.mailles.Count() - 1)
                {
                    next = (NiveauPassagePieton)niv.myMaille.getNextNiveau(niv.myMaille.niveaux[0]);
                }


                NiveauPassagePieton prev = null;

                if (niv.myMaille.myFile.mailles.IndexOf(niv.myMaille) > 0)
                {
                    prev = (NiveauPassagePieton)niv.myMaille.getPrevNiveau(niv.myMaille.niveaux[0]);
                }

                // An opening is created only when both neighbouring bottom levels exist and
                // neither has an opening. Otherwise one of the two messages is shown and nothing
                // changes.
                if (prev != null && !prev.isOuverture && next != null && !next.isOuverture)
                {
                    ((NiveauPassagePieton)niv.myMaille.niveaux[0]).creerOuverture();
                    return;
                }
                else if (next == null || prev == null)
                {
                    MessageBox.Show(maRM.GetString("ErreurOuvertureExtremite"));
                    return;
                }
                else if (next.isOuverture || prev.isOuverture)
                {
                    MessageBox.Show(maRM.GetString("OuvertureImpossibleAdjacente"));
                }
            }
        }

        /// <summary>
        /// Modifie le choix du plancher sur la premiere console
        /// </summary>
        /// <param name="isPlancherToutNiv"></param>
        public void redefinePlancher(bool isPlancherToutNiv)
        {
            // Applies the floor choice to every level of every mesh in rows[1]; each level there
            // is cast to IMultidirectionnel.
            foreach (MailleVolume mailleVolume in structureMulti.structure.rows[1].mailles)
            {
                foreach (INiveau niv in mailleVolume.niveaux)
                {
                    ((IMultidirectionnel)niv).majPlancherToutNiv(isPlancherToutNiv);
                }
            }
        }

        /// <summary>
        /// Retire la consoles de la structure
        /// </summary>
        public void retraitConsole()
        {
            // Walks every level of every mesh in every row and removes the right, exterior, left
            // and interior consoles wherever their flag is set.
            foreach (StructureRow structureRow in structureMulti.structure.rows)
            {
                foreach (MailleVolume mailleVolume in structureRow.mailles)
                {
                    foreach (IMultidirectionnel IM in mailleVolume.niveaux)
                    {
                        // The last level of each mesh is skipped, so consoles on the top level are
                        // kept.
                        if(IM != mailleVolume.niveaux.Last())
                        {
                            if (IM.isConsoleD)
                            {
                                IM.rmConsoleD();
                            }
                            if (IM.isConsoleExt)
                            {
                                IM.rmConsoleExt();
                            }
                            if (IM.isConsoleG)
                            {
                                IM.rmConsoleG();
                            }
                            if (IM.isConsoleInt)
                            {
                                IM.rmConsoleInt();
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Modifie le côté des diagonnales supplémentaires en fonction du niveau auxquelqles elles sont présentes
        /// </summary>
        /// <param name="liste"></param>
        private void modifDiagNivCote(List<IMultidirectionnel> liste)
        {
            // Toggles the left diagonal on the first level of the list and the right diagonal on
            // the last level, passing false as the interior-side flag when adding.
            if (liste.First().isDiagoG)
            {
                liste.First().rmDiagoG();
            }
            else
            {
                liste.First().addDiagoG(false);
            }
            if (liste.Last().isDiagoD)
            {
                liste.Last().rmDiagoD();
            }
            else
            {
                liste.Last().addDiagoD(false);
            }
        }

        /// <summary>
        /// Calcule une nouvelle structure en fonction de la largeur des mailles désirées et des mailles déjà existantes
        /// </summary>
        /// <param name="longueurMaille"></param>
        /// <param name="longueurStructure"></param>
        public void refaireStructure(int longueurMaille, float longueurStructure)
        {
            // longueurMaille is in centimetres and longueurStructure in metres. The method builds
            // a new Structure with three 0.70 m rows, of which only rows[1] holds real meshes, and
            // then replaces structureMulti.structure with it.
            float longueur = longueurStructure;               //longeur de base
            int nbMaille = 0;                                 // nombre de maille grace a la longueur de base et la longeur de maille
            float longueurDerniereMaille1 = 0;                // longeur de la derniere maille
            Structure temp = new Structure();
            temp.configPoteau = structureMulti.configurationPoteau;
            temp.catalogue = structureMulti.cataloguePiece;
            //Calcul du nombre de maille
            while (longueur > (float)longueurMaille / 100)
            {
                // Each pass removes one full mesh length while more than one mesh remains. For
                // example, 5.3 m with 200 cm meshes leaves 1.3 m after 2 passes, and 4.0 m leaves
                // 2.0 m after 1 pass, because the test is strictly greater than.
                nbMaille++;
                longueur = longueur - (float)longueurMaille / 100;
            }
            //Définition de la longueur de la dernière longueur de maille
            if (longueur == 0.0f)
            {
                // The remainder is 0 only when longueurStructure is 0. In that case the last-mesh
                // length is set to longueurMaille and no extra mesh is counted.
                longueurDerniereMaille1 = longueurMaille;
                
            }
            else if (longueur < 0.85)
            {
                // The remainder is rounded to the catalogue lengths 70, 100, 150, 200, 250 or 300
                // cm and adds one last mesh. For example, 1.3 m falls below 1.75 and gives 150 cm,
                // so 5.3 m becomes 200 + 200 + 150.
                longueurDerniereMaille1 = 70;
                nbMaille++;
            }
            else if (longueur < 1.25)
            {
                longueurDerniereMaille1 = 100;
                nbMaille++;
            }
            else if (longueur < 1.75)
            {
                longueurDerniereMaille1 = 150;
                nbMaille++;
            }
            else if (longueur < 2.25)
            {
                longueurDerniereMaille1 = 200;
                nbMaille++;
            }
            else if (longueur < 2.75)
            {
                longueurDerniereMaille1 = 250;
                nbMaille++;
            }
            else
            {
                longueurDerniereMaille1 = 300;
                nbMaille++;
            }

            // The mooring option is copied from the current structure before it is replaced; the
            // inner guardrail and top wall flags and idTypeGC are set to fixed values.
            temp.optionAmarrage = structureMulti.structure.optionAmarrage.copier();
            temp.isGCInt = false;
            temp.isMurTop = true;
            temp.idTypeGC = 3;
            //Construction du block par défaut
            {
                
                #region Construction des rows
                float yLargeur = 0;          // position Y de la row en construction
                // Rows are stacked along Y: each has width 0.70 and starts where the previous one
                // ended, so the three rows get Y1 = 0, 0.70 and 1.40.
                for (int j = 0; j < 3; j++)
                {
                    StructureRow nouvRow = new StructureRow();
                    temp.rows.Add(nouvRow);
                    if (j == 1)
                    {
                        // rows[1] is the working block; it alone gets initBlocsRow,
                        // initBlocsMaille, built levels and the extremities.
                        nouvRow.largeur = 0.70f;
                        nouvRow.Y1 = yLargeur;
                        nouvRow.idLargeurMaille = 3;
                        structureMulti.initBlocsRow(nouvRow);
                        #region construction mailles
                        float xLongeur = 0;      // x de la maille en construction
                        for (int i = 0; i < nbMaille; i++)
                        {
                            MailleVolume newMaille = new MailleVolume();
                            newMaille.configurationPoteau = structureMulti.configurationPoteau;
                            nouvRow.mailles.Add(newMaille);
                            newMaille.isPlancher = true;
                            int longeurMailleM = longueurMaille;
                            if (i == (nbMaille - 1)) longeurMailleM = (int)longueurDerniereMaille1; //si derniere maille, on la fabrique avec la longeur de la derniere maille

                            newMaille.longueur = (float)longeurMailleM / 100;
                            newMaille.X1 = xLongeur;
                            newMaille.idLongeurMaille = structureMulti.getIdLongueurMaille(longeurMailleM);
                            structureMulti.initBlocsMaille(newMaille);
                            #region construction niveaux
                            // Z starts at the configured lower floor height and grows by each
                            // level's height, so levels stack without gaps.
                            float zHauteur = structureMulti.configurationPoteau.hauteurPlancherBas; // niveau z en construction
                            // getNbNiveau() + 1 levels are built: a NiveauDepartCrab at 0, a
                            // NiveauCrabHaut at the top, and NiveauCrab levels in between. Every
                            // level is 2 m high except the top one, which is 1 m.
                            for (int o = 0; o <= structureMulti.getNbNiveau(); o++) // bas + struct.getNbNiveau = haut
                            {
                                NiveauCrab nouvNiv;
                                if (o == 0)
                                {
                                    nouvNiv = new NiveauDepartCrab();
                                }
                                else if (o == structureMulti.getNbNiveau())
                                {
                                    nouvNiv = new NiveauCrabHaut();
                                }
                                else
                                {
                                    nouvNiv = new NiveauCrab();
                                }
                                if (o == structureMulti.getNbNiveau())
                                {
                                    nouvNiv.hauteur = (float)1;
                                }
                                else
                                {
                                    nouvNiv.hauteur = (float)2;
                                }
                                nouvNiv.myMaille = newMaille;
                                nouvNiv.Z1 = zHauteur;
                                newMaille.niveaux.Add(nouvNiv);

                                // Above the bottom level every mesh gets a floor, and the second
                                // mesh (i == 1) gets an access floor and isAcces. At the bottom
                                // level only the second mesh gets a plain floor.
                                if (o != 0)
                                {
                                    if (i == 1) // accès sur deuxieme maille
                                    {
                                        nouvNiv.addPlancher(true, false);
                                        newMaille.isAcces = true;
                                    }
                                    else
                                    {
                                        nouvNiv.addPlancher(false, false);
                                    }
                                }
                                else
                                {
                                    if (i == 1)
                                        nouvNiv.addPlancher(false, false);
                                }

                                zHauteur = zHauteur + nouvNiv.hauteur;
                            }
                            #endregion

                            xLongeur = xLongeur + newMaille.longueur;
                        }
                        // The extremities are copies of the current structure's extremities
                        // attached to the block row; the right one is moved to the row's total
                        // length.
                        if (temp.extremiteDroite == null)
                        {
                            temp.extremiteDroite = structureMulti.structure.extremiteDroite.copier();
                            temp.extremiteDroite.X1 = xLongeur;
                            temp.extremiteDroite.myFile = nouvRow;
                        }
                        if (temp.extremiteGauche == null)
                        {
                            temp.extremiteGauche = structureMulti.structure.extremiteGauche.copier();
                            temp.extremiteGauche.myFile = nouvRow;
                        }
                        #endregion
                    }
                    else
                    {
                        nouvRow.largeur = 0.70f;
                        nouvRow.Y1 = yLargeur;
                        nouvRow.idLargeurMaille = 3;
                        #region construction mailles vides
                        float xLongeur = 0;     // x de la maille vide en construction
                        for (int i = 0; i < nbMaille; i++)
                        {
                            MailleVolume newMailleVide = new MailleVolume();
                            newMailleVide.configurationPoteau = structureMulti.configurationPoteau;
                            // The outer rows hold empty meshes of the same lengths, so their X
                            // positions line up with the block. Their NiveauVide levels get
                            // heights but no Z1.
                            newMailleVide.isVide = (true);
                            nouvRow.mailles.Add(newMailleVide);
                            int longeurMailleM = longueurMaille;
                            if (i == (nbMaille - 1)) longeurMailleM = (int)longueurDerniereMaille1; //si derniere on la fabrique grace a la longeur de la derniere maille

                            newMailleVide.longueur = (float)longeurMailleM / 100;
                            newMailleVide.X1 = xLongeur;
                            newMailleVide.idLongeurMaille = structureMulti.getIdLongueurMaille(longeurMailleM);
                            #region construction niveaux
                            for (int o = 0; o <= structureMulti.getNbNiveau(); o++) // bas + struct.getNbNiveau = haut
                            {

                                NiveauVide nouvNiv = new NiveauVide();

                                if (o == structureMulti.getNbNiveau())
                                {
                                    nouvNiv.hauteur = (float)1;
                                }
                                else
                                {
                                    nouvNiv.hauteur = (float)2;
                                }
                                nouvNiv.myMaille = newMailleVide;
                                newMailleVide.niveaux.Add(nouvNiv);


                            }
                            #endregion
                            xLongeur = xLongeur + newMailleVide.longueur;
                        }
                        #endregion
                    }
                    yLargeur = yLargeur + nouvRow.largeur;
                }
            }
            
            #endregion
            // The block row is kept before the swap because the guardrail loop below walks its
            // meshes after structureMulti.structure points to the new structure.
            StructureRow block = temp.rows[1];
            structureMulti.structure = temp;
            // The height setting is applied to the new structure right after it is installed.
            reglerHauteurStructure(structureMulti.HauteurPlancher);
            #region Placement GC

            int q = 0;

            foreach (MailleVolume mailleVolume in block.mailles)
            {
           
                int numniv = structureMulti.getNbNiveau();
             
                foreach (IMultidirectionnel IM in mailleVolume.niveaux)
                {
                    bool isGC = false;
                    // Guardrail is set to false on every level except the bottom one of each block
                    // mesh.
                    if (IM.myMaille.niveaux.IndexOf(IM) != 0)
                    {
                        IM.majGCNiv(isGC);
                    }
                    
                    numniv = numniv - 1;
                }
                q = q + 1;

            }

            // Posts are cleared and then rebuilt for the new geometry. Diagonals are recomputed
            // only when automatic diagonals are on, and mooring is updated last.
            structureMulti.clearPoteau();
            structureMulti.majPoteau();
            if(structureMulti.isDiagoAuto)
            {
                structureMulti.majDiag();
            }
            structureMulti.majAmarrage();

            #endregion
        }


        /// <summary>
        /// change la largeur de maille de la structure
        /// </summary>
        /// <param name="largeurMaille"></param>
        /// <returns></returns>
        internal bool changerLargeurMaille(float largeurMaille)
        {
            // Without a pedestrian passage any width is applied; with one, only 1 m and 0.70 m are
            // applied. Otherwise the method returns false and changes nothing.
            if (!structureMulti.structure.isPassagePieton || largeurMaille == 1 || largeurMaille == 0.7f) //on ne modifie pas la structure si la largeur deemand est 70 ou 100cm et si structure contient passage piéton
            {
                // The difference is taken before rows[1] gets its new width. For example, going
                // from 0.70 to 1.00 gives 0.30.
                float diffLargeurMaille = largeurMaille - structureMulti.structure.rows[1].largeur;
                structureMulti.structure.rows[1].largeur = largeurMaille; //modif largeur de structure

                structureMulti.structure.rows[1].idLargeurMaille = getIndexLargeur(largeurMaille * 100);

                structureMulti.structure.extremiteDroite.myFile.largeur = largeurMaille;
                structureMulti.structure.extremiteDroite.myFile.idLargeurMaille = getIndexLargeur(largeurMaille * 100);
                foreach (INiveau niv in structureMulti.structure.extremiteDroite.niveaux)
                {
                    // Level widths are passed in whole centimetres; Convert.ToInt32 rounds the
                    // float product to the nearest integer, so 0.7f * 100 gives 70.
                    niv.setLargeurMaille(System.Convert.ToInt32(largeurMaille * 100));
                }

                structureMulti.structure.extremiteGauche.myFile.largeur = largeurMaille; //modif largeur de extrémité
                structureMulti.structure.extremiteGauche.myFile.idLargeurMaille = getIndexLargeur(largeurMaille * 100);
                foreach (INiveau niv in structureMulti.structure.extremiteGauche.niveaux)
                {
                    niv.setLargeurMaille(System.Convert.ToInt32(largeurMaille * 100));
                }
                // Only rows[2] is moved, so the interior row stays next to the block. In the
                // example above its Y1 goes from 1.40 to 1.70.
                structureMulti.structure.rows[2].Y1 += diffLargeurMaille;                       // recaler le coté interieur à la bonne longueur

                // With a pedestrian passage its levels are built again by
                // createNiveauPassagePieton for the new width.
                if (structureMulti.structure.isPassagePieton)       //si structure contient pp
                {
                    structureMulti.createNiveauPassagePieton();
                }
                // Redraws through refreshCanva and returns true to signal that the width was
                // applied.
                refreshCanva();
                return true;
            }
            return false;
        }
    }
}

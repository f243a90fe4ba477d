/*
 * Turns clicks on the levels of a drawn structure into edits of structureMulti, according to the
 * active tool and its parameter objects. clickNiveau handles one level clicked in the front
 * drawing, and clickNiveauCote handles a list of levels clicked in a side drawing. Both pass the
 * click to a modif* method that matches activeTool, then redraw through fenetre.refresh. Several
 * tools refuse to act while a conflicting element exists, and a Yes/No box offers to open the page
 * of that element instead. The PlusCharges helpers compare the per-post weight lists with
 * structureMulti.poidsPoteau, and the classe and trappe getters scan the mailles of rows[1].
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;

using System.Resources;
using System.Reflection;
using System.Windows;
using Noemi.Controleur;
using Noemi.Metier.Volume;
using Noemi.Metier;
using Noemi.Views.Alsazo;
using System.Windows.Media;
using System.Windows.Controls;
using Noemi.Views.Alsazo.Pages_Outils;

namespace Noemi.Controleur
{    public partial class AlsazoControleur
    {
        //La structure du alsazo
        //Liste temp pour recuperer le poids propre des tiges selon le resultat de l'algo repmat
        public List<float> listePoidsDifferentsPotExt = new List<float>();
        public List<float> listePoidsDifferentsPotInt = new List<float>();

        //Les ressources xaml
        public ResourceManager maRM;

        //La Fenetre du alsazo
        public Alsazo fenetre;

        /// <summary>
        /// Parameter objects read by the console, stabilisateur and franchissement tools (position,
        /// mode, taille, action); the click handlers use whatever values they hold at click time.
        /// </summary>
        public ParamConsole paramConsole;
        public ParamStabilisateur paramStab;
        public ParamDegagement paramDegagement;
        //Enumeration des tools
        public enum Tools { Diag, Console, Cotation, Stabilisateur, Franchissement, Acces, PassagePieton, Palette, Diagonale, None };
        public bool isVersionClient;
        /// <summary>
        /// Chooses which modif* method the click handlers call, and which hint
        /// majAffichageClicOption shows.
        /// </summary>
        public Tools activeTool;

        /// <summary>
        /// Per-post weight details for the front (Av) and back (Ar) posts; they are filled outside
        /// the code shown here and read by the PlusCharges helpers.
        /// </summary>
        public List<PoidsDetails> listePoteauxAv = new List<PoidsDetails>();
        public List<PoidsDetails> listePoteauxAr = new List<PoidsDetails>();

        /// <summary>
        /// Rebuilt from scratch on each call to majListePoteauxAvPlusCharges or
        /// majListePoteauxArPlusCharges; they hold the posts whose weight equals
        /// structureMulti.poidsPoteau.calculTotal.
        /// </summary>
        public List<PoidsDetails> listePoteauxAvPlusCharges = new List<PoidsDetails>();
        public List<PoidsDetails> listePoteauxArPlusCharges = new List<PoidsDetails>();

        public om_Liste maListe;
        /// <summary>
        /// When set to "inverse", true is passed to the addDiago* calls in modifDiagNiv; any other
        /// value passes false.
        /// </summary>
        public string optionDessinDiag = "classique";

        /// <summary>
        /// Unlike the two-argument constructor, this one does not assign structureMulti or maListe,
        /// so methods that read those must wait until they are set.
        /// </summary>
        public AlsazoControleur()
        {
            // Translated UI strings come from this resource set, looked up by key through
            // maRM.GetString throughout the controller.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            paramConsole = new ParamConsole();
            paramDegagement = new ParamDegagement();
            paramStab = new ParamStabilisateur();
        }

        /// <summary>
        /// Binds the controller to the structure it edits and to the list; each tool starts with
        /// fresh parameter objects.
        /// </summary>
        public AlsazoControleur(om_AlsazoV2 alsazo, om_Liste _maListe)
        {
            structureMulti = alsazo;
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            paramConsole = new ParamConsole();
            paramDegagement = new ParamDegagement();
            paramStab = new ParamStabilisateur();
            maListe = _maListe;
        }

        /// <summary>
        /// Builds a short label naming the most loaded posts. Example: Ar holds index 3 and Av
        /// holds indexes 1 and 5, so the total is 3 and gives "poteaux", and the result is "poteaux
        /// int P3, ext P1, P5,". Every index keeps its trailing comma, and with no matching post
        /// the result is just "poteau".
        /// </summary>
        public string poteauxIntExtPlusCharges()
        {
            string result = "";
            // Both lists are rebuilt first, so the label reflects the current weights rather than
            // the result of an earlier call.
            majListePoteauxAvPlusCharges();
            majListePoteauxArPlusCharges();
            // Plural as soon as the two lists hold more than one post in total; one or zero posts
            // give the singular.
            if (listePoteauxAvPlusCharges.Count + listePoteauxArPlusCharges.Count > 1)
            {
                result = "poteaux";
            }
            else
            {
                result = "poteau";
            }

            // Interior (Ar) posts are listed before exterior (Av) posts.
            if(listePoteauxArPlusCharges.Count > 0)
            {
                result += " int";
                foreach (var tige in listePoteauxArPlusCharges)
                {
                    result += " P" + tige.index + ",";
                }

            }
            if(listePoteauxAvPlusCharges.Count > 0)
            {
                result += " ext";
                foreach (var tige in listePoteauxAvPlusCharges)
                {
                    result += " P" + tige.index + ",";
                }
            }

            return result;
            
        }

        /// <summary>
        /// Same refresh as poteauxIntExtPlusCharges, but returns only how many posts match, across
        /// both sides.
        /// </summary>
        public int countPoteauxIntExtPlusCharges()
        {
            int count = 0;
            majListePoteauxAvPlusCharges();
            majListePoteauxArPlusCharges();


            count += listePoteauxArPlusCharges.Count;
            count += listePoteauxAvPlusCharges.Count;

            return count;
        }

        /// <summary>
        /// Keeps the Av posts whose weight, rounded to two decimals, equals the rounded reference.
        /// Example: 152.004 and 152.001 both round to 152.00 and therefore match.
        /// </summary>
        public void majListePoteauxAvPlusCharges()
        {
            float poidsPoteauMax = structureMulti.poidsPoteau.calculTotal;
            listePoteauxAvPlusCharges.Clear();
            foreach (PoidsDetails p in listePoteauxAv)
            {
                // Math.Round widens the float values to double before rounding to two places.
                if (Math.Round(p.calculTotal, 2) == Math.Round(poidsPoteauMax, 2))
                {
                    listePoteauxAvPlusCharges.Add(p);
                }
            }
        }

        /// <summary>
        /// Keeps the Ar posts whose float weight is exactly equal to the reference, with no
        /// rounding, unlike the Av version.
        /// </summary>
        public void majListePoteauxArPlusCharges()
        {
            float poidsPoteauMax = structureMulti.poidsPoteau.calculTotal;
            listePoteauxArPlusCharges.Clear();
            foreach (PoidsDetails p in listePoteauxAr)
            {
                if (p.calculTotal == poidsPoteauMax)
                {
                    listePoteauxArPlusCharges.Add(p);
                }
            }
        }

        /// <summary>
        /// Comportement lors du click sur un niveau de la forme de l'échafaudage
        /// </summary>
        /// <param name="niv">Niveau cliqué par l'utilisateur</param>
        public void clickNiveau(IMultidirectionnel niv, object sender, MouseButtonEventArgs e)
        {
            // Permet d'ajouter une diagonale sur un niveau
            if (activeTool == Tools.Diag)
            {
                // Adds or removes diagonals for the clicked level, or for its whole maille when
                // the top level is clicked.
                modifDiagNiv(niv);
                // A manual diagonal edit clears structureMulti.isDiagoAuto.
                structureMulti.isDiagoAuto = false;
            }
            // Permet d'ajouter un acces sur un niveau
            else if (activeTool == Tools.Acces)
            {
                modifAccesNiv(niv);
            }            // Permet d'ajouter une console sur un niveau
            else if (activeTool == Tools.Console)
            {
                // Consoles are not placed on stabilisateur levels or on the first level of the
                // maille.
                if (!(niv is NiveauStabilisateur) && niv != niv.myMaille.niveaux.First())
                    modifConsoleNiv(niv);
            }
            // Permet d'ajouter un stabilisateur sur un niveau
            else if (activeTool == Tools.Stabilisateur)
            {
                //On ne peut pas ajouter un stabilisateur en haut du crabe
                //Alors si on clique sur l'avant dernier niveau, on vas chercher le niveau en dessous 
                if (niv == niv.myMaille.niveaux.Last())
                {
                    // Example with five levels: a click on index 4 is moved to index 3, and a
                    // click on index 0 (next branch) is moved to index 1. The stabilisateur
                    // therefore always starts from an inner level.
                    niv = (IMultidirectionnel)niv.myMaille.niveaux[niv.myMaille.niveaux.IndexOf(niv) - 1];
                }
                //Si on clique sur le niveau 0
                else if (niv == niv.myMaille.niveaux.First())
                {
                    //On prend le niveau au dessus
                    niv = (IMultidirectionnel)niv.myMaille.niveaux[niv.myMaille.niveaux.IndexOf(niv) + 1];
                }
                modifStabilisateur(niv);

            }
            //Permet d'ajouter un franchissement sur un niveau
            else if (activeTool == Tools.Franchissement)
            {
                // Franchissement is ignored on the top level of a maille.
                if (niv != niv.myMaille.niveaux.Last())
                {
                    modifFranchissement(niv, sender, e);
                }

            }            //Permet d'ajouter un passage pieton sur un niveau
            else if (activeTool == Tools.PassagePieton)
            {
                modifPassagePieton(niv);
            }

            // Runs for every tool, including when nothing changed, so fenetre must be attached
            // before any level click.
            fenetre.refresh();
        }

        /// <summary>
        /// Shows the hint for the active tool; Cotation and Palette have no dedicated text and fall
        /// back to "AlsazoClic_Aucun". Does nothing while no window is attached.
        /// </summary>
        public void majAffichageClicOption()
        {
            if (fenetre != null)
            {
                if (activeTool == Tools.Franchissement)
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_franchissement");
                }
                else if (activeTool == Tools.Diag)
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_Diag");
                }
                else if (activeTool == Tools.Acces)
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_Acces");
                }
                else if (activeTool == Tools.Stabilisateur)
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_Stab");
                }
                else if (activeTool == Tools.Console)
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_Console");
                }
                else if (activeTool == Tools.PassagePieton)
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_PassagePieton");
                }
                else
                {
                    fenetre.actionClickText.Text = maRM.GetString("AlsazoClic_Aucun");
                }

            }
        }

        /// <summary>
        /// Toggles the norm-height warning. The tooltip text is always the "ErreurHauteurNorme"
        /// resource, and isWarning shows or hides both the tooltip and the warning_mesure element
        /// together.
        /// </summary>
        public void setWarningText(bool isWarning, string Valeur)
        {
            TextBlock tb = new TextBlock();
            tb.Text = maRM.GetString("ErreurHauteurNorme");
            tb.TextWrapping = TextWrapping.Wrap;
            tb.FontSize = 15;

            // FindResource looks up the window's resources and throws if "WarningToolType" cannot
            // be found.
            ToolTip t = (ToolTip)fenetre.FindResource("WarningToolType");
            if (isWarning)
            {
                t.Content = tb;
                t.Visibility = Visibility.Visible;
                fenetre.warning_mesure.Visibility = Visibility.Visible;
            }
            else
            {
                t.Content = tb;
                t.Visibility = Visibility.Hidden;
                fenetre.warning_mesure.Visibility = Visibility.Hidden;
            }
        }

        /// <summary>
        /// Side-view counterpart of clickNiveau; liste holds the levels hit by one click, and
        /// liste[0] decides the index and the maille checks. Only one branch can match, because
        /// activeTool has a single value.
        /// </summary>
        public void clickNiveauCote(List<IMultidirectionnel> liste)
        {
            if (activeTool == Tools.Diag)
            {
                modifDiagNivCote(liste);
            }
            if (activeTool == Tools.Console)
            {
                modifConsoleNivCote(liste);
            }
            //Permet d'ajouter un stabilisateur sur un niveau
            if (activeTool == Tools.Stabilisateur)
            {
                //Les stabilisateurs sont uniquement disponible dans la vue de dessous
                if (liste[0].myMaille.myFile == structureMulti.structure.rows[0] || liste[0].myMaille.myFile == structureMulti.structure.rows[2])
                {
                    //On ne peut pas ajouter un stabilisateur en haut du crabe
                    //Alors si on clique sur l'avant dernier niveau, on vas chercher le niveau en dessous 
                    if (liste[0] == liste[0].myMaille.niveaux.Last())
                    {
                        List<IMultidirectionnel> newListe = new List<IMultidirectionnel> { };
                        // k is the index of liste[0] in its own maille, and every entry is moved
                        // to index k-1 of its own maille, which assumes all mailles share the same
                        // level layout. The caller's list is overwritten in place.
                        int k = liste[0].myMaille.niveaux.IndexOf(liste[0]);
                        for (int i = 0; i < liste.Count; i++)
                        {
                            INiveau niv = liste[i].myMaille.niveaux[k - 1];
                            liste[i] = (IMultidirectionnel)niv;
                        }
                    }
                    //Si on clique sur le niveau 0
                    else if (liste[0] == liste[0].myMaille.niveaux.First())
                    {
                        List<IMultidirectionnel> newListe = new List<IMultidirectionnel> { };
                        // Same shift as above, upward to k+1, so that level 0 is never passed on.
                        int k = liste[0].myMaille.niveaux.IndexOf(liste[0]);
                        for (int i = 0; i < liste.Count; i++)
                        {
                            INiveau niv = liste[i].myMaille.niveaux[k + 1];
                            liste[i] = (IMultidirectionnel)niv;
                        }
                    }
                    modifStabilisateurCote(liste);
                }

            }

            fenetre.refresh();
        }

        /// <summary>
        /// Returns "6" as soon as any maille of rows[1] is at least 2.5 long, otherwise "5".
        /// Example: lengths 2.07 and 2.57 give "6", and lengths 2.07 and 1.57 give "5".
        /// </summary>
        public string getClassePlancher()
        {
            string classe = "5";
            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                if (maille.longueur >= 2.5)
                {
                    return "6";
                }
            }
            return classe;
        }

        /// <summary>
        /// Returns "4" when some maille of rows[1] at least 3 long has a level with isAcces set,
        /// otherwise "5"; a long maille without access does not count.
        /// </summary>
        public string getClasseTrappe()
        {
            string classe = "5";
            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                if (maille.longueur >= 3f)
                {
                    foreach (INiveau n in maille.niveaux)
                    {
                        if (n.isAcces)
                        {
                            return "4";
                        }
                    }
                }
            }
            return classe;
        }

        /// <summary>
        /// Longest rows[1] maille that holds an access level, or 0 when there is none. Example: 2.5
        /// with access, 3.07 without, then 2.07 with access gives 2.5, because 3.07 is skipped for
        /// lack of access and 2.07 is not larger.
        /// </summary>
        public float getTrappeMax()
        {
            float longueurMax = 0f;
            foreach (MailleVolume maille in structureMulti.structure.rows[1].mailles)
            {
                // Only mailles longer than the current best are searched for access, so shorter
                // ones cost nothing.
                if (maille.longueur > longueurMax)
                {
                    foreach (INiveau n in maille.niveaux)
                    {
                        if (n.isAcces)
                        {
                            longueurMax = maille.longueur;
                        }
                    }
                }
            }
            return longueurMax;
        }

        private void modifDiagNiv(IMultidirectionnel niv)
        {
            try
            {
                // getUpperNiveau is used to spot the top level: a null result switches from a
                // single-level toggle to a toggle of the whole maille.
                IMultidirectionnel nivSup = (IMultidirectionnel)niv.myMaille.getUpperNiveau(niv);

                // b sets the orientation passed to every addDiago* call below.
                bool b = optionDessinDiag == "inverse";
                if (nivSup != null)
                {
                    // The exterior diagonal drives the toggle, and the interior one follows it
                    // only when the structure has isDiagInt set.
                    if (niv.isDiagoExt)
                    {
                        niv.rmDiagoExt();
                        if (structureMulti.structure.isDiagInt)
                        {
                            niv.rmDiagoInt();
                        }
                    }
                    else
                    {
                        niv.addDiagoExt(b);
                        if (structureMulti.structure.isDiagInt)
                        {
                            niv.addDiagoInt(b);
                        }

                    }

                }
                else
                {
                    // Whole-maille toggle: if any level already has an exterior diagonal, all are
                    // removed; otherwise all levels get one. Example: one diagonal out of four
                    // levels makes isDiagoExt false and clears all four.
                    bool isdiagoExt = false;
                    foreach (INiveau n in niv.myMaille.niveaux)
                    {
                        if (((IMultidirectionnel)n).isDiagoExt)
                        {
                            isdiagoExt = true;
                            break;
                        }

                    }
                    // The maille flag is stored first and then read back, so the loop applies one
                    // decision to every level.
                    niv.myMaille.isDiagoExt = !isdiagoExt;
                    //En fonction de si la maille contient déjà ou pas des diaginales 
                    bool mailleDiagoExt = niv.myMaille.isDiagoExt;
                    foreach (IMultidirectionnel n in niv.myMaille.niveaux)
                    {
                        if (!mailleDiagoExt)
                        {
                            n.rmDiagoExt();
                            if (structureMulti.structure.isDiagInt)
                            {
                                n.rmDiagoInt();
                            }
                        }
                        else
                        {
                            n.addDiagoExt(b);
                            if (structureMulti.structure.isDiagInt)
                            {
                                n.addDiagoInt(b);
                            }
                        }
                    }
                }
            }
            catch
            { }
        }
        private void modifAccesNiv(IMultidirectionnel niv)
        {
            try
            {
                // These four level lengths are refused with a fixed message and nothing changes.
                if (niv.longueurNiv == 35 || niv.longueurNiv ==50 || niv.longueurNiv == 70 || niv.longueurNiv == 180)
                {
                    MessageBox.Show("Longueur de maille incorrect, impossible de placer un acces sur une maille de longueur 35, 50 , 70 ou 180");
                }
                else
                {
                    IMultidirectionnel nivSup = (IMultidirectionnel)niv.myMaille.getUpperNiveau(niv);
                    IMultidirectionnel nivInf = (IMultidirectionnel)niv.myMaille.getLowerNiveau(niv);
                    // When there is an upper level and planchers are on every level, only that
                    // upper level gets setAcces, not the clicked one.
                    if (nivSup != null && structureMulti.isPlancherTousNiv == true)
                    {
                        nivSup.setAcces();

                    }
                    else
                    {
                        // Otherwise the access of the whole maille is flipped: it turns on if no
                        // level has access and off if any level does, then setAccesAll runs on
                        // each level.
                        bool isAcces = false;
                        foreach (INiveau n in niv.myMaille.niveaux)
                        {
                            if (((IMultidirectionnel)n).isAcces)
                            {
                                isAcces = true;
                                break;
                            }
                        }
                        niv.myMaille.isAcces = !isAcces;
                        foreach (IMultidirectionnel n in niv.myMaille.niveaux)
                        {
                            n.setAccesAll();
                            // When the access is turned off and planchers are not on every level,
                            // each level except the last loses its plancher.
                            if (structureMulti.isPlancherTousNiv == false && niv.myMaille.isAcces == false && n != n.myMaille.niveaux.Last())
                            {
                                n.plancher = null;
                            }
                        }
                    }
                }

            }
            catch { }
        }
        /// <summary>
        /// Front-view console edit. It uses the levels at the same index in the first and last
        /// mailles of the row and checks the left and right end mailles for stabilisateurs. Nothing
        /// happens on a level without a lower one.
        /// </summary>
        private void modifConsoleNiv(IMultidirectionnel niv)
        {

            try
            {
                IMultidirectionnel nivInf = (IMultidirectionnel)niv.myMaille.getLowerNiveau(niv);
                bool placerSecondeLigne = structureMulti.isPlancherTousNiv;
                if (nivInf != null)
                {
                    // Consoles are edited only when planchers are on every level or the clicked
                    // level is a NiveauCrabHaut.
                    if (placerSecondeLigne || niv is NiveauCrabHaut)
                    {
                        int index = niv.myMaille.niveaux.IndexOf(niv);
                        // The casts to NiveauCrab throw for other level types, and the catch below
                        // discards the exception.
                        NiveauCrab n = (NiveauCrab)niv.myMaille.myFile.mailles[0].niveaux[index];
                        NiveauCrab n2 = (NiveauCrab)niv.myMaille.myFile.mailles.Last().niveaux[index];
                        INiveau nivGauche = n.myMaille.myFile.myStructure.extremiteGauche.niveaux[index];
                        //Si le niveau gauche est un type stabilisateur, alors on ne peut pas ajouter de console a gauche
                        if (!(nivGauche is NiveauStabilisateur) && !(nivGauche is NiveauStabilisateurHaut))
                        {//Ajouter la console en face gauche
                            if (paramConsole.activePosition == ParamConsole.Position.Gauche || paramConsole.activePosition == ParamConsole.Position.Toutes)
                            {
                                // In "add" mode, widths of 35, 50 and 180 are skipped without a
                                // message. Any other mode removes the console, but only if the end
                                // level is already a NiveauConsole.
                                if (paramConsole.mode == "add")
                                {
                                    if (niv.largeurNiv != 35 && niv.largeurNiv != 50 && niv.largeurNiv != 180)
                                    {
                                        n.addConsoleG(paramConsole);
                                    }
                                }
                                else if (nivGauche is NiveauConsole)
                                {
                                    n.rmConsoleG();
                                }
                            }
                        }

                        INiveau nivDroit = n2.myMaille.myFile.myStructure.extremiteDroite.niveaux[index];
                        //Si le niveau droit est un stabilisateur, alors on ne peut pas ajouter une console à droite
                        if (!(nivDroit is NiveauStabilisateur) && !(nivDroit is NiveauStabilisateurHaut))
                        {//Ajouter la console en face droite
                            if (paramConsole.activePosition == ParamConsole.Position.Droite || paramConsole.activePosition == ParamConsole.Position.Toutes)
                            {
                                if (paramConsole.mode == "add")
                                {
                                    if (niv.largeurNiv != 35 && niv.largeurNiv != 50 && niv.largeurNiv != 180)
                                    {
                                        n2.addConsoleD(paramConsole);
                                    }
                                }
                                else if (nivDroit is NiveauConsole)
                                {
                                    n2.rmConsoleD();
                                }
                            }
                        }

                    }
                }
            }
            catch
            { }
        }

        /// <summary>
        /// Permet si le franchissement ne contient pas d'acces depuis le dessus, d'ajouter ou retirer une solution de franchissement
        /// </summary>
        /// <param name="niv">Niveau</param>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void modifFranchissement(IMultidirectionnel niv, object sender, MouseButtonEventArgs e)
        {
            // Existing consoles take priority over existing stabilisateurs: only the first
            // matching check shows its box. Yes opens the page of the blocking element and
            // highlights its button, and No cancels.
            if (structureMulti.containConsole())
            {
                MessageBoxResult mbr = MessageBox.Show(maRM.GetString("AjoutFranchissementImpossibleConsole"), "", MessageBoxButton.YesNo);
                if (mbr == MessageBoxResult.Yes)
                {
                    fenetre.pageOutil.Content = new PageConsoles(this);
                    fenetre.colorierButton();
                    fenetre.consolePage.Background = Brushes.LightSteelBlue;
                    return;
                }
                else if (mbr == MessageBoxResult.No)
                {
                    return;
                }

            }
            else if (structureMulti.containStab())
            {
                MessageBoxResult mbr = MessageBox.Show(maRM.GetString("AjoutFranchissementImpossibleStab"), "", MessageBoxButton.YesNo);
                if (mbr == MessageBoxResult.Yes)
                {
                    fenetre.pageOutil.Content = new PageStabilisateur(this);
                    fenetre.colorierButton();
                    fenetre.stabilisateurPage.Background = Brushes.LightSteelBlue;
                    return;
                }
                else if (mbr == MessageBoxResult.No)
                {
                    return;
                }


            }

            // Poutre and MoiseDiag both go to creerFranchissementDroite, Suppr removes the
            // franchissement, and any other action creates a single one.
            if (paramDegagement.action == ParamDegagement.Action.Suppr)
            {
                supprFranchissement(niv);
            }
            else if (paramDegagement.action == ParamDegagement.Action.Poutre)
            {
                creerFranchissementDroite(niv);
            }            
            else if (paramDegagement.action == ParamDegagement.Action.MoiseDiag)
            {
                creerFranchissementDroite(niv);
            }            
            else
            {
                creerFranchissementUnique(niv);
            }

        }

        /// <summary>
        /// Side-view console edit for every level in liste; Droite/Toutes edits the exterior side
        /// against rows[0], and Gauche/Toutes edits the interior side against rows[2].
        /// </summary>
        private void modifConsoleNivCote(List<IMultidirectionnel> liste)
        {
            //Si l'element cliqué n'est pas un niveau sol
            if (liste[0].myMaille.niveaux.IndexOf(liste[0]) > 0)

            {
                // An existing franchissement blocks consoles; Yes opens its page, and No returns
                // without changes.
                if (structureMulti.containFranchissement())
                {
                    MessageBoxResult mbr = MessageBox.Show(maRM.GetString("AjoutConsoleImpossiblePoutre"), "", MessageBoxButton.YesNo);
                    if (mbr == MessageBoxResult.Yes)
                    {
                        fenetre.pageOutil.Content = new PageFranchissement(this);
                        fenetre.colorierButton();
                        fenetre.franchissementPage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (mbr == MessageBoxResult.No)
                    {
                        return;
                    }

                }
                // The index of the first clicked level is used to test the level at the same
                // height in the first maille of rows[0] and rows[2].
                int index = liste[0].myMaille.niveaux.IndexOf(liste[0]);
                try
                {
                    //S'il y a des consoles à chaque maille, et qu'il y a des plancher tout les niveaux
                    if (structureMulti.isPlancherTousNiv || liste.First() is NiveauCrabHaut)
                    {
                        foreach (var n in liste)
                        {
                            //Rajoute console exterieur
                            if (paramConsole.activePosition == ParamConsole.Position.Droite || paramConsole.activePosition == ParamConsole.Position.Toutes)
                            {
                                if (paramConsole.mode == "add")
                                {
                                    // Adding is refused when that side's first maille has a
                                    // stabilisateur at this height, or when the level length is
                                    // 35, 50 or 180.
                                    if (!(structureMulti.structure.rows[0].mailles[0].niveaux[index] is NiveauStabilisateur) && !(structureMulti.structure.rows[0].mailles[0].niveaux[index] is NiveauStabilisateurHaut) && n.longueurNiv != 35 && n.longueurNiv != 50 && n.longueurNiv != 180)
                                    {
                                        n.addConsoleExt(paramConsole);
                                        n.myMaille.getAfterNiveau(n);
                                    }

                                }
                                else if (n.myMaille.getAfterNiveau(n) is NiveauConsole)
                                {
                                    n.rmConsoleExt();
                                }
                            }
                            //Rajoute console interieur
                            if (paramConsole.activePosition == ParamConsole.Position.Gauche || paramConsole.activePosition == ParamConsole.Position.Toutes)
                            {
                                if (paramConsole.mode == "add")
                                {
                                    if (!(structureMulti.structure.rows[2].mailles[0].niveaux[index] is NiveauStabilisateur) && !(structureMulti.structure.rows[2].mailles[0].niveaux[index] is NiveauStabilisateurHaut) && n.longueurNiv != 35 && n.longueurNiv != 50 && n.longueurNiv != 180)
                                    {
                                        n.addConsoleInt(paramConsole);
                                        n.myMaille.getBeforeNiveau(n);
                                    }

                                }
                                else if (n.myMaille.getBeforeNiveau(n) is NiveauConsole)
                                {
                                    n.rmConsoleInt();
                                }
                            }
                        }



                        //On modifie la largeur des cotes en fonction de la largeur de la maille la plus large
                        if (paramConsole.activePosition == ParamConsole.Position.Droite || paramConsole.activePosition == ParamConsole.Position.Toutes)
                        {
                            reglerLargeurConsole(structureMulti.structure.rows[0]);
                        }
                        if (paramConsole.activePosition == ParamConsole.Position.Gauche || paramConsole.activePosition == ParamConsole.Position.Toutes)
                        {
                            reglerLargeurConsole(structureMulti.structure.rows[2]);
                        }
                    }

                }
                catch (Exception ex)
                { }

            }


        }

        /// <summary>
        /// Permet de régler la largeur des consoles, on vas les redéfinir en fonction de si il y a quelque chose à placer au niveau supérieur de la maille
        /// </summary>
        public void reglerLargeurConsole(StructureRow row)
        {

            //On recupere la largeur (hauteur?) de la maille la plus large 
            int nbMax = 35;



            // Width rule: when the first maille of the row holds a console, the largest largeurNiv
            // of its levels is used, with a minimum of 35; otherwise it is a fixed 70. Example:
            // widths 35, 50 and 35 give 50.
            if (row.mailles[0].contientConsole() == true)
            {
                foreach (INiveau n in row.mailles[0].niveaux)
                {
                    if (n.largeurNiv > nbMax)
                    {
                        nbMax = n.largeurNiv;
                    }


                }
            }
            else
            {
                nbMax = 70;
            }

            // The row is shifted by the chosen width before the whole structure is rebuilt.
            decalageRowY(row, nbMax);

            //Une fois qu'on a effectué n'importe quelle action sur les consoles, on redéfini la structure
            redefineStructure();
        }
        /// <summary>
        /// Placer un stabilisateur sur un niveau
        /// </summary>
        /// <param name="niv">Niveau cliqué</param>
        public void modifStabilisateur(IMultidirectionnel niv)
        {
            // In "add" mode the blocks are checked in order: passage piéton, then franchissement
            // (only one of these two can show), then a console below in the front view. Yes on any
            // of them opens the matching page.
            if (paramStab.mode == "add")
            {

                if (structureMulti.structure.isPassagePieton)
                {

                    MessageBoxResult mbr = MessageBox.Show(maRM.GetString("AjoutStabilisateurImpossible"), "", MessageBoxButton.YesNo);
                    if (mbr == MessageBoxResult.Yes)
                    {
                        fenetre.pageOutil.Content = new PagePassagePieton(this);
                        fenetre.colorierButton();
                        fenetre.passagePietonPage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (mbr == MessageBoxResult.No)
                    {
                        return;
                    }

                }
                else if (structureMulti.containFranchissement())
                {
                    MessageBoxResult mbr = MessageBox.Show(maRM.GetString("AjoutStabilisateurImpossibleFranchissement"), "", MessageBoxButton.YesNo);
                    if (mbr == MessageBoxResult.Yes)
                    {
                        fenetre.pageOutil.Content = new PageFranchissement(this);
                        fenetre.colorierButton();
                        fenetre.franchissementPage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (mbr == MessageBoxResult.No)
                    {
                        return;
                    }

                }
                if (isConsoleDessousVueFace(niv) == true)
                {
                    MessageBoxResult mbr = MessageBox.Show(maRM.GetString("AjoutStabilisateurImpossibleConsole"), "", MessageBoxButton.YesNo);
                    if (mbr == MessageBoxResult.Yes)
                    {
                        fenetre.pageOutil.Content = new PageConsoles(this);
                        fenetre.colorierButton();
                        fenetre.consolePage.Background = Brushes.LightSteelBlue;
                        return;
                    }
                    else if (mbr == MessageBoxResult.No)
                    {
                        return;
                    }
                }
                // A maille with fewer than three levels cannot take a stabilisateur, because it
                // needs at least a bottom, a top and the level clicked.
                if (niv.myMaille.nbNiveaux < 3)
                {
                    MessageBox.Show(maRM.GetString("Stab1SeulNiv"), "");
                    return;
                }

                //On supprime les stabilisateurs dessus


                rmStabilisateurDessus(niv);
                AddStabilisateur(niv);

            }
            else //Elseif supprimer
            {


                // Any mode other than "add" clears the levels above and then removes the
                // stabilisateur itself.
                rmStabilisateurDessus(niv);
                rmStabilisateur(niv);

            }
            // This refresh happens in addition to the one that clickNiveau runs afterwards.
            fenetre.refresh();
        }

        /// <summary>
        /// True when niv or any level below it in its maille is a NiveauConsoleG or NiveauConsoleD;
        /// the scan goes downward from niv's index to 0. A level not found in the maille gives
        /// index -1 and returns false.
        /// </summary>
        public bool isConsoleDessousVueFace(INiveau niv)
        {
            for (int i = niv.myMaille.niveaux.IndexOf(niv); i >= 0; i--)
                {
                INiveau n = niv.myMaille.niveaux[i];
                if (n is NiveauConsoleG || n is NiveauConsoleD)
                {
                    return true;
                }
            }
            return false;


            
        }
        public void AddStabilisateur(IMultidirectionnel niv){
            // Only the left or right end maille can take a stabilisateur; a click on any other
            // maille changes nothing.
            if (niv.myMaille == niv.myMaille.myFile.myStructure.extremiteDroite || niv.myMaille == niv.myMaille.myFile.myStructure.extremiteGauche)
            {

                

                //Update de la valeur de refcontrole
                MailleVolume mailleVolume = niv.myMaille;
                // The end maille is resized to paramStab.taille, then the structure ends are
                // updated before levels are replaced.
                this.modifLongueurMaille(mailleVolume, this.paramStab.taille, this.getIndexLongueur(paramStab.taille));
                structureMulti.majExtremite();

                int index = mailleVolume.niveaux.IndexOf(niv);

                bool isGauche = mailleVolume == mailleVolume.myFile.myStructure.extremiteGauche;
                if (isGauche)
                {
                    // On the left end the maille starts at minus the size divided by 100. Example:
                    // taille 150 gives X1 = -1.5.
                    mailleVolume.X1 = -(float)this.paramStab.taille/(float)100;
                }
                //Changer les niveaux
                int i = 0;

                //Le premier est toujours un stab bas
                IMultidirectionnel nivCourant = (IMultidirectionnel)mailleVolume.niveaux[i].copier();
                // Each replacement wraps a copy of the old level. Example for index 3: level 0
                // becomes Bas, levels 1 and 2 become NiveauStabilisateur, and level 3 becomes
                // Haut.
                mailleVolume.niveaux[i] = new NiveauStabilisateurBas(nivCourant);

                IMultidirectionnel c1 = (IMultidirectionnel)mailleVolume.niveaux[i];
                // The diagonal orientation is !isGauche, so the left and right ends get opposite
                // directions; the side diagonal is G on the left and D on the right.
                c1.addDiagoExt(!isGauche);
                c1.addDiagoInt(!isGauche);
                if (isGauche)
                {
                    c1.addDiagoG(!isGauche);
                }
                else
                {
                    c1.addDiagoD(!isGauche);
                }
                i++;

                //Les niveaux entre
                
                
                for(; i< index; i++)
                {
                    IMultidirectionnel nivC = (IMultidirectionnel)mailleVolume.niveaux[i].copier();
                    mailleVolume.niveaux[i] = new NiveauStabilisateur(nivC);


                    IMultidirectionnel c2 = (IMultidirectionnel)mailleVolume.niveaux[i];
                    c2.addDiagoExt(!isGauche);
                    c2.addDiagoInt(!isGauche);
                    if (isGauche)
                    {
                        c2.addDiagoG(!isGauche);
                    }
                    else
                    {
                        c2.addDiagoD(!isGauche);
                    }



                }

                //Le niveau d'apres est le dernier stabilisateur
                IMultidirectionnel nivCourant3 = (IMultidirectionnel)mailleVolume.niveaux[index].copier();
                mailleVolume.niveaux[index] = new NiveauStabilisateurHaut(nivCourant3);
                // After the loop, i equals index whenever index is at least 1, so c3 is the new
                // Haut level. Unlike the lower levels, it gets only exterior and interior
                // diagonals.
                IMultidirectionnel c3 = (IMultidirectionnel)mailleVolume.niveaux[i];
                mailleVolume.isStabilisateur = true;

                c3.addDiagoExt(!isGauche);
                c3.addDiagoInt(!isGauche);

                //Update de la valeur max de refcontrole
                structureMulti.majExtremite();


            }

        }
        /// <summary>
        /// For an end maille, every level above niv that is a NiveauStabilisateur or
        /// NiveauStabilisateurHaut is replaced by a NiveauVide built from a copy. Levels at or
        /// below niv, and other mailles, are left untouched.
        /// </summary>
        public void rmStabilisateurDessus(IMultidirectionnel niv)
        {
            if (niv.myMaille == niv.myMaille.myFile.myStructure.extremiteDroite || niv.myMaille == niv.myMaille.myFile.myStructure.extremiteGauche)
            {//On supprime les stabilisateur à la mailles au dessus du stabilisateur
                MailleVolume mailleVolume = niv.myMaille;
                for (int i = mailleVolume.niveaux.IndexOf(niv) + 1; i < mailleVolume.niveaux.Count; i++)
                {

                    if (mailleVolume.niveaux[i] is NiveauStabilisateur || mailleVolume.niveaux[i] is NiveauStabilisateurHaut)
                    {
                        IMultidirectionnel nivC = (IMultidirectionnel)mailleVolume.niveaux[i].copier();
                        mailleVolume.niveaux[i] = new NiveauVide(nivC);
                    }

                }
                //Update de la valeur max de refcontrole
                structureMulti.majExtremite();


            }
        }





    }
}

using ClosedXML.Excel;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    /// <summary>
    /// Fenetre de creation des degagements
    /// </summary>
    public partial class ENT_Degagement : Form
    {
        /// <summary>
        /// Resource lookup for the error message shown when validation fails; the
        /// "ErreurDegagement" key must exist in Noemi.MesTraductions.
        /// </summary>
        private System.Resources.ResourceManager maRM;
        // Définition d'une variable de type ENT_Automatique
        private ENT_Automatique Ent_Auto;
        // Création des listes
        private List<string> cbbHauteur = new List<string>();
        private List<string> cbbHauteurMoiseDiago = new List<string>();
        private List<string> cbbHauteurMoiseDiagoPoutre = new List<string>();
        private List<string> nomCbb1 = new List<string>();
        private List<string> nomCbb2 = new List<string>();
        private List<string> cbbEmplacementD = new List<string>();
        /// <summary>
        /// Tableau contenant le nom des boutons du pan_mailles
        /// </summary>
        private string[] longueurMaille = new string[] { "0 m 35", "0 m 50", "0 m 70", "1 m 00", "1 m 50", "1 m 80", "2 m 00", "2 m 50", "3 m 00" };
        /// <summary>
        /// Total number of bays across all length pickers of the parent form. Every per-bay array
        /// is sized tempCpt + 1, so the last slot sits past the real bays.
        /// </summary>
        private decimal tempCpt;
        /// <summary>
        /// Snapshot of degagementMaille taken before that array is reallocated, so openings already
        /// placed by earlier runs of this dialog survive the resize.
        /// </summary>
        private bool[] tempMaille;
        /// <summary>
        /// Snapshot of hauteurDegagement, kept for the same reason as tempMaille.
        /// </summary>
        private float[] tempHauteur;


        #region ENT_Degagement
        /// <summary>
        /// The parent form is held for the whole dialog life; this dialog reads and writes its
        /// structure and controls directly.
        /// </summary>
        public ENT_Degagement(ENT_Automatique Ent_Automatique)
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // Pour gérer la frame
            InitializeComponent();
            ToolBox.initSocieteForm(this);

            Ent_Auto = Ent_Automatique;
        }
        #endregion ENT_Degagement

        #region Degagement_Load
        /// <summary>
        /// Builds the three height lists, the available bay lengths and the free positions from the
        /// parent form's current state, then copies earlier opening data into arrays resized to the
        /// current bay count.
        /// </summary>
        private void Degagement_Load(object sender, EventArgs e)
        {
            string _mailleString1 = "", _mailleString2 = "";
            // The text is parsed after swapping "." for ",", which assumes a comma-decimal
            // culture; in a dot-decimal culture the parse result would differ.
            float _nombreEval = float.Parse(Ent_Auto.tb_Hauteur.Text.Replace(".", ","));

            // On ajoute les hauteurs aux combobox
            for (; _nombreEval > 1.5; )
            {
                _nombreEval -= (float)0.5;

                if (_nombreEval > 1.5)
                {
                    this.cbbHauteur.Add(_nombreEval.ToString());

                }
            }

            _nombreEval = float.Parse(Ent_Auto.tb_Hauteur.Text.Replace(".", ","));
            // Same rule in 2.0 steps for the braced-bay type. For a total of 4.0 only 2 is kept; a
            // total of 3.5 or less gives an empty list and the braced-bay box is disabled further
            // down.
            for(; _nombreEval > 1.5; )
            {
                _nombreEval -= (float)2.0;

                if (_nombreEval > 1.5)
                {
                    this.cbbHauteurMoiseDiago.Add(_nombreEval.ToString());

                }
            }

            // Braced bay combined with a beam: start two metres lower, step by 2.0, and show each
            // value minus 0.5. For a total of 6.0: 4 gives 3.5, then 2 gives 1.5.
            _nombreEval = float.Parse(Ent_Auto.tb_Hauteur.Text.Replace(".", ",")) - 2;

            for (; _nombreEval > 1.5; _nombreEval -= (float)2.0)
            {
                if (_nombreEval > 1.5)
                {
                    this.cbbHauteurMoiseDiagoPoutre.Add((_nombreEval - 0.5).ToString());

                }
            }

            cbb_Hauteur.DataSource = this.cbbHauteurMoiseDiago;

            if (this.cbbHauteurMoiseDiago.Count == 0)
            {
                cb_MailleDiago.Enabled = false;
            }

            // On boucle sur chaque maille possible en fonction des différentes longueurs du UP
            foreach (NumericUpDown x in Ent_Auto.pan_mailles.Controls)
            {
                // On vérifie que la valeur du UpDown est différente de 0
                if (x.Value != 0)
                {
                    #region Boucle
                    // On met a jour un compteur pour savoir le nombre de mailles total
                    this.tempCpt += x.Value;

                    // Ajout des informations trouvées automatiquement grace au nom du UpDown à la combobox
                    switch (x.Name)
                    {
                        case "num_M035":
                            _mailleString1 = this.longueurMaille[0];
                            _mailleString2 = this.longueurMaille[0];
                            break;
                        case "num_M050":
                            _mailleString1 = this.longueurMaille[1];
                            _mailleString2 = this.longueurMaille[1];
                            break;
                        case "num_M070":
                            _mailleString1 = this.longueurMaille[2];
                            _mailleString2 = this.longueurMaille[2];
                            break;
                        case "num_M100":
                            _mailleString1 = this.longueurMaille[3];
                            _mailleString2 = this.longueurMaille[3];
                            break;
                        case "num_M150":
                            _mailleString1 = this.longueurMaille[4];
                            _mailleString2 = this.longueurMaille[4];
                            break;
                        case "num_M180":
                            _mailleString1 = this.longueurMaille[5];
                            _mailleString2 = this.longueurMaille[5];
                            break;
                        case "num_M200":
                            _mailleString1 = this.longueurMaille[6];
                            _mailleString2 = this.longueurMaille[6];
                            break;
                        case "num_M250":
                            _mailleString1 = this.longueurMaille[7];
                            _mailleString2 = this.longueurMaille[7];
                            break;
                        case "num_M300":
                            _mailleString1 = this.longueurMaille[8];
                            _mailleString2 = this.longueurMaille[8];
                            break;
                    }

                    // Stock le nombre de mailles du UpDownButton
                    Ent_Auto.uneStructure.tempNUPValue[x.TabIndex - 1] = Int32.Parse(x.Value.ToString());

                    // On vérifie qu'il reste des mailles de la maille possible
                    if (Ent_Auto.uneStructure.tempNUPValue[x.TabIndex - 1] - Ent_Auto.uneStructure.NUPValueD[x.TabIndex - 1] != 0)
                    {
                        // On ajouter le résultat possible a la liste pour l'afficher
                        nomCbb1.Add(_mailleString1);
                        // Both lists get the same entries; they are kept apart because each combo
                        // box binds to its own list.
                        nomCbb2.Add(_mailleString2);
                    }

                    #endregion Boucle
                }
            }

            // On vérifie pour le 400
            if (Ent_Auto.uneStructure.tempNUPValue[6] - Ent_Auto.uneStructure.NUPValueD[6] >= 2)
            {
                cb_Poutre400.Enabled = true;
            }
            else
            {
                cb_Poutre400.Enabled = false;
            }

            // On vérifie pour le 500
            if (Ent_Auto.uneStructure.tempNUPValue[7] - Ent_Auto.uneStructure.NUPValueD[7] >= 2)
            {
                cb_Poutre500.Enabled = true;
            }
            else
            {
                cb_Poutre500.Enabled = false;
            }

            // On vérifie pour le 600
            if (Ent_Auto.uneStructure.tempNUPValue[8] - Ent_Auto.uneStructure.NUPValueD[8] >= 2)
            {
                cb_Poutre600.Enabled = true;
            }
            else
            {
                cb_Poutre600.Enabled = false;
            }

            if (Ent_Auto.uneStructure.degagementMaille != null)
            {
                tempMaille = new bool[Ent_Auto.uneStructure.degagementMaille.Length];
                for (int i = 0; i < Ent_Auto.uneStructure.degagementMaille.Length; i++)
                {
                    tempMaille[i] = Ent_Auto.uneStructure.degagementMaille[i];
                }
            }

            // Reallocated to the current bay count plus one. The copy below assumes the old array
            // is not longer than the new one; if bays were removed since the last run, the copy
            // would go out of range.
            Ent_Auto.uneStructure.degagementMaille = new bool[int.Parse(this.tempCpt.ToString()) + 1];

            if (tempMaille != null)
            {
                for (int i = 0; i < tempMaille.Length; i++)
                {
                    Ent_Auto.uneStructure.degagementMaille[i] = tempMaille[i];
                }
            }

            if (Ent_Auto.uneStructure.hauteurDegagement != null)
            {
                tempHauteur = new float[Ent_Auto.uneStructure.hauteurDegagement.Length];
                for (int i = 0; i < Ent_Auto.uneStructure.hauteurDegagement.Length; i++)
                {
                    tempHauteur[i] = Ent_Auto.uneStructure.hauteurDegagement[i];
                }
            }

            // Same resize as degagementMaille; the copy stops at the shorter of the two arrays.
            Ent_Auto.uneStructure.hauteurDegagement = new float[int.Parse(this.tempCpt.ToString()) + 1];

            if (tempHauteur != null)
            {
                for (int i = 0; i < tempHauteur.Length && i < Ent_Auto.uneStructure.hauteurDegagement.Length; i++)
                {
                    Ent_Auto.uneStructure.hauteurDegagement[i] = tempHauteur[i];
                }
            }

            // Ici on boucle sur chaque maille du degagemntMaille afin de trouver les mailles déjà sélectionné avec les précédents
            // dégagements ainsi que les mailles non utilisable (réserver au passage pour poutre400 500 600)
            for (int i = 2; (decimal)i < this.tempCpt - decimal.One; i++)
            {
                if (!Ent_Auto.uneStructure.degagementMaille[i] && !Ent_Auto.uneStructure.degagementMaille[i - 1] && !Ent_Auto.uneStructure.degagementMaille[i - 2] && !Ent_Auto.uneStructure.degagementMaille[i + 1])
                {
                    this.cbbEmplacementD.Add(i.ToString() + " - " + (i + 1).ToString());
                }
            }
            // On tri les liste par ordre croissant
            this.nomCbb1.Sort();
            // Plain string sort; every label has the form "d m dd", so the order matches the
            // lengths.
            this.nomCbb2.Sort();
            // On renseigne les différente liste
            cbb_Maille1.DataSource = this.nomCbb1;
            cbb_Maille2.DataSource = this.nomCbb2;
            cbb_Emplacement.DataSource = this.cbbEmplacementD;

            // Si il reste seulement un emplacement possible pour les mailles on désactive la CombBox
            if (this.cbbEmplacementD.Count == 1)
            {
                cbb_Emplacement.Enabled = false;
            }

            // On vérifie si il reste des mailles dispo du type 0.35 au choix
            if (nomCbb1.Count == 1)
            {
                cbb_Maille1.Enabled = false;
            }
            if (nomCbb2.Count == 1)
            {
                cbb_Maille2.Enabled = false;
            }

            // On bloque le bouton valider tant qu'aucun choix n'est sélectionné
            IfOneCbChecked();
        }
        #endregion Degagement_Load

        #region BT_ValiderD_Click
        /// <summary>
        /// Records the chosen opening in the shared structure: type counts, bay order, heights and
        /// occupancy. It then re-checks whether another opening still fits. The dialog closes even
        /// if an error was reported.
        /// </summary>
        private void BT_ValiderD_Click(object sender, EventArgs e)
        {
            try
            {
                // Reads the first bay number from a label like "12 - 13". Only the first two
                // characters are kept; int.Parse accepts the trailing space of "2 ", so both one-
                // and two-digit numbers work.
                int debutMailleSelectionne = int.Parse(cbb_Emplacement.SelectedValue.ToString().Substring(0, 2));
                int i, j, cpt = 0;

                bool tempBoucleCpt = false;

                int[] tempOrdDegag;

                // On vérifie si les mailles sont disponibles pour chaque CombBox
                string tempMaille1 = cbb_Maille1.SelectedValue.ToString();
                string tempMaille2 = cbb_Maille2.SelectedValue.ToString();

                // Hauteur lue avant toute modification de la structure
                float _hauteurChoisie = float.Parse(cbb_Hauteur.SelectedValue.ToString());

                // On défini degagement a true
                Ent_Auto.uneStructure.isDegagement = true;

                // Un dégagement demandé, on boucle sur tout les maillages demandé en fonction du nom du CBoxButton
                // Si le nom correspond avec l'index on ajout 1 au numUpDown concerné
                // On enregistre aussi la valeur de l'index du tableau concerné afin de générer le bon calepinage

                // On boucle sur le nom de la première CBox
                for (i = 0; i < 9; i++)
                {
                    if (this.longueurMaille[i].Equals(tempMaille1))
                    {
                        break;
                    }
                }

                // On boucle sur le nom de la deuxieme CBox
                for (j = 0; j < 9; j++)
                {
                    if (this.longueurMaille[j].Equals(tempMaille2))
                    {
                        break;
                    }
                }

                // Ajout des 2 sur la même ligne en fonction de l'emplacement
                Ent_Auto.uneStructure.NUPValueD[i] = Ent_Auto.uneStructure.NUPValueD[i] + 1;
                Ent_Auto.uneStructure.NUPValueD[j] += 1;

                // On vérifie si OrdreDegag n'est pas null sinon on l'initialise
                if (Ent_Auto.uneStructure.OrdreDegag == null)
                {
                    // Sized like the other per-bay arrays: bay count plus one.
                    Ent_Auto.uneStructure.OrdreDegag = new int[int.Parse(this.tempCpt.ToString()) + 1];
                }
                // On vérifie si OrdreDegag.Length n'est pas égal au cptTemp on ajoute 2 places au tableau
                else if (Ent_Auto.uneStructure.OrdreDegag.Length != this.tempCpt)
                {
                    tempOrdDegag = new int[int.Parse(this.tempCpt.ToString()) + 1];

                    for (int k = 0; k < Ent_Auto.uneStructure.OrdreDegag.Length - 1; k++)
                    {
                        tempOrdDegag[k] = Ent_Auto.uneStructure.OrdreDegag[k];
                    }
                    Ent_Auto.uneStructure.OrdreDegag = new int[int.Parse(this.tempCpt.ToString()) + 1];
                    Ent_Auto.uneStructure.OrdreDegag = tempOrdDegag;
                }

                Ent_Auto.uneStructure.OrdreMailles = new int[int.Parse(this.tempCpt.ToString()) + 1];
                // On envoi les position de mailles a sauter pour l'emplacement dégagement
                Ent_Auto.uneStructure.OrdreDegag[debutMailleSelectionne - 1] = i + 1;
                Ent_Auto.uneStructure.OrdreDegag[debutMailleSelectionne] = j + 1;

                for (int k = 0; k < 9; k++)
                {
                    // On retire le temp de Notification pour pouvoir les placer dans le OrdreMailles qui est utiliser plus tard
                    Ent_Auto.uneStructure.tempNUPValue[k] -= Ent_Auto.uneStructure.NUPValueD[k];
                    if (Ent_Auto.uneStructure.tempNUPValue[k] != 0)
                    {
                        // On boucle tant que l'on a pas tout remplie
                        for (int u = 0; u < Ent_Auto.uneStructure.tempNUPValue[k]; u++)
                        {
                            // Slots held by an opening are skipped: u is stepped back so the same
                            // bay is placed in the next free slot.
                            if (Ent_Auto.uneStructure.OrdreDegag[cpt] != 0)
                            {
                                u--;
                            }
                            else
                            {
                                Ent_Auto.uneStructure.OrdreMailles[cpt] = k + 1;
                            }
                            cpt++;
                        }
                    }
                }

                // Opening codes are written over the filled order so both bays of each opening
                // keep their fixed position.
                for (int k = 0; k < Ent_Auto.uneStructure.OrdreDegag.Length - 1; k++)
                {
                    if (Ent_Auto.uneStructure.OrdreDegag[k] != 0)
                    {
                        Ent_Auto.uneStructure.OrdreMailles[k] = Ent_Auto.uneStructure.OrdreDegag[k];
                    }
                }

                // Marks the end of the order in the extra slot past the real bays.
                Ent_Auto.uneStructure.OrdreMailles[Ent_Auto.uneStructure.OrdreMailles.Length - 1] = -1;


                Ent_Auto.uneStructure.cptTempM = int.Parse(this.tempCpt.ToString()) - 1;

                // Definir la taille des deux tableaux OrdreAcces et OrdreDiago avec la valeur du cptTempM
                Ent_Auto.uneStructure.OrdreAcces = new bool[int.Parse(this.tempCpt.ToString()) + 1];
                Ent_Auto.uneStructure.OrdreDiago = new bool[int.Parse(this.tempCpt.ToString()) + 1];

                Ent_Auto.uneStructure.NbDegagements++;
                Ent_Auto.lb_NbDegagement.Text = Ent_Auto.uneStructure.NbDegagements.ToString();
                Ent_Auto.uneStructure.degagementMaille[debutMailleSelectionne - 1] = true;
                Ent_Auto.uneStructure.degagementMaille[debutMailleSelectionne] = true;

                float _degHauteurEmp = 0;

                // On vérifie si le dégagement est un type moise, poutre, ou poutre avec moise
                if (cb_MailleDiago.Checked)
                {
                    // On envoi le type du dégagement en fonction des choix
                    if (cb_Poutre400.Checked)
                    {
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 20;
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 20;
                    }
                    else if (cb_Poutre500.Checked)
                    {
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 30;
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 30;
                    }
                    else if (cb_Poutre600.Checked)
                    {
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 40;
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 40;
                    }
                    else
                    {
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 0;
                        Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 0;
                    }
                }
                else if (cb_Poutre400.Checked)
                {
                    Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 2;
                    Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 2;
                    // Beam-only openings add 0.5 to the stored height; see the height line below.
                    _degHauteurEmp = (float)0.5;
                }
                else if (cb_Poutre500.Checked)
                {
                    Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 3;
                    Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 3;
                    _degHauteurEmp = (float)0.5;
                }
                else if (cb_Poutre600.Checked)
                {
                    Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 1] = 4;
                    Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne] = 4;
                    _degHauteurEmp = (float)0.5;
                }

                // On boucle sur tout le tableau afin de trouver 4 valeurs de la suite permettant de justifier un dégagement possible
                for (int k = 2; (decimal)k < this.tempCpt - decimal.One; k++)
                {
                    if (!Ent_Auto.uneStructure.degagementMaille[k] && !Ent_Auto.uneStructure.degagementMaille[k - 1] && !Ent_Auto.uneStructure.degagementMaille[k - 2] && !Ent_Auto.uneStructure.degagementMaille[k + 1])
                    {
                        tempBoucleCpt = true;
                        break;
                    }
                }

                // On bloque l'affichage du bouton dans le fenetre précédente
                if (tempBoucleCpt)
                {
                    Ent_Auto.BT_Degagement.Enabled = true;
                }
                else
                {
                    Ent_Auto.BT_Degagement.Enabled = false;
                }

                Ent_Auto.bt_SupprDegagem.Enabled = true;
                Ent_Auto.bt_VoirDegagem.Enabled = true;

                if (cb_Poutre400.Checked)
                {
                    Ent_Auto.uneStructure.NbPoutre400++;
                }
                else if (cb_Poutre500.Checked)
                {
                    Ent_Auto.uneStructure.NbPoutre500++;
                }
                else if (cb_Poutre600.Checked)
                {
                    Ent_Auto.uneStructure.NbPoutre600++;
                }

                // Height is stored in millimetres in the slot before the opening's first bay
                // (debut - 2), so it does not overwrite the two type codes. Example: a chosen 2.5
                // with a beam alone gives (2.5 + 0.5) * 1000 = 3000.
                Ent_Auto.uneStructure.hauteurDegagement[debutMailleSelectionne - 2] = ((_hauteurChoisie + _degHauteurEmp) * 1000);

                // On bloque les possibilités afin de ne plus pouvoir modifier les UpDwonButton
                Ent_Auto.BloquerNUP();
            }
            catch (Exception ex)
            {
                NoemiError _erreurBT = new NoemiError(maRM.GetString("ErreurDegagement"), "Noemi.Presentation.ENT_Degagement.BT_ValiderD_Click()", ex.Message);
                _erreurBT.ShowError();
                _erreurBT.PushError();
            }
            // Runs after both success and error, so a failed validation closes the dialog without
            // a retry.
            this.Close();
        }
        #endregion BT_ValiderD_Click

        #region BT_Annuler_Click
        /// <summary>
        /// If no opening has been recorded, degagementMaille is reset to null so the next Load
        /// starts with no earlier state to copy.
        /// </summary>
        private void BT_Annuler_Click(object sender, EventArgs e)
        {
            bool auMoinsUnDegagement = false;

            foreach(bool elt in Ent_Auto.uneStructure.degagementMaille)
            {
                if(elt)
                {
                    auMoinsUnDegagement = true;
                }
            }

            if(!auMoinsUnDegagement)
            {
                Ent_Auto.uneStructure.degagementMaille = null;
            }

            this.Close();
        }
        #endregion BT_Annuler_Click

        #region cbb_Maille1_SelectedIndexChanged
        /// <summary>
        /// Keeps the two length boxes from both pointing at a length that has only one free bay
        /// left; the other box is moved one entry away.
        /// </summary>
        private void cbb_Maille1_SelectedIndexChanged(object sender, EventArgs e)
        {
            string _ancienneSelection = ((ComboBox)sender).SelectedValue.ToString();
            // CountCBB is 1-based, so subtracting 1 gives the array slot. An unknown label gives
            // -1 and the array access throws.
            int _maillePositionCbb1 = this.CountCBB(_ancienneSelection) - 1;
            int _ancienIndex = 0;

            // Sert a facilité l'utilisateur en évitant qu'il sélectionne 2 maille de même type inutilement
            // condition, il reste seulement une maille de ce type ou il y a autant de dispo que prévu.
            if ((Ent_Auto.uneStructure.tempNUPValue[_maillePositionCbb1] == 1) || ((Ent_Auto.uneStructure.tempNUPValue[_maillePositionCbb1] - Ent_Auto.uneStructure.NUPValueD[_maillePositionCbb1]) == 0 && (cbb_Maille2.SelectedValue.ToString() == _ancienneSelection)))
            {
                _ancienIndex = cbb_Maille2.SelectedIndex;

                if (cbb_Maille2.SelectedIndex != -1)
                {
                    // The other box's handler is detached while its index is moved, so the two
                    // handlers do not trigger each other in a loop.
                    cbb_Maille2.SelectedIndexChanged -= new EventHandler(this.cbb_Maille2_SelectedIndexChanged);

                    // At the last entry the box moves up instead of down, so the new index stays
                    // in range.
                    if (_ancienIndex == cbb_Maille2.Items.Count - 1)
                    {
                        cbb_Maille2.SelectedIndex = cbb_Maille2.SelectedIndex - 1;
                    }
                    else
                    {
                        cbb_Maille2.SelectedIndex = cbb_Maille2.SelectedIndex + 1;
                    }
                    cbb_Maille2.SelectedIndexChanged += new EventHandler(this.cbb_Maille2_SelectedIndexChanged);
                }
            }

        }
        #endregion cbb_Maille1_SelectedIndexChanged

        #region cbb_Maille2_SelectedIndexChanged
        /// <summary>
        /// Mirror of the first length box handler, with the roles of the two boxes swapped.
        /// </summary>
        private void cbb_Maille2_SelectedIndexChanged(object sender, EventArgs e)
        {
            string _ancienneSelection = ((ComboBox)sender).SelectedValue.ToString();
            int _maillePositionCbb1 = this.CountCBB(_ancienneSelection) - 1;
            int _ancienIndex = 0;

            // Sert a facilité l'utilisateur en évitant qu'il sélectionne 2 maille de même type inutilement
            // condition, il reste seulement une maille de ce type ou il y a autant de dispo que prévu.
            if ((Ent_Auto.uneStructure.tempNUPValue[_maillePositionCbb1] == 1) || ((Ent_Auto.uneStructure.tempNUPValue[_maillePositionCbb1] - Ent_Auto.uneStructure.NUPValueD[_maillePositionCbb1]) == 0 && (Convert.ToString(cbb_Maille1.SelectedValue) == _ancienneSelection)))
            {
                _ancienIndex = cbb_Maille1.SelectedIndex;

                if (cbb_Maille1.SelectedIndex != -1)
                {
                    cbb_Maille1.SelectedIndexChanged -= new EventHandler(this.cbb_Maille1_SelectedIndexChanged);

                    if (_ancienIndex == cbb_Maille1.Items.Count - 1)
                    {
                        cbb_Maille1.SelectedIndex = cbb_Maille1.SelectedIndex - 1;
                    }
                    else
                    {
                        cbb_Maille1.SelectedIndex = cbb_Maille1.SelectedIndex + 1;
                    }
                    cbb_Maille1.SelectedIndexChanged += new EventHandler(this.cbb_Maille1_SelectedIndexChanged);
                }
            }

        }
        #endregion cbb_Maille2_SelectedIndexChanged

        #region cbTypeFranchissement_CheckedChanged
        /// <summary>
        /// Shared by all four type boxes. Checking a beam unchecks the others and locks both
        /// lengths to that beam's size. Checking braced bay unchecks the beams, so the three beam
        /// sizes never combine.
        /// </summary>
        private void cbTypeFranchissement_CheckedChanged(object sender, EventArgs e)
        {
            string _checkBoxName = ((CheckBox)sender).Name;

            // Vérifie si la checkbox est cochée
            if (((CheckBox)sender).Checked)
            {
                // On choisi un type de dégagement et on appel la focntion verifyCBox pour gérer les dépendances
                switch (_checkBoxName)
                {
                    // La condifiton permet de vérifier si une poutre n'est pas de la partie pour choisir la bonne liste pour les hauteurs
                    case "cb_MailleDiago":
                        // The beam boxes are still checked at this point, since they are cleared
                        // only below, so the combined list is used when switching from a beam.
                        if (IfOnPoutreChecked())
                        {
                            cbb_Hauteur.DataSource = this.cbbHauteurMoiseDiagoPoutre;
                        }
                        else
                        {
                            cbb_Hauteur.DataSource = this.cbbHauteurMoiseDiago;
                        }
                        if (this.nomCbb1.Count > 1)
                        {
                            // On active les combobox pour les types de mailles
                            cbb_Maille1.Enabled = true;
                        }

                        if (this.nomCbb2.Count > 1)
                        {
                            cbb_Maille2.Enabled = true;
                        }

                        // On désactive les types poutre
                        cb_Poutre400.Checked = false;
                        cb_Poutre500.Checked = false;
                        cb_Poutre600.Checked = false;
                        break;

                    case "cb_Poutre400":
                        cbb_Hauteur.DataSource = this.cbbHauteur;
                        cb_MailleDiago.Checked = false;
                        cb_Poutre500.Checked = false;
                        cb_Poutre600.Checked = false;

                        // On sélectionne la longueur et on désactive la possiblité de le changer
                        cbb_Maille1.SelectedIndex = cbb_Maille1.FindStringExact("2 m 00");
                        cbb_Maille1.Enabled = false;

                        cbb_Maille2.SelectedIndex = cbb_Maille2.FindStringExact("2 m 00");
                        cbb_Maille2.Enabled = false;
                        break;

                    case "cb_Poutre500":
                        cbb_Hauteur.DataSource = this.cbbHauteur;
                        cb_MailleDiago.Checked = false;
                        cb_Poutre400.Checked = false;
                        cb_Poutre600.Checked = false;

                        // On sélectionne la longueur et on désactive la possiblité de le changer
                        cbb_Maille1.SelectedIndex = cbb_Maille1.FindStringExact("2 m 50");
                        cbb_Maille1.Enabled = false;

                        cbb_Maille2.SelectedIndex = cbb_Maille2.FindStringExact("2 m 50");
                        cbb_Maille2.Enabled = false;
                        break;

                    case "cb_Poutre600":
                        cbb_Hauteur.DataSource = this.cbbHauteur;
                        cb_MailleDiago.Checked = false;
                        cb_Poutre400.Checked = false;
                        cb_Poutre500.Checked = false;

                        // On sélectionne la longueur et on désactive la possiblité de le changer
                        cbb_Maille1.SelectedIndex = cbb_Maille1.FindStringExact("3 m 00");
                        cbb_Maille1.Enabled = false;

                        cbb_Maille2.SelectedIndex = cbb_Maille2.FindStringExact("3 m 00");
                        cbb_Maille2.Enabled = false;
                        break;
                    default:
                        break;
                }
            }
            else
            {
                // On est dans le cas où on a -1 CheckBox, il en reste une cochée ou pas d'ou la première Condition
                // on met la gestion en place ici car on vérifie le nombre de CB et les cb checked restant.
                if (_checkBoxName.Equals("cb_MailleDiago"))
                {
                    if(cb_Poutre400.Checked || cb_Poutre500.Checked || cb_Poutre600.Checked)
                    {
                        cbb_Hauteur.DataSource = this.cbbHauteur;
                    }
                }
                else
                {
                    if (cb_MailleDiago.Checked)
                    {
                        cbb_Hauteur.DataSource = this.cbbHauteurMoiseDiago;
                    }
                }
            }
            IfOneCbChecked();
        }
        #endregion cbTypeFranchissement_CheckedChanged

        #region IfOneCbChecked
        /// <summary>
        /// Fonction qui vérifie si au moin 1 cb a été cochée afin d'activer ou désactiver le bouton valider
        /// </summary>
        private void IfOneCbChecked()
        {
            int cpt = 0;

            if (cb_MailleDiago.Checked)
            {
                cpt++;
            }
            if (cb_Poutre400.Checked)
            {
                cpt++;
            }
            if (cb_Poutre500.Checked)
            {
                cpt++;
            }
            if (cb_Poutre600.Checked)
            {
                cpt++;
            }

            // Gère l'activation du bouton valider si une CB est cochée
            if (cpt == 0)
            {
                BT_Valider.Enabled = false;
            }
            else
            {
                BT_Valider.Enabled = true;
            }
        }
        #endregion IfOneCbChecked

        #region IfOnPoutreChecked
        /// <summary>
        /// True when any of the three beam sizes is checked.
        /// </summary>
        private bool IfOnPoutreChecked()
        {
            bool rtnBool = false;

            if (cb_Poutre400.Checked || cb_Poutre500.Checked || cb_Poutre600.Checked)
            {
                rtnBool = true;
            }

            return rtnBool;
        }
        #endregion IfOnPoutreChecked

        #region CountCBB
        /// <summary>
        /// Maps a length label to its 1-based code, in longueurMaille order; any other text returns
        /// 0.
        /// </summary>
        private int CountCBB(string mailleCBB)
        {
            int valeurTemp = 0;

            switch (mailleCBB)
            {
                case "0 m 35":
                    valeurTemp = 1;
                    break;
                case "0 m 50":
                    valeurTemp = 2;
                    break;
                case "0 m 70":
                    valeurTemp = 3;
                    break;
                case "1 m 00":
                    valeurTemp = 4;
                    break;
                case "1 m 50":
                    valeurTemp = 5;
                    break;
                case "1 m 80":
                    valeurTemp = 6;
                    break;
                case "2 m 00":
                    valeurTemp = 7;
                    break;
                case "2 m 50":
                    valeurTemp = 8;
                    break;
                case "3 m 00":
                    valeurTemp = 9;
                    break;
            }
            return valeurTemp;
        }
        #endregion CountCBB
    }
}

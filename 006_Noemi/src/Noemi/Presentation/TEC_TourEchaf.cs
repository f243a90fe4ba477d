/*
 * Edits the om_Tourechaf passed to the constructor through a modal dialog. The constructor fills
 * the combo boxes and, when the object is marked loaded, copies its saved indexes back into them.
 * The clavetage and pieds handlers keep each other consistent by swapping the length and width
 * lists and by enabling or disabling them, and each length or width change redraws the footprint
 * preview in p_Dessin through maj_dessin. On OK, EnregistrementStructure writes heights,
 * dimensions and selected indexes onto the object, then verification_nbr_plancher_montage shows a
 * floor message and stores its text in Constante.message_plancher_montage.
 */
using System;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;



namespace Noemi.Presentation
{
    public partial class TEC_TourEchaf : System.Windows.Forms.Form
    {
        /// <summary>
        /// Looks up every translated label and message in the "Noemi.MesTraductions" resources of
        /// this assembly; it must exist before InitializeComponent's callers use GetString, so the
        /// constructor creates it first.
        /// </summary>
        private System.Resources.ResourceManager maRM;
        //liste des combos box
        int[]
            listNbniveauCadre,
            listNbPieds = new int[] { 4, 6, 8 };
        /// <summary>
        /// Filled in InitialisationComboBox rather than here, because their texts come from maRM,
        /// which only exists once the constructor has run.
        /// </summary>
        string[]
            listTypeFourche,
            listClavetagePoutre;
        float[] listeTailleClavetage = new float[] { 0.0f, 1f, 1.5f };
        string[] listeLongueur = new string[] { "1m50", "1m00" };
        string[] listeLargeur = new string[] { "1m50", "1m00" };
        /// <summary>
        /// The same three TextBox instances are reused as coloured rectangles on every redraw;
        /// maj_dessin clears p_Dessin and adds back only the ones the current leg count needs.
        /// </summary>
        TextBox tour1 = new TextBox();
        TextBox tour2 = new TextBox();
        TextBox tour3 = new TextBox();

        /// <summary>
        /// The object being edited; the form writes into it directly, so the caller sees the
        /// changes without any copy being returned.
        /// </summary>
        Metier.om_Tourechaf uneStructure;
        /// <summary>
        /// Set only after a saved structure has been copied into the controls, so that during that
        /// copy the 4-leg branch of cbb_NbrPied_SelectedIndexChanged does not overwrite the
        /// restored clavetage index.
        /// </summary>
        bool charge;
        /// <summary>
        /// Top-left positions, in panel pixels, of tour1, tour2 and tour3, kept between calls so
        /// that a size case with no match reuses the previous placement.
        /// </summary>
        int coordoneX;
        int coordoneY;
        int coordoneX2;
        int coordoneY2;
        int coordoneX3;
        int coordoneY3;

        //méthodes
        public TEC_TourEchaf(Metier.om_Tourechaf MaStructure)
        {
            // The resource manager is created before InitializeComponent because the combo box
            // lists and lb_Responsabilite need translated strings right after the controls exist.
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
			ToolBox.initSocieteForm(this);
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");
            //intialisation des combobox
            InitialisationComboBox();

            //modification controle me le nb de tours
            if (MaStructure.NbStructures > 1000 || MaStructure.NbStructures < -1000)
                MaStructure.NbStructures = 1m;

            // The NbStructures check above keeps a saved value inside num_NbTour's -1000 to 1000
            // range; outside it, setting Value in Chargement_Structure would throw, so an
            // out-of-range count such as 5000 becomes 1.
            this.uneStructure = MaStructure;

            // The lists must already be bound by InitialisationComboBox here, since restoring a
            // saved structure works by selecting indexes in them.
            if (MaStructure.loaded)
            {
                // charge is still false during this call, so cascaded handlers behave as for a
                // first display.
                Chargement_Structure();
                this.charge = true;
            }
        }

        /// <summary>
        /// Binds each combo box to its list. The order of DataSource assignments matters little at
        /// this point, but the default fork (index 2) must be chosen after its list is bound or the
        /// index would be out of range.
        /// </summary>
        private void InitialisationComboBox()
        {
            //initialisation des combobox
            if (ToolBox.isELMERODomain())
            {
                // The level list holds counts starting at 1, so a selected index is always the
                // count minus 1; for example a count of 7 sits at index 6. This domain gets 20
                // possible counts, others 10.
                listNbniveauCadre = new int[] { 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20 };
            }
            else
            {
                listNbniveauCadre = new int[] { 1, 2, 3, 4, 5, 6, 7, 8, 9, 10 };
            }
            listTypeFourche = new string[] { maRM.GetString("Fourche1"), maRM.GetString("Fourche2"), maRM.GetString("Fourche3"), maRM.GetString("Fourche4") };
            // Index 0 means no clavetage; indexes 1 and 2 are the two lengths.
            // EnregistrementStructure stores this index as tailleClavetage and maj_dessin and the
            // pieds handler test it by number.
            listClavetagePoutre = new string[] { maRM.GetString("Aucun"), "1m00", "1m50" };

            //affection a la combobox
            cbb_NiveauCadre.DataSource = listNbniveauCadre;
            cbb_TypeFourche.DataSource = listTypeFourche;
            // Index 2 selects the third fork; EnregistrementStructure treats indexes 2 and 3 the
            // same when computing heights.
            cbb_TypeFourche.SelectedIndex = 2;//Fourche 3 en valeur  defaut
            // Index 0, 1 and 2 stand for 4, 6 and 8 legs; the code stores and tests the index, not
            // the number of legs.
            cbb_NbrPied.DataSource = listNbPieds;
            cbb_ClavetagePoutre.DataSource = listClavetagePoutre;
            cbb_LargeurCadre.DataSource = listeLargeur;
            cbb_LongueurCadre.DataSource = listeLongueur;
        }

        /// <summary>
        /// Validates and saves the dialog. A count of 7 or more levels (index 6 or above) only
        /// warns; saving still goes ahead.
        /// </summary>
        private void bt_Ok_Click(object sender, System.EventArgs e)
        {
            //teste sur le choix du nombre de niveau afin de vous alerter
            //- on non sur la stab de la structure
            if (this.cbb_NiveauCadre.SelectedIndex >= 6)
            {
                MessageBox.Show(maRM.GetString("InfoStabTec"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            // If saving or the floor check throws, the error is shown and logged through
            // NoemiError and the dialog ends with Abort instead of OK; properties already assigned
            // on uneStructure before the failure stay assigned.
            try
            {
                //enregistrement des donnée dans la structure
                this.EnregistrementStructure();
                // Runs after saving so the floor message reflects the confirmed selections; it
                // also sets the global message used elsewhere.
                verification_nbr_plancher_montage();

                // Assigning DialogResult closes the modal form; bt_Ok has no DialogResult of its
                // own in the designer, so without this line OK would leave the form open.
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception err)
            {
                NoemiError er = new NoemiError(maRM.GetString("Erreur3D"), "\nNoemi.Présentation.TEC_TourEchaf.bt_Ok_Click()", err.Message);
                er.ShowError();
                er.PushError();
                this.DialogResult = DialogResult.Abort;
            }
        }

        /// <summary>
        /// bt_Annule already carries DialogResult.Cancel in the designer, so this assignment
        /// repeats the same outcome; nothing is written to uneStructure.
        /// </summary>
        private void bt_Annule_Click(object sender, System.EventArgs e)
        {
            //rien ne s'effectue
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Opens the height table for the current fork and, when confirmed, converts the chosen
        /// level count to an index by subtracting 1.
        /// </summary>
        private void bt_TabHauteur_Click(object sender, System.EventArgs e)
        {
            TEC_TableauHauteur tth = new TEC_TableauHauteur(this.cbb_TypeFourche.SelectedIndex);
            if (tth.ShowDialog() == DialogResult.OK)
            {
                // A count of 0 or one beyond the list length would give an invalid index here; the
                // table dialog is relied on to return a count within the list.
                this.cbb_NiveauCadre.SelectedIndex = tth.nbNiveauCadre - 1;
            }
        }
        /// <summary>
        /// Same idea as bt_TabHauteur_Click, but this dialog returns an index directly, so no
        /// subtraction is applied.
        /// </summary>
        private void bt_RentrerHauteurClick(object sender, System.EventArgs e)
        {
            TEC_HauteurTourechaf tth = new TEC_HauteurTourechaf(this.cbb_TypeFourche.SelectedIndex);
            if (tth.ShowDialog() == DialogResult.OK)
            {
                this.cbb_NiveauCadre.SelectedIndex = tth.SelectedIndex();
            }
        }

        //avant la fermeture du formulaire
        private void EnregistrementStructure()
        {
            // nbc is the level count itself (the bound value), not the index; for the first entry
            // nbc is 1 while SelectedIndex is 0.
            Int32 nbc = Convert.ToInt32(this.cbb_NiveauCadre.SelectedValue);

            // hp is the floor height and becomes hauteurMaxi; hmini becomes hauteurMini. Both
            // depend on the fork type and on nbc.
            float hp;

            #region Plancher & Mini stab
            float hmini;
            //fourche 1 avec les hauteur en fonction des niveaux de cadre
            if (this.cbb_TypeFourche.SelectedIndex == 0)
            {
                // A single level uses fixed heights; from 2 levels on, each height is nbc plus a
                // per-fork offset. For example fork index 0 with nbc 3 gives hmini 3.39 and hp
                // 4.46.
                if (nbc <= 1)
                {
                    hmini = 1.82f;
                    hp = 2.46f;
                }
                else
                {
                    hmini = nbc + 0.39f;
                    hp = nbc + 1.46f;
                }
            }
            //fourche 2 avec les hauteur en fonction des niveaux de cadre
            else if (this.cbb_TypeFourche.SelectedIndex == 1)
            {
                // Fork index 1 uses slightly smaller offsets; with nbc 3 it gives hmini 3.341 and
                // hp 4.441.
                if (nbc <= 1)
                {
                    hmini = 1.816f;
                    hp = 2.441f;
                }
                else
                {
                    hmini = nbc + 0.341f;
                    hp = nbc + 1.441f;
                }
            }
            // forche = 3 ou 4
            else
            {
                // Fork indexes 2 and 3 share these values; with nbc 3 they give hmini 3.37 and hp
                // 4.46.
                if (nbc <= 1)
                {
                    hmini = 1.82f;
                    hp = 2.46f;
                }
                else
                {
                    hmini = nbc + 0.37f;
                    hp = nbc + 1.46f;
                }
            }
            // Width index 0 is the 1m50 entry in both width lists used by the handlers, so index 0
            // maps to 1.5 and every other index to 1.0.
            this.uneStructure.HauteurPlancher = hp;
            #endregion
            if (this.cbb_LargeurCadre.SelectedIndex == 0)
                this.uneStructure.LargeurStructure = 1.5f;
            else
                this.uneStructure.LargeurStructure = 1.0f;

            #region Pied
            //le tour est sur 4 pieds
            if (this.cbb_NbrPied.SelectedIndex == 0)
            {
                // With 4 legs there is one module, so the second length is 0 and only
                // LongueurStructure carries the chosen length.
                this.uneStructure.idGoupilles = 0;
                this.uneStructure.Longueur2 = 0.0f;
                if (this.cbb_LongueurCadre.SelectedIndex == 0)
                    this.uneStructure.LongueurStructure = 1.50f;
                else
                    this.uneStructure.LongueurStructure = 1.0f;
            }

            else if (this.cbb_NbrPied.SelectedIndex == 1)
            {
                // With 6 legs the length list holds three pairs, so index 0 gives 1.5 and 1.5,
                // index 1 gives 1.5 and 1.0, and index 2 gives 1.0 and 1.0.
                this.uneStructure.idGoupilles = 0;
                if (this.cbb_LongueurCadre.SelectedIndex == 0)
                {
                    this.uneStructure.LongueurStructure = 1.5f;
                    this.uneStructure.Longueur2 = 1.5f;
                }
                else if (this.cbb_LongueurCadre.SelectedIndex == 1)
                {
                    this.uneStructure.LongueurStructure = 1.5f;
                    this.uneStructure.Longueur2 = 1.0f;
                }
                else if (this.cbb_LongueurCadre.SelectedIndex == 2)
                {
                    this.uneStructure.LongueurStructure = 1.0f;
                    this.uneStructure.Longueur2 = 1.0f;
                }
            }
            // le tour est sur 8 pieds avec des module de 1.5
                else if (this.cbb_NbrPied.SelectedIndex == 2)
            {
                // 8 legs always means two 1.5 modules, the only length shown in that mode, and
                // sets idGoupilles to 1 where the other branches set 0.
                this.uneStructure.idGoupilles = 1;
                this.uneStructure.LongueurStructure = 1.5f;
                this.uneStructure.Longueur2 = 1.5f;
            }

            // The index is stored, not the leg count, so a 6-leg tower is saved as 1;
            // Chargement_Structure relies on this to restore the selection.
            this.uneStructure.nbPieds = this.cbb_NbrPied.SelectedIndex;
            #endregion

            this.uneStructure.TypeFourche = this.cbb_TypeFourche.SelectedIndex;
            // Stored as an index while hauteurMini and hauteurMaxi come from the count;
            // Chargement_Structure reselects by this index.
            this.uneStructure.nbNiveauCadre = this.cbb_NiveauCadre.SelectedIndex;
            this.uneStructure.tailleClavetage = this.cbb_ClavetagePoutre.SelectedIndex;
            this.uneStructure.NbStructures = this.num_NbTour.Value;

            this.uneStructure.hauteurMini = hmini;
            this.uneStructure.hauteurMaxi = hp;

            this.uneStructure.LargeurTE = this.cbb_LargeurCadre.SelectedIndex;
            this.uneStructure.LongueurTE = this.cbb_LongueurCadre.SelectedIndex;
        }

        //quand on charge une structure existante affichage des données dans les inputs
        private void Chargement_Structure()
        {

            // A saved index may exceed the current list, for instance 15 when this domain only
            // offers 10 counts; it is then clamped to the last entry.
            if (uneStructure.nbNiveauCadre < this.cbb_NiveauCadre.Items.Count)
                this.cbb_NiveauCadre.SelectedIndex = uneStructure.nbNiveauCadre;
            else
                this.cbb_NiveauCadre.SelectedIndex = this.cbb_NiveauCadre.Items.Count - 1;

            this.cbb_TypeFourche.SelectedIndex = uneStructure.TypeFourche;
            // Selecting the leg count first lets its handler bind the matching length and width
            // lists, so that the saved length index 2 of a 6-leg tower exists when set below.
            this.cbb_NbrPied.SelectedIndex = uneStructure.nbPieds;
            // Restored after the leg count because the pieds handler may have forced its own
            // clavetage index; this assignment puts the saved one back and may cascade again
            // through cbb_ClavetagePoutre_SelectedIndexChanged.
            this.cbb_ClavetagePoutre.SelectedIndex = uneStructure.tailleClavetage;

            this.num_NbTour.Value = uneStructure.NbStructures;

            this.cbb_LargeurCadre.SelectedIndex = uneStructure.LargeurTE;
            this.cbb_LongueurCadre.SelectedIndex = uneStructure.LongueurTE;

            // Called explicitly so the preview matches the restored selections even if none of the
            // index assignments changed a value.
            this.maj_dessin();
        }

        //test pour le géré le nb de pied minimal en fonction du type de clavetage
        private void cbb_ClavetagePoutre_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            //clavetage -> 8 pieds
            if (((ComboBox)sender).SelectedIndex != 0)
            {
                // Any clavetage forces 8 legs and a single fixed length and width, which are then
                // locked. Changing cbb_NbrPied's index runs its own handler as well.
                this.cbb_NbrPied.SelectedIndex = 2;

                cbb_LongueurCadre.DataSource = new string[] { "1m50-1m50" };
                cbb_LargeurCadre.DataSource = new string[] { "1m50" };

                cbb_LongueurCadre.Enabled = false;
                cbb_LargeurCadre.Enabled = false;
            }
            //aucun clavetage, 6 pieds conservés
            else
            {
                // Tested by displayed text, so it compares against the "6" produced from
                // listNbPieds; 6 legs is kept, anything else falls back to 4.
                if (this.cbb_NbrPied.Text == "6")
                {
                    cbb_NbrPied.Enabled = true;
                    this.cbb_NbrPied.SelectedIndex = 1;
                    cbb_LongueurCadre.DataSource = new string[] { "1m50-1m50", "1m50-1m00", "1m00-1m00" };
                    cbb_LargeurCadre.DataSource = new string[] { "1m50", "1m00" };
                }
                //aucun clavetage -> 4 pieds
                else
                {
                    cbb_NbrPied.Enabled = true;
                    this.cbb_NbrPied.SelectedIndex = 0;
                    cbb_LongueurCadre.DataSource = new string[] { "1m50", "1m00" };
                    cbb_LargeurCadre.DataSource = new string[] { "1m50", "1m00" };
                }
            }
        }

        /// <summary>
        /// Rebinds the length and width lists to the choices valid for the leg count, locks them
        /// for 8 legs, and adjusts the clavetage index to match.
        /// </summary>
        private void cbb_NbrPied_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            switch (this.cbb_NbrPied.Text)
            {
                //quand il n ' y a pas de clavetage le nombre de pied peux varié de 4
                //il n 'ya pas de clavetage donc plusieurs longueurs de pied sont possibles
                case "4":
                    cbb_LongueurCadre.DataSource = new string[] { "1m50", "1m00" };
                    cbb_LargeurCadre.DataSource = new string[] { "1m50", "1m00" };

                    cbb_LongueurCadre.Enabled = true;
                    cbb_LargeurCadre.Enabled = true;
                    // Only resets clavetage to none once a saved structure has been restored;
                    // before that, the loaded clavetage index is kept.
                    if (this.charge)
                        this.cbb_ClavetagePoutre.SelectedIndex = 0;//en cas de charge
                    break;

                //6 pieds : pas de clavetage
                case "6":
                    cbb_LongueurCadre.DataSource = new string[] { "1m50-1m50", "1m50-1m00", "1m00-1m00" };
                    cbb_LargeurCadre.DataSource = new string[] { "1m50", "1m00" };

                    cbb_LongueurCadre.Enabled = true;
                    cbb_LargeurCadre.Enabled = true;
                    cbb_ClavetagePoutre.SelectedIndex = 0;
                    break;
                case "8":
                    cbb_LongueurCadre.DataSource = new string[] { "1m50-1m50" };
                    cbb_LargeurCadre.DataSource = new string[] { "1m50" };

                    cbb_LongueurCadre.Enabled = false;
                    cbb_LargeurCadre.Enabled = false;
                    cbb_NbrPied.Enabled = true;
                    // Selecting clavetage index 2 re-enters
                    // cbb_ClavetagePoutre_SelectedIndexChanged, which sets the leg index to 2
                    // again; since it is already 2, no further event follows.
                    cbb_ClavetagePoutre.SelectedIndex = 2;
                   break;
                
            }
        }

        /// <summary>
        /// Shared handler for the length and width combo boxes; any change redraws the preview.
        /// </summary>
        private void dessin(object sender, System.EventArgs e)
        {
            maj_dessin();
        }

        //redessine les carrés en fonction du nb de pied
        private void maj_dessin()
        {
            // modification des tailles des carrés des tours en fonction du nbr de pied

            if (this.cbb_NbrPied.Text == "4")
            {
                // Sizes use 36 pixels per metre, so 1m50 is 54 pixels and 1m00 is 36. Text that
                // matches no case keeps the previous size and position.
                this.p_Dessin.Controls.Clear();

                this.tour1.Enabled = false;
                this.tour1.Multiline = true;
                this.tour1.BorderStyle = BorderStyle.FixedSingle;
                this.tour1.BackColor = System.Drawing.Color.White;
                if (this.cbb_LongueurCadre.Text == "1m50" && this.cbb_LargeurCadre.Text == "1m50")
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 54;
                    this.coordoneX = 54;
                    this.coordoneY = 0;
                }
                else if (this.cbb_LongueurCadre.Text == "1m50" && this.cbb_LargeurCadre.Text == "1m00")
                {
                    this.tour1.Height = 36;
                    this.tour1.Width = 54;
                    this.coordoneX = 54;
                    this.coordoneY = 0;
                }
                else if (this.cbb_LongueurCadre.Text == "1m00" && this.cbb_LargeurCadre.Text == "1m50")
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 36;
                    this.coordoneX = 54;
                    this.coordoneY = 0;
                }
                else if (this.cbb_LongueurCadre.Text == "1m00" && this.cbb_LargeurCadre.Text == "1m00")
                {
                    this.tour1.Height = 36;
                    this.tour1.Width = 36;
                    this.coordoneX = 54;
                    this.coordoneY = 9;
                }

                this.tour1.Location = new System.Drawing.Point(this.coordoneX, this.coordoneY);
                this.p_Dessin.Controls.Add(this.tour1);
            }
            else if (this.cbb_NbrPied.Text == "6")
            {
                this.p_Dessin.Controls.Clear();

                this.tour1.Enabled = false;
                this.tour1.Multiline = true;
                this.tour1.BorderStyle = BorderStyle.FixedSingle;
                this.tour1.BackColor = System.Drawing.Color.White;

                this.tour2.Enabled = false;
                this.tour2.Multiline = true;
                this.tour2.BorderStyle = BorderStyle.FixedSingle;
                this.tour2.BackColor = System.Drawing.Color.White;

                // In 6-leg mode the length entries are pairs, so SelectedItem is compared to the
                // pair text; tour2 is placed right after tour1, for example 28 + 54 = 82.
                if (((string)(this.cbb_LongueurCadre.SelectedItem) == "1m50-1m50") && this.cbb_LargeurCadre.Text == "1m00")
                {
                    this.tour1.Height = 36;
                    this.tour1.Width = 54;
                    this.coordoneX = 28;
                    this.coordoneY = 9;

                    this.tour2.Height = 36;
                    this.tour2.Width = 54;
                    this.coordoneX2 = 82;
                    this.coordoneY2 = 9;

                }
                else if (((string)(this.cbb_LongueurCadre.SelectedItem) == "1m50-1m50") && this.cbb_LargeurCadre.Text == "1m50")
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 54;
                    this.coordoneX = 28;
                    this.coordoneY = 0;

                    this.tour2.Height = 54;
                    this.tour2.Width = 54;
                    this.coordoneX2 = 82;
                    this.coordoneY2 = 0;
                }
                else if (((string)(this.cbb_LongueurCadre.SelectedItem) == "1m50-1m00") && this.cbb_LargeurCadre.Text == "1m00")
                {
                    this.tour1.Height = 36;
                    this.tour1.Width = 54;
                    this.coordoneX = 37;
                    this.coordoneY = 9;

                    this.tour2.Height = 36;
                    this.tour2.Width = 36;
                    this.coordoneX2 = 91;
                    this.coordoneY2 = 9;

                }
                else if (((string)(this.cbb_LongueurCadre.SelectedItem) == "1m50-1m00") && this.cbb_LargeurCadre.Text == "1m50")
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 54;
                    this.coordoneX = 28;
                    this.coordoneY = 0;

                    this.tour2.Height = 54;
                    this.tour2.Width = 36;
                    this.coordoneX2 = 82;
                    this.coordoneY2 = 0;
                }
                else if (((string)(this.cbb_LongueurCadre.SelectedItem) == "1m00-1m00") && this.cbb_LargeurCadre.Text == "1m00")
                {
                    this.tour1.Height = 36;
                    this.tour1.Width = 36;
                    this.coordoneX = 46;
                    this.coordoneY = 9;

                    this.tour2.Height = 36;
                    this.tour2.Width = 36;
                    this.coordoneX2 = 82;
                    this.coordoneY2 = 9;
                }
                else if (((string)(this.cbb_LongueurCadre.SelectedItem) == "1m00-1m00") && this.cbb_LargeurCadre.Text == "1m50")
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 36;
                    this.coordoneX = 46;
                    this.coordoneY = 0;

                    this.tour2.Height = 54;
                    this.tour2.Width = 36;
                    this.coordoneX2 = 82;
                    this.coordoneY2 = 0;
                }


                this.tour1.Location = new System.Drawing.Point(this.coordoneX, this.coordoneY);
                this.p_Dessin.Controls.Add(this.tour1);
                this.tour2.Location = new System.Drawing.Point(this.coordoneX2, this.coordoneY2);
                this.p_Dessin.Controls.Add(this.tour2);
            }
            else if (this.cbb_NbrPied.Text == "8")
            {
                this.p_Dessin.Controls.Clear();

                this.tour1.Enabled = false;
                this.tour1.Multiline = true;
                this.tour1.BorderStyle = BorderStyle.FixedSingle;
                this.tour1.BackColor = System.Drawing.Color.White;

                this.tour2.Enabled = false;
                this.tour2.Multiline = true;
                this.tour2.BorderStyle = BorderStyle.FixedSingle;
                // With 8 legs the middle rectangle is grey, while tour1 and tour3 stay white.
                this.tour2.BackColor = System.Drawing.Color.Gray;

                this.tour3.Enabled = false;
                this.tour3.Multiline = true;
                this.tour3.BorderStyle = BorderStyle.FixedSingle;
                this.tour3.BackColor = System.Drawing.Color.White;

                // The 8-leg layout depends on the clavetage index, not the length list: index 1
                // uses a 36-pixel middle and index 2 three 54-pixel squares side by side (0, 54,
                // 108). With index 0 the previous sizes remain.
                if (this.cbb_ClavetagePoutre.SelectedIndex == 1)
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 54;
                    this.coordoneX = 10;
                    this.coordoneY = 0;

                    this.tour2.Height = 54;
                    this.tour2.Width = 36;
                    this.coordoneX2 = 64;
                    this.coordoneY2 = 0;

                    this.tour3.Height = 54;
                    this.tour3.Width = 54;
                    this.coordoneX3 = 100;
                    this.coordoneY3 = 0;
                }
                else if (this.cbb_ClavetagePoutre.SelectedIndex == 2)
                {
                    this.tour1.Height = 54;
                    this.tour1.Width = 54;
                    this.coordoneX = 0;
                    this.coordoneY = 0;

                    this.tour2.Height = 54;
                    this.tour2.Width = 54;
                    this.coordoneX2 = 54;
                    this.coordoneY2 = 0;

                    this.tour3.Height = 54;
                    this.tour3.Width = 54;
                    this.coordoneX3 = 108;
                    this.coordoneY3 = 0;
                }

                this.tour1.Location = new System.Drawing.Point(this.coordoneX, this.coordoneY);
                this.p_Dessin.Controls.Add(this.tour1);
                this.tour2.Location = new System.Drawing.Point(this.coordoneX2, this.coordoneY2);
                this.p_Dessin.Controls.Add(this.tour2);
                this.tour3.Location = new System.Drawing.Point(this.coordoneX3, this.coordoneY3);
                this.p_Dessin.Controls.Add(this.tour3);
            }

        }//fin méthode MAJ_DESSIN()

        #region VERIFICATION PLANCHERS
        /// <summary>
        /// Chooses a floor advice by level index, leg index and length and width indexes, shows the
        /// matching translated message, and stores a French summary in
        /// Constante.message_plancher_montage. Only the first matching branch runs.
        /// </summary>
        private void verification_nbr_plancher_montage()
        {
                // For example index 2 (3 levels), 4 legs, length 1m00 and width 1m00 match here,
                // so the later index 2 branch is never reached for that combination.
                if (this.cbb_NiveauCadre.SelectedIndex >= 2 && this.cbb_NbrPied.SelectedIndex == 0 &&
                this.cbb_LongueurCadre.SelectedIndex == 1 && this.cbb_LargeurCadre.SelectedIndex == 1)
            {

                MessageBox.Show(maRM.GetString("Verif_plancher1"), maRM.GetString("InfoMontage"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                Constante.message_plancher_montage = "Prévoir 3 planchers de 0.30";
            }
            else if (this.cbb_NiveauCadre.SelectedIndex == 1 && this.cbb_NbrPied.SelectedIndex == 2 &&
                    this.cbb_LongueurCadre.SelectedIndex != 1 && this.cbb_LargeurCadre.SelectedIndex != 1)
            {
                MessageBox.Show(maRM.GetString("Verif_plancher2"), maRM.GetString("InfoMontage"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                Constante.message_plancher_montage = "Prévoir 2 planchers à trappes";
            }
            else if (this.cbb_NiveauCadre.SelectedIndex == 2)
            {
                // For a level index of exactly 2, 8 legs falls to the last else and stores a
                // single space as the message.
                if (this.cbb_NbrPied.SelectedIndex == 0 &&
                this.cbb_LargeurCadre.SelectedIndex != 1 && this.cbb_LongueurCadre.SelectedIndex != 1)
                {
                    MessageBox.Show(maRM.GetString("Verif_plancher2"), maRM.GetString("InfoMontage"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Constante.message_plancher_montage = "Prévoir 2 planchers à trappes";
                }
                else if (this.cbb_NbrPied.SelectedIndex == 1)
                {
                    // With 6 legs, index 1 is the 1m50-1m00 length pair and index 2 is 1m00-1m00;
                    // width index 1 is 1m00.
                    if (this.cbb_LongueurCadre.SelectedIndex == 1 && this.cbb_LargeurCadre.SelectedIndex == 1)
                    {
                        MessageBox.Show(maRM.GetString("Verif_plancher3"), maRM.GetString("InfoMontage"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Constante.message_plancher_montage = "Prévoir des planchers";
                    }
                    else if (this.cbb_LongueurCadre.SelectedIndex == 2 && this.cbb_LargeurCadre.SelectedIndex == 1)
                    {
                        MessageBox.Show(maRM.GetString("Verif_plancher4"), maRM.GetString("InfoMontage"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Constante.message_plancher_montage = "Prévoir 6 planchers de 0.30";
                    }
                    else
                    {
                        MessageBox.Show(maRM.GetString("Verif_plancher5"), maRM.GetString("InfoMontage"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Constante.message_plancher_montage = "Prévoir 4 planchers à trappes";
                    }
                }
                else
                    Constante.message_plancher_montage = " ";
            }
            else
                Constante.message_plancher_montage = " ";
        }
        #endregion
    }
}

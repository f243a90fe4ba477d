namespace Noemi.Presentation
{
    partial class FM_Informations
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Informations));
            this.titre = new System.Windows.Forms.Label();
            this.longueurM20 = new System.Windows.Forms.Label();
            this.labelLongueur = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.labelPoidsPanneaux = new System.Windows.Forms.Label();
            this.nbTotal = new System.Windows.Forms.Label();
            this.labelPoidsMateriel = new System.Windows.Forms.Label();
            this.labelPdsPanneaux = new System.Windows.Forms.Label();
            this.labelPdsMateriel = new System.Windows.Forms.Label();
            this.longueurTotale = new System.Windows.Forms.Label();
            this.labelSurfacePanneaux = new System.Windows.Forms.Label();
            this.labelPoidsPoutrelles = new System.Windows.Forms.Label();
            this.labTotal = new System.Windows.Forms.Label();
            this.labMP1 = new System.Windows.Forms.Label();
            this.labelSurfPanneaux = new System.Windows.Forms.Label();
            this.labelPdsPoutrelles = new System.Windows.Forms.Label();
            this.longueurMP1 = new System.Windows.Forms.Label();
            this.labMP3 = new System.Windows.Forms.Label();
            this.longueurMP3 = new System.Windows.Forms.Label();
            this.labP3 = new System.Windows.Forms.Label();
            this.longueurP3 = new System.Windows.Forms.Label();
            this.labP1 = new System.Windows.Forms.Label();
            this.longueurP1 = new System.Windows.Forms.Label();
            this.labM20 = new System.Windows.Forms.Label();
            this.labelNombre = new System.Windows.Forms.Label();
            this.nbM20 = new System.Windows.Forms.Label();
            this.nbP1 = new System.Windows.Forms.Label();
            this.nbP3 = new System.Windows.Forms.Label();
            this.nbMP3 = new System.Windows.Forms.Label();
            this.nbMP1 = new System.Windows.Forms.Label();
            this.labP11 = new System.Windows.Forms.Label();
            this.longueurP11 = new System.Windows.Forms.Label();
            this.nbP11 = new System.Windows.Forms.Label();
            this.label_colisage = new System.Windows.Forms.Label();
            this.label_Prix_unitaire = new System.Windows.Forms.Label();
            this.label_Prix = new System.Windows.Forms.Label();
            this.label_prix_par_ml1 = new System.Windows.Forms.Label();
            this.label_prix_par_ml2 = new System.Windows.Forms.Label();
            this.label_prix_par_ml3 = new System.Windows.Forms.Label();
            this.label_prix_par_ml4 = new System.Windows.Forms.Label();
            this.label_prix_par_ml5 = new System.Windows.Forms.Label();
            this.label_prix_par_ml6 = new System.Windows.Forms.Label();
            this.labelPoidsColisage = new System.Windows.Forms.Label();
            this.textBox_prix_P1 = new System.Windows.Forms.TextBox();
            this.textBox_prix_P3 = new System.Windows.Forms.TextBox();
            this.textBox_prix_MP3 = new System.Windows.Forms.TextBox();
            this.textBox_prix_MP1 = new System.Windows.Forms.TextBox();
            this.textBox_prix_P11 = new System.Windows.Forms.TextBox();
            this.textBox_prix_surfacepanneaux = new System.Windows.Forms.TextBox();
            this.textBox_prix_poidsmatériel = new System.Windows.Forms.TextBox();
            this.textBox_prix_poidscolisage = new System.Windows.Forms.TextBox();
            this.label_prixRes_M20 = new System.Windows.Forms.Label();
            this.label_prixRes_P1 = new System.Windows.Forms.Label();
            this.label_prixRes_P3 = new System.Windows.Forms.Label();
            this.label_prixRes_MP3 = new System.Windows.Forms.Label();
            this.label_prixRes_MP1 = new System.Windows.Forms.Label();
            this.label_prixRes_P11 = new System.Windows.Forms.Label();
            this.label_prixRes_total = new System.Windows.Forms.Label();
            this.label_prixRes_surfacepanneaux = new System.Windows.Forms.Label();
            this.label_prixRes_poidsmateriel = new System.Windows.Forms.Label();
            this.label_prixRes_colisage = new System.Windows.Forms.Label();
            this.label_prix_par_tonne2 = new System.Windows.Forms.Label();
            this.label_prix_par_tonne1 = new System.Windows.Forms.Label();
            this.label_e_par_m2 = new System.Windows.Forms.Label();
            this.textBox_prix_M20 = new System.Windows.Forms.TextBox();
            this.buttonExport = new System.Windows.Forms.Button();
            this.buttonObservation = new System.Windows.Forms.Button();
            this.sfdEnregistrer = new System.Windows.Forms.SaveFileDialog();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // titre
            // 
            resources.ApplyResources(this.titre, "titre");
            this.titre.Name = "titre";
            // 
            // longueurM20
            // 
            this.longueurM20.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurM20, "longueurM20");
            this.longueurM20.Name = "longueurM20";
            // 
            // labelLongueur
            // 
            resources.ApplyResources(this.labelLongueur, "labelLongueur");
            this.labelLongueur.Name = "labelLongueur";
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.labelPoidsPanneaux, 1, 11);
            this.tableLayoutPanel1.Controls.Add(this.nbTotal, 2, 7);
            this.tableLayoutPanel1.Controls.Add(this.labelPoidsMateriel, 1, 10);
            this.tableLayoutPanel1.Controls.Add(this.labelPdsPanneaux, 0, 11);
            this.tableLayoutPanel1.Controls.Add(this.labelPdsMateriel, 0, 10);
            this.tableLayoutPanel1.Controls.Add(this.longueurTotale, 1, 7);
            this.tableLayoutPanel1.Controls.Add(this.labelSurfacePanneaux, 1, 9);
            this.tableLayoutPanel1.Controls.Add(this.labelPoidsPoutrelles, 1, 8);
            this.tableLayoutPanel1.Controls.Add(this.labTotal, 0, 7);
            this.tableLayoutPanel1.Controls.Add(this.labelLongueur, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.labMP1, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.labelSurfPanneaux, 0, 9);
            this.tableLayoutPanel1.Controls.Add(this.labelPdsPoutrelles, 0, 8);
            this.tableLayoutPanel1.Controls.Add(this.longueurMP1, 1, 5);
            this.tableLayoutPanel1.Controls.Add(this.labMP3, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.longueurMP3, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.labP3, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.longueurP3, 1, 3);
            this.tableLayoutPanel1.Controls.Add(this.labP1, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.longueurP1, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.labM20, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.longueurM20, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.labelNombre, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.nbM20, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.nbP1, 2, 2);
            this.tableLayoutPanel1.Controls.Add(this.nbP3, 2, 3);
            this.tableLayoutPanel1.Controls.Add(this.nbMP3, 2, 4);
            this.tableLayoutPanel1.Controls.Add(this.nbMP1, 2, 5);
            this.tableLayoutPanel1.Controls.Add(this.labP11, 0, 6);
            this.tableLayoutPanel1.Controls.Add(this.longueurP11, 1, 6);
            this.tableLayoutPanel1.Controls.Add(this.nbP11, 2, 6);
            this.tableLayoutPanel1.Controls.Add(this.label_colisage, 0, 12);
            this.tableLayoutPanel1.Controls.Add(this.label_Prix_unitaire, 3, 0);
            this.tableLayoutPanel1.Controls.Add(this.label_Prix, 5, 0);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_ml1, 4, 1);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_ml2, 4, 2);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_ml3, 4, 3);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_ml4, 4, 4);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_ml5, 4, 5);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_ml6, 4, 6);
            this.tableLayoutPanel1.Controls.Add(this.labelPoidsColisage, 1, 12);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_P1, 3, 2);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_P3, 3, 3);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_MP3, 3, 4);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_MP1, 3, 5);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_P11, 3, 6);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_surfacepanneaux, 3, 9);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_poidsmatériel, 3, 10);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_poidscolisage, 3, 12);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_M20, 5, 1);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_P1, 5, 2);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_P3, 5, 3);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_MP3, 5, 4);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_MP1, 5, 5);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_P11, 5, 6);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_total, 5, 7);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_surfacepanneaux, 5, 9);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_poidsmateriel, 5, 10);
            this.tableLayoutPanel1.Controls.Add(this.label_prixRes_colisage, 5, 12);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_tonne2, 4, 12);
            this.tableLayoutPanel1.Controls.Add(this.label_prix_par_tonne1, 4, 10);
            this.tableLayoutPanel1.Controls.Add(this.label_e_par_m2, 4, 9);
            this.tableLayoutPanel1.Controls.Add(this.textBox_prix_M20, 3, 1);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // labelPoidsPanneaux
            // 
            this.labelPoidsPanneaux.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.labelPoidsPanneaux, "labelPoidsPanneaux");
            this.labelPoidsPanneaux.Name = "labelPoidsPanneaux";
            // 
            // nbTotal
            // 
            this.nbTotal.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbTotal, "nbTotal");
            this.nbTotal.Name = "nbTotal";
            // 
            // labelPoidsMateriel
            // 
            this.labelPoidsMateriel.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.labelPoidsMateriel, "labelPoidsMateriel");
            this.labelPoidsMateriel.Name = "labelPoidsMateriel";
            // 
            // labelPdsPanneaux
            // 
            resources.ApplyResources(this.labelPdsPanneaux, "labelPdsPanneaux");
            this.labelPdsPanneaux.Name = "labelPdsPanneaux";
            // 
            // labelPdsMateriel
            // 
            resources.ApplyResources(this.labelPdsMateriel, "labelPdsMateriel");
            this.labelPdsMateriel.Name = "labelPdsMateriel";
            // 
            // longueurTotale
            // 
            this.longueurTotale.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurTotale, "longueurTotale");
            this.longueurTotale.Name = "longueurTotale";
            // 
            // labelSurfacePanneaux
            // 
            this.labelSurfacePanneaux.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.labelSurfacePanneaux, "labelSurfacePanneaux");
            this.labelSurfacePanneaux.Name = "labelSurfacePanneaux";
            // 
            // labelPoidsPoutrelles
            // 
            this.labelPoidsPoutrelles.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.labelPoidsPoutrelles, "labelPoidsPoutrelles");
            this.labelPoidsPoutrelles.Name = "labelPoidsPoutrelles";
            // 
            // labTotal
            // 
            resources.ApplyResources(this.labTotal, "labTotal");
            this.labTotal.Name = "labTotal";
            // 
            // labMP1
            // 
            resources.ApplyResources(this.labMP1, "labMP1");
            this.labMP1.Name = "labMP1";
            // 
            // labelSurfPanneaux
            // 
            resources.ApplyResources(this.labelSurfPanneaux, "labelSurfPanneaux");
            this.labelSurfPanneaux.Name = "labelSurfPanneaux";
            // 
            // labelPdsPoutrelles
            // 
            resources.ApplyResources(this.labelPdsPoutrelles, "labelPdsPoutrelles");
            this.labelPdsPoutrelles.Name = "labelPdsPoutrelles";
            // 
            // longueurMP1
            // 
            this.longueurMP1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurMP1, "longueurMP1");
            this.longueurMP1.Name = "longueurMP1";
            // 
            // labMP3
            // 
            resources.ApplyResources(this.labMP3, "labMP3");
            this.labMP3.Name = "labMP3";
            // 
            // longueurMP3
            // 
            this.longueurMP3.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurMP3, "longueurMP3");
            this.longueurMP3.Name = "longueurMP3";
            // 
            // labP3
            // 
            resources.ApplyResources(this.labP3, "labP3");
            this.labP3.Name = "labP3";
            // 
            // longueurP3
            // 
            this.longueurP3.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurP3, "longueurP3");
            this.longueurP3.Name = "longueurP3";
            // 
            // labP1
            // 
            resources.ApplyResources(this.labP1, "labP1");
            this.labP1.Name = "labP1";
            // 
            // longueurP1
            // 
            this.longueurP1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurP1, "longueurP1");
            this.longueurP1.Name = "longueurP1";
            // 
            // labM20
            // 
            resources.ApplyResources(this.labM20, "labM20");
            this.labM20.Name = "labM20";
            // 
            // labelNombre
            // 
            resources.ApplyResources(this.labelNombre, "labelNombre");
            this.labelNombre.Name = "labelNombre";
            // 
            // nbM20
            // 
            this.nbM20.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbM20, "nbM20");
            this.nbM20.Name = "nbM20";
            // 
            // nbP1
            // 
            this.nbP1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbP1, "nbP1");
            this.nbP1.Name = "nbP1";
            // 
            // nbP3
            // 
            this.nbP3.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbP3, "nbP3");
            this.nbP3.Name = "nbP3";
            // 
            // nbMP3
            // 
            this.nbMP3.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbMP3, "nbMP3");
            this.nbMP3.Name = "nbMP3";
            // 
            // nbMP1
            // 
            this.nbMP1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbMP1, "nbMP1");
            this.nbMP1.Name = "nbMP1";
            // 
            // labP11
            // 
            resources.ApplyResources(this.labP11, "labP11");
            this.labP11.Name = "labP11";
            // 
            // longueurP11
            // 
            this.longueurP11.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.longueurP11, "longueurP11");
            this.longueurP11.Name = "longueurP11";
            // 
            // nbP11
            // 
            this.nbP11.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.nbP11, "nbP11");
            this.nbP11.Name = "nbP11";
            // 
            // label_colisage
            // 
            resources.ApplyResources(this.label_colisage, "label_colisage");
            this.label_colisage.Name = "label_colisage";
            // 
            // label_Prix_unitaire
            // 
            resources.ApplyResources(this.label_Prix_unitaire, "label_Prix_unitaire");
            this.label_Prix_unitaire.Name = "label_Prix_unitaire";
            // 
            // label_Prix
            // 
            resources.ApplyResources(this.label_Prix, "label_Prix");
            this.label_Prix.Name = "label_Prix";
            // 
            // label_prix_par_ml1
            // 
            resources.ApplyResources(this.label_prix_par_ml1, "label_prix_par_ml1");
            this.label_prix_par_ml1.Name = "label_prix_par_ml1";
            // 
            // label_prix_par_ml2
            // 
            resources.ApplyResources(this.label_prix_par_ml2, "label_prix_par_ml2");
            this.label_prix_par_ml2.Name = "label_prix_par_ml2";
            // 
            // label_prix_par_ml3
            // 
            resources.ApplyResources(this.label_prix_par_ml3, "label_prix_par_ml3");
            this.label_prix_par_ml3.Name = "label_prix_par_ml3";
            // 
            // label_prix_par_ml4
            // 
            resources.ApplyResources(this.label_prix_par_ml4, "label_prix_par_ml4");
            this.label_prix_par_ml4.Name = "label_prix_par_ml4";
            // 
            // label_prix_par_ml5
            // 
            resources.ApplyResources(this.label_prix_par_ml5, "label_prix_par_ml5");
            this.label_prix_par_ml5.Name = "label_prix_par_ml5";
            // 
            // label_prix_par_ml6
            // 
            resources.ApplyResources(this.label_prix_par_ml6, "label_prix_par_ml6");
            this.label_prix_par_ml6.Name = "label_prix_par_ml6";
            // 
            // labelPoidsColisage
            // 
            this.labelPoidsColisage.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.labelPoidsColisage, "labelPoidsColisage");
            this.labelPoidsColisage.Name = "labelPoidsColisage";
            // 
            // textBox_prix_P1
            // 
            resources.ApplyResources(this.textBox_prix_P1, "textBox_prix_P1");
            this.textBox_prix_P1.Name = "textBox_prix_P1";
            this.textBox_prix_P1.TextChanged += new System.EventHandler(this.textBox_prix_P1_TextChanged);
            this.textBox_prix_P1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_P1_KeyPress);
            // 
            // textBox_prix_P3
            // 
            resources.ApplyResources(this.textBox_prix_P3, "textBox_prix_P3");
            this.textBox_prix_P3.Name = "textBox_prix_P3";
            this.textBox_prix_P3.TextChanged += new System.EventHandler(this.textBox_prix_P3_TextChanged);
            this.textBox_prix_P3.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_P3_KeyPress);
            // 
            // textBox_prix_MP3
            // 
            resources.ApplyResources(this.textBox_prix_MP3, "textBox_prix_MP3");
            this.textBox_prix_MP3.Name = "textBox_prix_MP3";
            this.textBox_prix_MP3.TextChanged += new System.EventHandler(this.textBox_prix_MP3_TextChanged);
            this.textBox_prix_MP3.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_MP3_KeyPress);
            // 
            // textBox_prix_MP1
            // 
            resources.ApplyResources(this.textBox_prix_MP1, "textBox_prix_MP1");
            this.textBox_prix_MP1.Name = "textBox_prix_MP1";
            this.textBox_prix_MP1.TextChanged += new System.EventHandler(this.textBox_prix_MP1_TextChanged);
            this.textBox_prix_MP1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_MP1_KeyPress);
            // 
            // textBox_prix_P11
            // 
            resources.ApplyResources(this.textBox_prix_P11, "textBox_prix_P11");
            this.textBox_prix_P11.Name = "textBox_prix_P11";
            this.textBox_prix_P11.TextChanged += new System.EventHandler(this.textBox_prix_P11_TextChanged);
            this.textBox_prix_P11.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_P11_KeyPress);
            // 
            // textBox_prix_surfacepanneaux
            // 
            resources.ApplyResources(this.textBox_prix_surfacepanneaux, "textBox_prix_surfacepanneaux");
            this.textBox_prix_surfacepanneaux.Name = "textBox_prix_surfacepanneaux";
            this.textBox_prix_surfacepanneaux.TextChanged += new System.EventHandler(this.textBox_prix_surfacepanneaux_TextChanged);
            this.textBox_prix_surfacepanneaux.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_surfacepanneaux_KeyPress);
            // 
            // textBox_prix_poidsmatériel
            // 
            resources.ApplyResources(this.textBox_prix_poidsmatériel, "textBox_prix_poidsmatériel");
            this.textBox_prix_poidsmatériel.Name = "textBox_prix_poidsmatériel";
            this.textBox_prix_poidsmatériel.TextChanged += new System.EventHandler(this.textBox_prix_poidsmatériel_TextChanged);
            this.textBox_prix_poidsmatériel.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_poidsmatériel_KeyPress);
            // 
            // textBox_prix_poidscolisage
            // 
            resources.ApplyResources(this.textBox_prix_poidscolisage, "textBox_prix_poidscolisage");
            this.textBox_prix_poidscolisage.Name = "textBox_prix_poidscolisage";
            this.textBox_prix_poidscolisage.TextChanged += new System.EventHandler(this.textBox_prix_poidscolisage_TextChanged);
            this.textBox_prix_poidscolisage.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_poidscolisage_KeyPress);
            // 
            // label_prixRes_M20
            // 
            this.label_prixRes_M20.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_M20, "label_prixRes_M20");
            this.label_prixRes_M20.Name = "label_prixRes_M20";
            // 
            // label_prixRes_P1
            // 
            this.label_prixRes_P1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_P1, "label_prixRes_P1");
            this.label_prixRes_P1.Name = "label_prixRes_P1";
            // 
            // label_prixRes_P3
            // 
            this.label_prixRes_P3.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_P3, "label_prixRes_P3");
            this.label_prixRes_P3.Name = "label_prixRes_P3";
            // 
            // label_prixRes_MP3
            // 
            this.label_prixRes_MP3.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_MP3, "label_prixRes_MP3");
            this.label_prixRes_MP3.Name = "label_prixRes_MP3";
            // 
            // label_prixRes_MP1
            // 
            this.label_prixRes_MP1.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_MP1, "label_prixRes_MP1");
            this.label_prixRes_MP1.Name = "label_prixRes_MP1";
            // 
            // label_prixRes_P11
            // 
            this.label_prixRes_P11.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_P11, "label_prixRes_P11");
            this.label_prixRes_P11.Name = "label_prixRes_P11";
            // 
            // label_prixRes_total
            // 
            this.label_prixRes_total.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_total, "label_prixRes_total");
            this.label_prixRes_total.Name = "label_prixRes_total";
            // 
            // label_prixRes_surfacepanneaux
            // 
            this.label_prixRes_surfacepanneaux.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_surfacepanneaux, "label_prixRes_surfacepanneaux");
            this.label_prixRes_surfacepanneaux.Name = "label_prixRes_surfacepanneaux";
            // 
            // label_prixRes_poidsmateriel
            // 
            this.label_prixRes_poidsmateriel.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_poidsmateriel, "label_prixRes_poidsmateriel");
            this.label_prixRes_poidsmateriel.Name = "label_prixRes_poidsmateriel";
            // 
            // label_prixRes_colisage
            // 
            this.label_prixRes_colisage.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.label_prixRes_colisage, "label_prixRes_colisage");
            this.label_prixRes_colisage.Name = "label_prixRes_colisage";
            // 
            // label_prix_par_tonne2
            // 
            resources.ApplyResources(this.label_prix_par_tonne2, "label_prix_par_tonne2");
            this.label_prix_par_tonne2.Name = "label_prix_par_tonne2";
            // 
            // label_prix_par_tonne1
            // 
            resources.ApplyResources(this.label_prix_par_tonne1, "label_prix_par_tonne1");
            this.label_prix_par_tonne1.Name = "label_prix_par_tonne1";
            // 
            // label_e_par_m2
            // 
            resources.ApplyResources(this.label_e_par_m2, "label_e_par_m2");
            this.label_e_par_m2.Name = "label_e_par_m2";
            // 
            // textBox_prix_M20
            // 
            resources.ApplyResources(this.textBox_prix_M20, "textBox_prix_M20");
            this.textBox_prix_M20.Name = "textBox_prix_M20";
            this.textBox_prix_M20.TextChanged += new System.EventHandler(this.textBox_prix_M20_TextChanged);
            this.textBox_prix_M20.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox_prix_M20_KeyPress);
            // 
            // buttonExport
            // 
            this.buttonExport.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonExport, "buttonExport");
            this.buttonExport.Name = "buttonExport";
            this.buttonExport.UseVisualStyleBackColor = false;
            this.buttonExport.Click += new System.EventHandler(this.buttonExport_Click);
            // 
            // buttonObservation
            // 
            this.buttonObservation.BackColor = System.Drawing.Color.White;
            this.buttonObservation.DialogResult = System.Windows.Forms.DialogResult.OK;
            resources.ApplyResources(this.buttonObservation, "buttonObservation");
            this.buttonObservation.Name = "buttonObservation";
            this.buttonObservation.UseVisualStyleBackColor = false;
            this.buttonObservation.Click += new System.EventHandler(this.buttonObservation_Click);
            // 
            // FM_Informations
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.buttonObservation);
            this.Controls.Add(this.buttonExport);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Controls.Add(this.titre);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Informations";
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Label titre;
        private System.Windows.Forms.Label longueurM20;
        private System.Windows.Forms.Label labelLongueur;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Label labM20;
        private System.Windows.Forms.Label labelNombre;
        private System.Windows.Forms.Label nbM20;
        private System.Windows.Forms.Button buttonExport;
        private System.Windows.Forms.Button buttonObservation;
        private System.Windows.Forms.SaveFileDialog sfdEnregistrer;
        private System.Windows.Forms.Label labelPdsPoutrelles;
        private System.Windows.Forms.Label labelPdsMateriel;
        private System.Windows.Forms.Label labelSurfPanneaux;
        private System.Windows.Forms.Label labelPoidsMateriel;
        private System.Windows.Forms.Label labelSurfacePanneaux;
        private System.Windows.Forms.Label labelPoidsPoutrelles;
        private System.Windows.Forms.Label labelPdsPanneaux;
        private System.Windows.Forms.Label labelPoidsPanneaux;
        private System.Windows.Forms.Label labMP1;
        private System.Windows.Forms.Label longueurMP1;
        private System.Windows.Forms.Label labMP3;
        private System.Windows.Forms.Label longueurMP3;
        private System.Windows.Forms.Label labP3;
        private System.Windows.Forms.Label longueurP3;
        private System.Windows.Forms.Label labP1;
        private System.Windows.Forms.Label longueurP1;
        private System.Windows.Forms.Label nbP1;
        private System.Windows.Forms.Label nbP3;
        private System.Windows.Forms.Label nbMP3;
        private System.Windows.Forms.Label nbMP1;
        private System.Windows.Forms.Label nbTotal;
        private System.Windows.Forms.Label longueurTotale;
        private System.Windows.Forms.Label labTotal;
        private System.Windows.Forms.Label labP11;
        private System.Windows.Forms.Label longueurP11;
        private System.Windows.Forms.Label nbP11;
        private System.Windows.Forms.Label label_colisage;
        private System.Windows.Forms.Label label_Prix_unitaire;
        private System.Windows.Forms.Label label_Prix;
        private System.Windows.Forms.Label label_prix_par_ml1;
        private System.Windows.Forms.Label label_prix_par_ml2;
        private System.Windows.Forms.Label label_prix_par_ml3;
        private System.Windows.Forms.Label label_prix_par_ml4;
        private System.Windows.Forms.Label label_prix_par_ml5;
        private System.Windows.Forms.Label label_prix_par_ml6;
        private System.Windows.Forms.Label label_e_par_m2;
        private System.Windows.Forms.Label label_prix_par_tonne1;
        private System.Windows.Forms.Label label_prix_par_tonne2;
        private System.Windows.Forms.Label labelPoidsColisage;
        private System.Windows.Forms.TextBox textBox_prix_M20;
        private System.Windows.Forms.TextBox textBox_prix_P1;
        private System.Windows.Forms.TextBox textBox_prix_P3;
        private System.Windows.Forms.TextBox textBox_prix_MP3;
        private System.Windows.Forms.TextBox textBox_prix_MP1;
        private System.Windows.Forms.TextBox textBox_prix_P11;
        private System.Windows.Forms.TextBox textBox_prix_surfacepanneaux;
        private System.Windows.Forms.TextBox textBox_prix_poidsmatériel;
        private System.Windows.Forms.TextBox textBox_prix_poidscolisage;
        private System.Windows.Forms.Label label_prixRes_M20;
        private System.Windows.Forms.Label label_prixRes_P1;
        private System.Windows.Forms.Label label_prixRes_P3;
        private System.Windows.Forms.Label label_prixRes_MP3;
        private System.Windows.Forms.Label label_prixRes_MP1;
        private System.Windows.Forms.Label label_prixRes_P11;
        private System.Windows.Forms.Label label_prixRes_surfacepanneaux;
        private System.Windows.Forms.Label label_prixRes_poidsmateriel;
        private System.Windows.Forms.Label label_prixRes_colisage;
        private System.Windows.Forms.Label label_prixRes_total;
    }
}

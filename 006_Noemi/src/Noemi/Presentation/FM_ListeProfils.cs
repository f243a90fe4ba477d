/*
 * Shows the profiles from two XML sources, the base file passed in and a per-user file in the app
 * data folder, as a grid of tiles the user can select, create, duplicate, edit or delete. The
 * constructor reads both lists, merges them into listeProfils, builds the tiles and restores the
 * last selected name. Every assignment to profilSelect goes through its setter, which repaints all
 * tiles. Changes go to both listeProfils and listeProfilsUser and are followed by reinitProfil to
 * rebuild the grid. Validating or double-clicking a tile writes only the user list and the
 * selected name, then closes the dialog with OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;
using Noemi.Metier;

namespace Noemi.Presentation
{
    public class FM_ListeProfils : Form
    {
        /// <summary>
        /// Loads the "Noemi.MesTraductions" resources; here it only supplies the caption of the
        /// delete confirmation.
        /// </summary>
        private ResourceManager maRM;

        /// <summary>
        /// Built from Constante.noemiAppDataPath; the only file saveProfils writes to.
        /// </summary>
        private string pathXMLDataFileUser;
        /// <summary>
        /// Base profile file given to the constructor; it is read here but never written.
        /// </summary>
        private string pathXMLDataFileBase;
        /// <summary>
        /// A profile whose name is in this list counts as non-editable: it gets a
        /// UC_ProfilParDefaut tile and the delete button is disabled while it is selected.
        /// </summary>
        private ListeProfil listeProfilsBase;
        /// <summary>
        /// The only list that is persisted; every add and delete is mirrored here and in
        /// listeProfils.
        /// </summary>
        private ListeProfil listeProfilsUser;
        /// <summary>
        /// Merged list that drives tile order; index 0 is the fallback selection after a delete.
        /// </summary>
        private ListeProfil listeProfils;
        /// <summary>
        /// Not used by this form; it is only passed on to each FM_ParamProfil.
        /// </summary>
        private CollectionPiece listePieceBelsalix;
        private S_WinReg winReg;
        /// <summary>
        /// Assigning this field directly skips the tile repaint; assign profilSelect instead.
        /// </summary>
        public Profil _profilSelect;
        /// <summary>
        /// The setter calls changerCouleurBouton, so every new selection is reflected on the tiles
        /// immediately.
        /// </summary>
        private Profil profilSelect
        {
            get { return _profilSelect; }
            set { _profilSelect = value; changerCouleurBouton(); }
        }

        /// <summary>
        /// Walks pan_boutons and compares each tile's profil with profilSelect by reference. The
        /// matching tile gets the company-dependent highlight and the others get white. It relies
        /// on the panel holding only the two tile types that addProfil builds.
        /// </summary>
        public void changerCouleurBouton(Profil profil = null)
        {
            foreach (Control c in pan_boutons.Controls)
            {
                System.Windows.Forms.Label button = null;
                bool isSelect = false;
                if (c is UC_Profil)
                {
                    UC_Profil uC_Profil = (UC_Profil)c;
                    button = uC_Profil.buttonProfil;
                    if (uC_Profil.profil == profilSelect) isSelect = true;
                }
                else if (c is UC_ProfilParDefaut)//Profil non modifiable
                {
                    UC_ProfilParDefaut uC_ProfilParDefaut = (UC_ProfilParDefaut)c;
                    button = uC_ProfilParDefaut.buttonProfil;
                    if (uC_ProfilParDefaut.profil == profilSelect) isSelect = true;
                }

                if (isSelect)
                {
                    // The highlight colour depends on Constante.societe; griserBouton and
                    // degriserBouton only touch white or light-gray tiles, so hovering never
                    // erases this colour.
                    if (Constante.societe == "EE")
                    {
                        button.BackColor = Color.FromArgb(49, 146, 230);
                    }
                    else
                    {
                        button.BackColor = Color.FromArgb(245, 245, 215);
                    }
                }
                else
                {
                    button.BackColor = Color.White;
                }
            }
        }

        public FM_ListeProfils(string cheminBddProfil, CollectionPiece listePieceBelsalix)
        {

            // InitializeComponent must run before addProfil, because pan_boutons is created there.
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            winReg = S_WinReg.Instance;
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            this.pathXMLDataFileBase = cheminBddProfil;
            this.pathXMLDataFileUser = Constante.noemiAppDataPath + "\\user_profil_parameters.xml";
            this.listeProfilsBase = ListeProfil.lireProfils(pathXMLDataFileBase);
            // The user file is optional; when it is missing, or reading it yields null, the next
            // check starts an empty user list.
            if (System.IO.File.Exists(pathXMLDataFileUser))
            {
                this.listeProfilsUser = ListeProfil.lireProfils(pathXMLDataFileUser);
            }
            if (listeProfilsUser == null)
            {
                listeProfilsUser = new ListeProfil();
            }
            // The union is a new list, so later additions to listeProfils do not reach
            // listeProfilsBase.
            this.listeProfils = listeProfilsBase.union(listeProfilsUser);

            // Tiles are built before any selection is made, so the setter calls below have tiles
            // to colour.
            addProfil();

            // Defaults to the first merged profile, which assumes at least one profile exists. A
            // saved name read back through winReg under "nomProfilUser" replaces it only if that
            // profile still exists.
            this.profilSelect = listeProfils.listeProfil[0];

            string nomProfil = winReg.getParamReg("nomProfilUser");
            if(!(string.IsNullOrWhiteSpace(nomProfil)) && listeProfils.isProfilExist(nomProfil))
            {
                this.profilSelect = listeProfils.find(nomProfil);
            }

            // Delete is only offered for profiles that are not in the base list.
            button_supr.Enabled = !listeProfilsBase.isProfilExist(profilSelect.nom);
            buttonModifier.Enabled = profilSelect != null;
            BT_Valider.Enabled = profilSelect != null;

            //Ajout pour ajout des composants (on crée les profils à partir des composants)
            this.listePieceBelsalix = listePieceBelsalix;
        }

        /// <summary>
        /// Lays the tiles out four per row, each slot 160 px wide (150 plus a 10 px gap) and each
        /// row 210 px tall, starting at y = 30. For example, after tiles at x = 0, 160 and 320,
        /// cptCol reaches 4. The fourth tile is placed at x = 480, then the counter resets, so the
        /// fifth tile starts a new row at x = 0, y = 240.
        /// </summary>
        public void addProfil()
        {
            int x_ = 0;
            int y_ = 30;
            int width = 150;
            int height = 200;
            int xInit = x_;
            int yInit = y_;
            int cptCol = 1;
            foreach (Profil profil in listeProfils.listeProfil)
            {
                // User profiles get the editable UC_Profil tile; base profiles get
                // UC_ProfilParDefaut.
                if (!listeProfilsBase.isProfilExist(profil.nom))
                {
                    UC_Profil uC_Profil = new UC_Profil(profil);
                    uC_Profil.buttonProfil.Name = "bt_Profil_" + profil.nom;
                    uC_Profil.Location = new Point(xInit, yInit);
                    pan_boutons.Controls.Add(uC_Profil);
                    // Each foreach iteration has its own profil variable, so every lambda binds
                    // the profile of its own tile.
                    uC_Profil.buttonProfil.MouseEnter += (sender, e) => griserBouton(sender, e, profil);
                    uC_Profil.buttonProfil.MouseLeave += (sender, e) => degriserBouton(sender, e, profil);
                    uC_Profil.buttonProfil.DoubleClick += (sender, e) => bt_profil_doubleClick(sender, e, profil);
                    uC_Profil.buttonProfil.MouseClick += (sender, e) => bt_profil_Click(sender, e, profil);
                    // Only the editable tile wires hover on buttonImg; the default tile has no
                    // such handlers.
                    uC_Profil.buttonImg.MouseEnter += (sender, e) => griserBouton(sender, e, profil);
                    uC_Profil.buttonImg.MouseLeave += (sender, e) => degriserBouton(sender, e, profil);
                    uC_Profil.imageProfil.MouseClick += (sender, e) => image_profil_Click(sender, e, profil);
                    uC_Profil.imageProfil.DoubleClick += (sender, e) => image_profil_doubleClick(sender, e, profil);
                    pan_boutons.Controls.Add(uC_Profil);
                }
                else//Profil non modifiable
                {
                    UC_ProfilParDefaut uC_ProfilParDefaut = new UC_ProfilParDefaut(profil);
                    uC_ProfilParDefaut.buttonProfil.Name = "bt_Profil_" + profil.nom;
                    uC_ProfilParDefaut.Location = new Point(xInit, yInit);
                    pan_boutons.Controls.Add(uC_ProfilParDefaut);
                    uC_ProfilParDefaut.buttonProfil.MouseEnter += (sender, e) => griserBouton(sender, e, profil);
                    uC_ProfilParDefaut.buttonProfil.MouseLeave += (sender, e) => degriserBouton(sender, e, profil);
                    uC_ProfilParDefaut.buttonProfil.DoubleClick += (sender, e) => bt_profil_doubleClick(sender, e, profil);
                    uC_ProfilParDefaut.buttonProfil.MouseClick += (sender, e) => bt_profil_Click(sender, e, profil);
                    uC_ProfilParDefaut.imageProfil.MouseClick += (sender, e) => image_profil_Click(sender, e, profil);
                    uC_ProfilParDefaut.imageProfil.DoubleClick += (sender, e) => image_profil_doubleClick(sender, e, profil);

                    // Three named base profiles get a fixed picture from the MI folder under
                    // Constante.CheminResource; the others keep whatever their tile sets up.
                    if (profil.nom == "TOURECHAF") uC_ProfilParDefaut.refreshPicture(Constante.CheminResource + "\\MI\\img_TOEC_MI.jpg");
                    if (profil.nom == "TALSAVIK") uC_ProfilParDefaut.refreshPicture(Constante.CheminResource + "\\MI\\img_TalsavikMDS_MI.jpg");
                    if (profil.nom == "BELRIREL") uC_ProfilParDefaut.refreshPicture(Constante.CheminResource + "\\MI\\img_Belrirel_MI.jpg");
                    pan_boutons.Controls.Add(uC_ProfilParDefaut);
                }


                if (cptCol <= 3)
                {
                    xInit = xInit + width + 10;
                    cptCol++;
                }
                else
                {
                    cptCol = 1;
                    // Equals x_, so the next row starts back at the left edge.
                    xInit = xInit - xInit + x_;
                    yInit = yInit + height + 10;
                }
            }
        }

        /// <summary>
        /// Builds a simpler grid of plain Labels, using the same four-per-row logic with a 75 px
        /// height, so rows are 85 px apart. It ends with a "nouveau" tile in the next free slot.
        /// Only double-click is wired on the profile labels, so they load a profile but have no
        /// single-click selection.
        /// </summary>
        private void creerListeBoutonProfil()
        {
            int x_ = 0;
            int y_ = 30;
            int width = 150;
            int height = 75;
            int xInit = x_;
            int yInit = y_;
            int cptCol = 1;
            foreach (Profil profil in listeProfils.listeProfil)
            {
                System.Windows.Forms.Label bt_profil_x = new System.Windows.Forms.Label();
                bt_profil_x.Name = "bt_Profil_" + profil.nom;
                bt_profil_x.Text = profil.nom;
                bt_profil_x.Font = new Font(bt_profil_x.Font.FontFamily, 12, FontStyle.Bold);
                bt_profil_x.Size = new Size(width, height);
                bt_profil_x.FlatStyle = FlatStyle.Flat;
                bt_profil_x.ForeColor = Color.Black;
                bt_profil_x.BackColor = Color.White;
                bt_profil_x.Location = new Point(xInit, yInit);
                bt_profil_x.BorderStyle = BorderStyle.FixedSingle;
                bt_profil_x.TextAlign = ContentAlignment.MiddleCenter;
                bt_profil_x.MouseEnter += (sender, e) => griserBouton(sender, e, profil);
                bt_profil_x.MouseLeave += (sender, e) => degriserBouton(sender, e, profil);
                bt_profil_x.DoubleClick += (sender, e) => bt_profil_doubleClick(sender, e, profil);
                
                pan_boutons.Controls.Add(bt_profil_x);

               
                if (cptCol <= 3)
                {
                    xInit = xInit + width + 10;
                    cptCol++;
                }
                else
                {
                    cptCol = 1;
                    xInit = xInit - xInit + x_;
                    yInit = yInit + height + 10;
                }
            }
            
            System.Windows.Forms.Label boutonNew = new System.Windows.Forms.Label();
            boutonNew.Name = "bt_Profil_nouveau";
            boutonNew.Text = "nouveau";
            boutonNew.Font = new Font(boutonNew.Font.FontFamily, 12, FontStyle.Bold);
            boutonNew.Size = new Size(width, height);
            boutonNew.FlatStyle = FlatStyle.Flat;
            boutonNew.ForeColor = Color.Black;
            boutonNew.BackColor = Color.White;
            boutonNew.BorderStyle = BorderStyle.FixedSingle;
            boutonNew.TextAlign = ContentAlignment.MiddleCenter;
            boutonNew.Location = new Point(xInit, yInit);
            boutonNew.MouseEnter += (sender, e) => { boutonNew.BackColor = Color.LightGray; };
            boutonNew.MouseLeave += (sender, e) => { boutonNew.BackColor = Color.White; };
            // Each click hands the dialog a fresh empty Profil.
            boutonNew.Click += (sender, e) => bt_profil_new_Click(sender, e, new Profil("", new List<om_Piece>(), ""));
            pan_boutons.Controls.Add(boutonNew);
        }

        /// <summary>
        /// Hover turns a tile light gray only when it is white, so the selected tile keeps its
        /// highlight. Any sender that is not a Button is cast to Label, so this handler may only be
        /// attached to Button or Label controls.
        /// </summary>
        private void griserBouton(object sender, EventArgs e,Profil profil)
        {
            if(sender is System.Windows.Forms.Button)
            {
                System.Windows.Forms.Button Bt_Profil_X = (System.Windows.Forms.Button)sender;
                if (Bt_Profil_X.BackColor == Color.White) Bt_Profil_X.BackColor = Color.LightGray;
            }
            else
            {
                System.Windows.Forms.Label Bt_Profil_X = (System.Windows.Forms.Label)sender;
                if(Bt_Profil_X.BackColor == Color.White)Bt_Profil_X.BackColor = Color.LightGray;
            }
        }

        /// <summary>
        /// Restores white only from light gray. If the tile was selected while hovered, it has
        /// already been recoloured and keeps the highlight when the mouse leaves.
        /// </summary>
        private void degriserBouton(object sender, EventArgs e, Profil profil)
        {
            if (sender is System.Windows.Forms.Button)
            {
                System.Windows.Forms.Button Bt_Profil_X = (System.Windows.Forms.Button)sender;
                if (Bt_Profil_X.BackColor == Color.LightGray) Bt_Profil_X.BackColor = Color.White;
            }
            else
            {
                System.Windows.Forms.Label Bt_Profil_X = (System.Windows.Forms.Label)sender;
                if (Bt_Profil_X.BackColor == Color.LightGray) Bt_Profil_X.BackColor = Color.White;
            }
        }

        void image_profil_doubleClick(object sender, EventArgs e,Profil profil)
        {
            chargerProfil(profil);
        }

        void bt_profil_doubleClick(object sender, EventArgs e, Profil profil)
        {
            chargerProfil(profil);
        }

        /// <summary>
        /// Selection comes before saveProfils, so the name stored is the one just double-clicked.
        /// Setting DialogResult then closes the modal form with OK.
        /// </summary>
        void chargerProfil(Profil profil)
        {
            this.profilSelect = profil;
            saveProfils();
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// A single click only selects; the Modifier and Valider buttons keep their enabled state.
        /// </summary>
        void bt_profil_Click(object sender, MouseEventArgs e, Profil profil)
        {
            this.profilSelect = profil;
            button_supr.Enabled = !listeProfilsBase.isProfilExist(profilSelect.nom);
        }
        /// <summary>
        /// The same Profil instance given to the dialog is the one added to both lists when the
        /// dialog returns OK.
        /// </summary>
        void bt_profil_new_Click(object sender, EventArgs e, Profil profil)
        {

            FM_ParamProfil fM_ParamProfil = new FM_ParamProfil(profil, listeProfils, listeProfilsBase, listePieceBelsalix);
            if (fM_ParamProfil.ShowDialog() == DialogResult.OK)
            {
                listeProfils.listeProfil.Add(profil);
                listeProfilsUser.listeProfil.Add(profil);
                profilSelect = profil;
                reinitProfil();
            }
        }

        /// <summary>
        /// Clearing and rebuilding loses the highlight, so changerCouleurBouton is called
        /// afterwards to reapply it.
        /// </summary>
        private void reinitProfil()
        {
            pan_boutons.Controls.Clear();
            addProfil();
            changerCouleurBouton();
        }

        /// <summary>
        /// Base profiles are never written back; only the user list is saved. The selected name is
        /// stored for the constructor to read next time, which requires profilSelect to be
        /// non-null.
        /// </summary>
        private void saveProfils()
        {
            Noemi.Utilitaires.ListeProfil.ecrireProfils(pathXMLDataFileUser, this.listeProfilsUser);
            this.winReg.setParamReg("nomProfilUser", profilSelect.nom);
        }

        /// <summary>
        /// The designer gives BT_Valider DialogResult.Cancel, and WinForms assigns that to the form
        /// before this handler runs; setting OK here replaces it. BT_Valider is also CancelButton,
        /// so Escape runs this same handler and saves too.
        /// </summary>
        private void BT_Valider_Click(object sender, EventArgs e)
        {
            if (profilSelect != null)
            {
                saveProfils();
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                MessageBox.Show("Aucun profli séléctionné", "Profil vide", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void buttonModifier_Click(object sender, EventArgs e)
        {
            // A result of OK means the profile was edited, and the grid is rebuilt. No is treated
            // as a delete request: the profile leaves both lists and the selection falls back to
            // the first profile. Unlike button_supr, this path leaves the image file in place.
            FM_ParamProfil fM_ParamProfil = new FM_ParamProfil(profilSelect, listeProfils, listeProfilsBase, listePieceBelsalix);
            DialogResult dialogResult = fM_ParamProfil.ShowDialog();
            if (dialogResult == DialogResult.OK)
            {
                reinitProfil();
            }
            else if (dialogResult == DialogResult.No)
            {
                listeProfils.delete(profilSelect.nom);
                listeProfilsUser.delete(profilSelect.nom);
                profilSelect = listeProfils.listeProfil[0];
                reinitProfil();
            }
        }

        private void buttonDupliquer_Click(object sender, EventArgs e)
        {
            // The copy starts with an empty name, a copied piece list and the original image path,
            // so the dialog shows the original picture.
            Profil profilOrigine = profilSelect;
            string pathImage = profilOrigine.imageProfil;
            string newPathImage = "";
            string extImg = Path.GetExtension(pathImage);
            List<om_Piece> listPieceCopy = profilOrigine.copierList();
            Profil profilCopy = new Profil("",listPieceCopy,pathImage);
            FM_ParamProfil fM_ParamProfil = new FM_ParamProfil(profilCopy, listeProfils, listeProfilsBase, listePieceBelsalix);
            if (fM_ParamProfil.ShowDialog() == DialogResult.OK)
            {
                // After OK, the image is copied into the app data folder under the new name with
                // the original extension, overwriting any file already there. For example, A.png
                // duplicated as profile "B" becomes B.png there. If there is no image or the copy
                // fails, newPathImage stays "" and the duplicate has no picture.
                if (pathImage != "")
                {
                    try
                    {
                        File.Copy(pathImage, Constante.noemiAppDataPath + @"\" + profilCopy.nom + extImg, true);
                        newPathImage = Constante.noemiAppDataPath + @"\" + profilCopy.nom + extImg;
                    }
                    catch (Exception exc)
                    {
                        MessageBox.Show(exc.Message);
                    }
                }
                //On défini le champs image des paramètres du profil dupliqué, on insert dans liste des profils, on le sélectionne et on réinit
                profilCopy.imageProfil = newPathImage;
                listeProfils.listeProfil.Add(profilCopy);
                listeProfilsUser.listeProfil.Add(profilCopy);
                profilSelect = profilCopy;
                button_supr.Enabled = !listeProfilsBase.isProfilExist(profilSelect.nom);
                reinitProfil();
            }
        }

        /// <summary>
        /// Cliquer sur l'image du profil pour sélectionner (button_supr disponible ) ou faire un doubleclick pour charger. 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <param name="profil"></param>
        public void image_profil_Click(object sender, MouseEventArgs e, Profil profil)
        {
            // A right-click selects first, because the context menu's Click runs
            // buttonDupliquer_Click, which duplicates profilSelect. This branch does not refresh
            // the delete button.
            if (e.Button == MouseButtons.Right)
            {
                profilSelect = profil;
                contextMenuDupliquer.Show(Cursor.Position);
            }
            if (e.Button == MouseButtons.Left)
            {
                this.profilSelect = profil;
                button_supr.Enabled = !listeProfilsBase.isProfilExist(profilSelect.nom);
            }
        }

        private void button_supr_Click(object sender, EventArgs e)
        {
            // Base profiles can never be deleted, even if the button were enabled.
            if (!listeProfilsBase.isProfilExist(profilSelect.nom))
            {
                if (MessageBox.Show("Etes vous sur de vouloir supprimer le profil ?", this.maRM.GetString("Quitter"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // The path is captured before deletion, because profilSelect is reassigned to
                    // the first profile right after.
                    string pathImg = profilSelect.imageProfil;

                    listeProfils.delete(profilSelect.nom);
                    listeProfilsUser.delete(profilSelect.nom);
                    profilSelect = listeProfils.listeProfil[0];

                    //On supprime le fichier image  custom du profil
                    try
                    {
                        // An image-deletion failure is only reported; the profile is already gone
                        // from both lists.
                        if (pathImg != "" && File.Exists(pathImg))
                        {
                            File.Delete(pathImg);
                        }
                    }
                    catch (Exception exc)
                    {
                        MessageBox.Show(exc.Message);
                    }
                    // Button states are recomputed for the new fallback selection before the grid
                    // is rebuilt.
                    button_supr.Enabled = !listeProfilsBase.isProfilExist(profilSelect.nom);
                    buttonModifier.Enabled = profilSelect != null;
                    BT_Valider.Enabled = profilSelect != null;
                    reinitProfil();
                }
            }
        }

        private void button_nouveau_Click(object sender, EventArgs e)
        {

            // Same flow as bt_profil_new_Click, plus a refresh of the delete button for the new
            // selection.
            Profil profil = new Profil("", new List<om_Piece>(), "");
            FM_ParamProfil fM_ParamProfil = new FM_ParamProfil(profil, listeProfils, listeProfilsBase, listePieceBelsalix);
            if (fM_ParamProfil.ShowDialog() == DialogResult.OK)
            {
                listeProfils.listeProfil.Add(profil);
                listeProfilsUser.listeProfil.Add(profil);
                profilSelect = profil;
                button_supr.Enabled = !listeProfilsBase.isProfilExist(profilSelect.nom);
                reinitProfil();
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components owns the context menu and the timer created in InitializeComponent.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ListeProfils));
            this.BT_Valider = new System.Windows.Forms.Button();
            this.pan_boutons = new System.Windows.Forms.Panel();
            this.buttonModifier = new System.Windows.Forms.Button();
            this.buttonDupliquer = new System.Windows.Forms.Button();
            this.button_supr = new System.Windows.Forms.Button();
            this.button_nouveau = new System.Windows.Forms.Button();
            this.contextMenuDupliquer = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.dupliquerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.clickTimer = new System.Windows.Forms.Timer(this.components);
            this.contextMenuDupliquer.SuspendLayout();
            this.SuspendLayout();
            // 
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // pan_boutons
            // 
            resources.ApplyResources(this.pan_boutons, "pan_boutons");
            this.pan_boutons.BackColor = System.Drawing.Color.Transparent;
            this.pan_boutons.Name = "pan_boutons";
            // 
            // buttonModifier
            // 
            resources.ApplyResources(this.buttonModifier, "buttonModifier");
            this.buttonModifier.BackColor = System.Drawing.Color.White;
            this.buttonModifier.Image = global::Noemi.Properties.Resources.modifStructure;
            this.buttonModifier.Name = "buttonModifier";
            this.buttonModifier.UseVisualStyleBackColor = false;
            this.buttonModifier.Click += new System.EventHandler(this.buttonModifier_Click);
            // 
            // buttonDupliquer
            // 
            resources.ApplyResources(this.buttonDupliquer, "buttonDupliquer");
            this.buttonDupliquer.BackColor = System.Drawing.Color.White;
            this.buttonDupliquer.Image = global::Noemi.Properties.Resources.copier_16;
            this.buttonDupliquer.Name = "buttonDupliquer";
            this.buttonDupliquer.UseVisualStyleBackColor = false;
            this.buttonDupliquer.Click += new System.EventHandler(this.buttonDupliquer_Click);
            // 
            // button_supr
            // 
            resources.ApplyResources(this.button_supr, "button_supr");
            this.button_supr.BackColor = System.Drawing.Color.White;
            this.button_supr.Image = global::Noemi.Properties.Resources.moins;
            this.button_supr.Name = "button_supr";
            this.button_supr.UseVisualStyleBackColor = false;
            this.button_supr.Click += new System.EventHandler(this.button_supr_Click);
            // 
            // button_nouveau
            // 
            resources.ApplyResources(this.button_nouveau, "button_nouveau");
            this.button_nouveau.BackColor = System.Drawing.Color.White;
            this.button_nouveau.Image = global::Noemi.Properties.Resources.nouveau_16;
            this.button_nouveau.Name = "button_nouveau";
            this.button_nouveau.UseVisualStyleBackColor = false;
            this.button_nouveau.Click += new System.EventHandler(this.button_nouveau_Click);
            // 
            // contextMenuDupliquer
            // 
            resources.ApplyResources(this.contextMenuDupliquer, "contextMenuDupliquer");
            this.contextMenuDupliquer.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.dupliquerToolStripMenuItem});
            this.contextMenuDupliquer.Name = "contextMenuStrip1";
            this.contextMenuDupliquer.Click += new System.EventHandler(this.buttonDupliquer_Click);
            // 
            // dupliquerToolStripMenuItem
            // 
            resources.ApplyResources(this.dupliquerToolStripMenuItem, "dupliquerToolStripMenuItem");
            this.dupliquerToolStripMenuItem.Name = "dupliquerToolStripMenuItem";
            // 
            // FM_ListeProfils
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BT_Valider;
            this.Controls.Add(this.button_nouveau);
            this.Controls.Add(this.button_supr);
            this.Controls.Add(this.buttonDupliquer);
            this.Controls.Add(this.buttonModifier);
            this.Controls.Add(this.pan_boutons);
            this.Controls.Add(this.BT_Valider);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ListeProfils";
            this.ShowInTaskbar = false;
            this.contextMenuDupliquer.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Button BT_Valider;

        private System.Windows.Forms.Panel pan_boutons;

        private System.Windows.Forms.Button buttonModifier;

        private System.Windows.Forms.Button buttonDupliquer;

        private System.Windows.Forms.Button button_supr;

        private System.Windows.Forms.Button button_nouveau;

        /// <summary>
        /// Its Click, rather than the menu item's, is wired to buttonDupliquer_Click, so clicking
        /// anywhere on the menu duplicates the selected profile.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip contextMenuDupliquer;

        private System.Windows.Forms.ToolStripMenuItem dupliquerToolStripMenuItem;

        private System.Windows.Forms.Timer clickTimer;

    }
}

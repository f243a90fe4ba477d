/*
 * A WinForms control that edits the jack settings held in an InfoHauteur object: the head and foot
 * jack types, the fork orientation, a level option, and which jack's extension the user sets by
 * hand. initVerins fills the two UC_TypeVerins pickers from the S_BibVerin lists, stores the model
 * and subscribes to its InfoHauteurChanged event. Each user edit writes one field into the model
 * and calls calculerHauteur. When the model raises its change event, refresh copies the model back
 * into the controls with their handlers detached, so the write-back does not start another
 * calculation.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation.TaldaNor;

namespace Noemi.Presentation.Tec
{
    public class UC_Verins : UserControl
    {
        #region Attributs

        /// <summary>
        /// Translation lookup for the base name "Noemi.MesTraductions"; initVerins uses it to set
        /// the two picker titles.
        /// </summary>
        protected ResourceManager maRM;

        /// <summary>
        /// Null until initVerins runs. Only the paint handler checks for null; every other handler
        /// dereferences it directly, so initVerins must be called before the user can interact.
        /// </summary>
        private InfoHauteur? iHauteur = null;

        private IContainer components;
        private UC_TypeVerins uC_TypeVerinsTete;
        private UC_TypeVerins uC_TypeVerinsPied;
        private RadioButton rb_FourcheLargeur;
        private RadioButton rb_FourcheLongueur;
        private Label labelSensFourche;
        private Panel panelFourche;
        private RadioButton radioButtonSortiePied;
        private RadioButton radioButtonSortieTete;
        private Label labelSortie;
        private TextBox textBoxSortieTete;
        private TextBox textBoxSortiePied;
        private Label label2;
        private Label label3;
        private GroupBox groupBox1;
        private GroupBox groupBox2;
        private GroupBox groupBox3;
        private Button buttonRefresh;
        private RadioButton radioButtonSortieAuto;
        private CheckBox cb_niv50;

        #endregion Attributs

        public UC_Verins()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
        }

        #region Public

        #region Méthodes

        /// <summary>
        /// The argument is copied to the Visible flag of the label, both orientation radio buttons
        /// and the drawing panel, so the four always show or hide together.
        /// </summary>
        public void majAffichageOrientationVerin(bool affichageOrientationVerins)
        {
            if (affichageOrientationVerins)
            {
                labelSensFourche.Visible = true;
                rb_FourcheLongueur.Visible = true;
                rb_FourcheLargeur.Visible = true;
                panelFourche.Visible = true;
            }
            else
            {
                labelSensFourche.Visible = false;
                rb_FourcheLongueur.Visible = false;
                rb_FourcheLargeur.Visible = false;
                panelFourche.Visible = false;
            }
        }

        /// <summary>
        /// Each picker gets its list before its change handler is attached, and refresh runs last
        /// so the pickers show the model's current jacks. Each call attaches the model and picker
        /// handlers again.
        /// </summary>
        public void initVerins(InfoHauteur iHauteur)
        {
            S_BibVerin sb = Noemi.Metier.S_BibVerin.Instance;

            this.uC_TypeVerinsTete.Titre = maRM.GetString("VerinsDeTete");
            uC_TypeVerinsTete.initBindingSource(sb.lVerinTete);
            uC_TypeVerinsTete.IdTypeVerinsChanged += uC_TypeVerinsTete_IdTypeVerinsChanged;
            this.uC_TypeVerinsPied.Titre = maRM.GetString("VerinsDePied");
            this.uC_TypeVerinsPied.initBindingSource(sb.lVerinPied);
            this.uC_TypeVerinsPied.IdTypeVerinsChanged += uC_TypeVerinsPied_IdTypeVerinsChanged;

            this.iHauteur = iHauteur;
            this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;

            // On a mini tower the level checkbox and the foot picker are locked. The head picker
            // is also locked unless isNiv50 is already set; for example, miniTour with isNiv50
            // false locks both pickers.
            if (iHauteur.miniTour)
            {
                this.cb_niv50.Enabled = false;
                uC_TypeVerinsPied.disableCombobox();
                if (!iHauteur.isNiv50)
                {
                    uC_TypeVerinsTete.disableCombobox();
                }
            }
            refresh();
        }

        #endregion Méthodes

        #endregion Public

        #region Events

        /// <summary>
        /// Both orientation buttons route here, so the value sent always follows the Largeur
        /// button: checked means vertical fork.
        /// </summary>
        private void rb_Fourche_CheckedChanged(object? sender, EventArgs e)
        {
            modifSensFourche(rb_FourcheLargeur.Checked);
        }

        private void panelFourche_Click(object? sender, EventArgs e)
        {
            // A click flips the orientation currently stored in the model rather than reading the
            // radio buttons.
            modifSensFourche(!iHauteur.isFourcheVerticale);
        }

        private void panelFourche_Paint(object? sender, PaintEventArgs e)
        {
            // All sizes are fractions of the panel. For a 120×60 panel: offsets 20 and 10, ellipse
            // size 20×10, insets 10 and 5.
            int offsetX = panelFourche.Width / 6;
            int offsetY = panelFourche.Height / 6;
            int tailleFourcheLargeur = panelFourche.Width / 6;
            int tailleFourcheLongueur = panelFourche.Height / 6;
            int clearance = panelFourche.Width / 12;
            int clearanceLongueur = panelFourche.Height / 12;

            Rectangle rectFourche;
            // Painting can happen before initVerins, so with no model the horizontal layout is
            // drawn. In the 120×60 example the vertical body is (20,0,80,60) and the horizontal
            // one is (0,10,120,40).
            if (iHauteur != null && iHauteur.isFourcheVerticale)
            {
                rectFourche = new Rectangle(offsetX, 0, panelFourche.Width - 2 * offsetX, panelFourche.Height);
            }
            else
            {
                rectFourche = new Rectangle(0, offsetY, panelFourche.Width, panelFourche.Height - 2 * offsetY);
            }
            // One ellipse near each corner of the body, inset by the clearances. For the vertical
            // 120×60 case they sit at x 30 or 70 and y 5 or 45.
            Rectangle[] rects =
            {
                new Rectangle(rectFourche.X + clearance,
                              rectFourche.Y + clearanceLongueur,
                              tailleFourcheLargeur,
                              tailleFourcheLongueur),
                new Rectangle(rectFourche.X + rectFourche.Width - clearance - tailleFourcheLargeur,
                              rectFourche.Y + clearanceLongueur,
                              tailleFourcheLargeur,
                              tailleFourcheLongueur),
                new Rectangle(rectFourche.X + clearance,
                              rectFourche.Y + rectFourche.Height - clearanceLongueur - tailleFourcheLongueur,
                              tailleFourcheLargeur,
                              tailleFourcheLongueur),
                new Rectangle(rectFourche.X + rectFourche.Width - clearance - tailleFourcheLargeur,
                              rectFourche.Y + rectFourche.Height - clearanceLongueur - tailleFourcheLongueur,
                              tailleFourcheLargeur,
                              tailleFourcheLongueur)
            };
            // Drawing goes through the Graphics supplied by the paint event.
            Graphics g = e.Graphics;
            g.FillRectangle(Brushes.Gray, rectFourche);
            foreach (Rectangle r in rects)
            {
                g.FillEllipse(Brushes.DarkGray, r);
            }
        }

        /// <summary>
        /// Writes the orientation and recalculates; the display is updated through the model's
        /// change event, not here.
        /// </summary>
        private void modifSensFourche(bool isFV)
        {
            iHauteur.isFourcheVerticale = isFV;
            iHauteur.calculerHauteur();
        }

        /// <summary>
        /// Copies the picker's selection into the model's head jack and recalculates.
        /// </summary>
        private void uC_TypeVerinsTete_IdTypeVerinsChanged(object? sender, EventArgs e)
        {
            iHauteur.verinTete = uC_TypeVerinsTete.TypeVerin;
            iHauteur.calculerHauteur();
        }

        /// <summary>
        /// Same as the head picker, but for the foot jack.
        /// </summary>
        private void uC_TypeVerinsPied_IdTypeVerinsChanged(object? sender, EventArgs e)
        {
            iHauteur.verinPied = uC_TypeVerinsPied.TypeVerin;
            iHauteur.calculerHauteur();
        }

        private void cb_niv50_CheckedChanged(object sender, EventArgs e)
        {
            // The checkbox state becomes the model's isNiv50 flag before recalculating.
            iHauteur.isNiv50 = cb_niv50.Checked;
            iHauteur.calculerHauteur();
        }

        /// <summary>
        /// Switching buttons also raises the event on the button being unchecked. The Checked test
        /// makes only the newly checked one act. Checking Auto clears both reglage flags.
        /// </summary>
        private void radioButtonSortie_CheckedChanged(object? sender, EventArgs e)
        {
            if (((RadioButton)sender).Checked)
            {
                textBoxSortieTete.Enabled = radioButtonSortieTete.Checked;
                textBoxSortiePied.Enabled = radioButtonSortiePied.Checked;
                iHauteur.reglageTete = radioButtonSortieTete.Checked;
                iHauteur.reglagePied = radioButtonSortiePied.Checked;
                iHauteur.calculerHauteur();
            }
        }

        private void iHauteur_InfoHauteurChanged(object? sender, EventArgs e)
        {
            refresh();
        }

        #endregion Events

        #region Méthodes

        /// <summary>
        /// Every value is written with its own handler detached and then reattached. Otherwise
        /// setting a picker, checkbox or radio button here would write back into the model and call
        /// calculerHauteur again.
        /// </summary>
        private void refresh()
        {
            // pour modif des sorties vérin ou calcul de hauteur
            uC_TypeVerinsTete.IdTypeVerinsChanged -= uC_TypeVerinsTete_IdTypeVerinsChanged;
            uC_TypeVerinsTete.IdTypeVerin = iHauteur.verinTete.id;
            uC_TypeVerinsTete.IdTypeVerinsChanged += uC_TypeVerinsTete_IdTypeVerinsChanged;
            uC_TypeVerinsPied.IdTypeVerinsChanged -= uC_TypeVerinsPied_IdTypeVerinsChanged;
            uC_TypeVerinsPied.IdTypeVerin = iHauteur.verinPied.id;
            uC_TypeVerinsPied.IdTypeVerinsChanged += uC_TypeVerinsPied_IdTypeVerinsChanged;
            cb_niv50.CheckedChanged -= cb_niv50_CheckedChanged;
            cb_niv50.Checked = iHauteur.isNiv50;
            cb_niv50.CheckedChanged += cb_niv50_CheckedChanged;
            rb_FourcheLargeur.CheckedChanged -= rb_Fourche_CheckedChanged;
            rb_FourcheLongueur.CheckedChanged -= rb_Fourche_CheckedChanged;
            // Only the button for the current orientation is set; the radio group unchecks the
            // other.
            if (iHauteur.isFourcheVerticale)
            {
                rb_FourcheLargeur.Checked = true;
            }
            else
            {
                rb_FourcheLongueur.Checked = true;
            }
            rb_FourcheLargeur.CheckedChanged += rb_Fourche_CheckedChanged;
            rb_FourcheLongueur.CheckedChanged += rb_Fourche_CheckedChanged;
            //radioButtonSortie
            radioButtonSortieAuto.CheckedChanged -= radioButtonSortie_CheckedChanged;
            radioButtonSortieTete.CheckedChanged -= radioButtonSortie_CheckedChanged;
            radioButtonSortiePied.CheckedChanged -= radioButtonSortie_CheckedChanged;
            // Auto is checked exactly when neither manual flag is set in the model.
            radioButtonSortieAuto.Checked = !iHauteur.reglageTete && !iHauteur.reglagePied;
            radioButtonSortieTete.Checked = iHauteur.reglageTete;
            // When the foot jack id is "TOEC-base", both manual choices and both text boxes are
            // disabled, whatever the flags say.
            radioButtonSortieTete.Enabled = iHauteur.verinPied.id != "TOEC-base";
            radioButtonSortiePied.Checked = iHauteur.reglagePied;
            radioButtonSortiePied.Enabled = iHauteur.verinPied.id != "TOEC-base";
            textBoxSortieTete.Enabled = iHauteur.reglageTete && iHauteur.verinPied.id != "TOEC-base";
            textBoxSortiePied.Enabled = iHauteur.reglagePied && iHauteur.verinPied.id != "TOEC-base";
            radioButtonSortieAuto.CheckedChanged += radioButtonSortie_CheckedChanged;
            radioButtonSortieTete.CheckedChanged += radioButtonSortie_CheckedChanged;
            radioButtonSortiePied.CheckedChanged += radioButtonSortie_CheckedChanged;

            // init textBox sortie vérin
            textBoxSortieTete.Text = iHauteur.sortieVt_cm_Str;
            // The text boxes always show the model's formatted values, so any unapplied typing is
            // replaced on each refresh.
            textBoxSortiePied.Text = iHauteur.sortieVp_cm_Str;
            // refresh panel fourche
            panelFourche.Refresh();
        }

        /// <summary>
        /// Accepts either '.' or ',' by turning both into the current culture's decimal separator
        /// before parsing; "12,5" becomes 12.5 under a culture using '.'. A failed parse turns the
        /// box pink and returns null, and a later success turns it white again.
        /// </summary>
        private float? parseTextBox(TextBox tb)
        {
            float resultat;
            string sep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            if (float.TryParse(tb.Text.Replace(".", sep).Replace(",", sep), out resultat))
            {
                tb.BackColor = Color.White;
            }
            else
            {
                tb.BackColor = Color.FromArgb(255, 153, 153);
                return null;
            }

            return resultat;
        }

        /// <summary>
        /// Acts only when a manual mode is selected; under Auto the button does nothing. Input is
        /// divided by 100 before storing, so 150 becomes 1.5. Unparseable input leaves the model
        /// unchanged.
        /// </summary>
        private void buttonRefresh_Click(object sender, EventArgs e)
        {
            if (radioButtonSortieTete.Checked)
            {
                // on prend 'textBoxSortieTete'
                float? value = parseTextBox(textBoxSortieTete);
                if (value.HasValue)
                {
                    (iHauteur as InfoHauteur).sortieVtUser = (float)value.Value / 100.0f;
                    (iHauteur as InfoHauteur).calculerHauteur();
                }
            }
            else if (radioButtonSortiePied.Checked)
            {
                // on prend 'textBoxSortiePied'
                float? value = parseTextBox(textBoxSortiePied);
                if (value.HasValue)
                {
                    (iHauteur as InfoHauteur).sortieVpUser = (float)value.Value / 100.0f;
                    (iHauteur as InfoHauteur).calculerHauteur();
                }
            }
        }

        #endregion Méthodes

        #region Designer

        /// <summary>
        /// Releases the designer's component container, if one was created, before the base
        /// control's own cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sizes, positions and texts come from the resource file through ApplyResources. The
        /// handlers attached here are the same delegates that refresh detaches and reattaches.
        /// Layout is suspended on the group boxes and the control until all children are added.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UC_Verins));
            this.rb_FourcheLargeur = new RadioButton();
            this.rb_FourcheLongueur = new RadioButton();
            this.labelSensFourche = new Label();
            this.panelFourche = new Panel();
            this.radioButtonSortiePied = new RadioButton();
            this.radioButtonSortieTete = new RadioButton();
            this.labelSortie = new Label();
            this.textBoxSortieTete = new TextBox();
            this.textBoxSortiePied = new TextBox();
            this.label2 = new Label();
            this.label3 = new Label();
            this.groupBox1 = new GroupBox();
            this.uC_TypeVerinsTete = new UC_TypeVerins();
            this.groupBox2 = new GroupBox();
            this.cb_niv50 = new CheckBox();
            this.uC_TypeVerinsPied = new UC_TypeVerins();
            this.groupBox3 = new GroupBox();
            this.radioButtonSortieAuto = new RadioButton();
            this.buttonRefresh = new Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // rb_FourcheLargeur
            // 
            resources.ApplyResources(this.rb_FourcheLargeur, "rb_FourcheLargeur");
            this.rb_FourcheLargeur.Name = "rb_FourcheLargeur";
            this.rb_FourcheLargeur.TabStop = true;
            this.rb_FourcheLargeur.UseVisualStyleBackColor = true;
            this.rb_FourcheLargeur.CheckedChanged += new EventHandler(this.rb_Fourche_CheckedChanged);
            // 
            // rb_FourcheLongueur
            // 
            resources.ApplyResources(this.rb_FourcheLongueur, "rb_FourcheLongueur");
            this.rb_FourcheLongueur.Name = "rb_FourcheLongueur";
            this.rb_FourcheLongueur.TabStop = true;
            this.rb_FourcheLongueur.UseVisualStyleBackColor = true;
            this.rb_FourcheLongueur.CheckedChanged += new EventHandler(this.rb_Fourche_CheckedChanged);
            // 
            // labelSensFourche
            // 
            resources.ApplyResources(this.labelSensFourche, "labelSensFourche");
            this.labelSensFourche.Name = "labelSensFourche";
            // 
            // panelFourche
            // 
            resources.ApplyResources(this.panelFourche, "panelFourche");
            this.panelFourche.BackColor = Color.White;
            this.panelFourche.Cursor = Cursors.Hand;
            this.panelFourche.Name = "panelFourche";
            this.panelFourche.Click += new EventHandler(this.panelFourche_Click);
            this.panelFourche.Paint += new PaintEventHandler(this.panelFourche_Paint);
            // 
            // radioButtonSortiePied
            // 
            resources.ApplyResources(this.radioButtonSortiePied, "radioButtonSortiePied");
            this.radioButtonSortiePied.Name = "radioButtonSortiePied";
            this.radioButtonSortiePied.TabStop = true;
            this.radioButtonSortiePied.UseVisualStyleBackColor = true;
            this.radioButtonSortiePied.CheckedChanged += new EventHandler(this.radioButtonSortie_CheckedChanged);
            // 
            // radioButtonSortieTete
            // 
            resources.ApplyResources(this.radioButtonSortieTete, "radioButtonSortieTete");
            this.radioButtonSortieTete.Name = "radioButtonSortieTete";
            this.radioButtonSortieTete.TabStop = true;
            this.radioButtonSortieTete.UseVisualStyleBackColor = true;
            this.radioButtonSortieTete.CheckedChanged += new EventHandler(this.radioButtonSortie_CheckedChanged);
            // 
            // labelSortie
            // 
            resources.ApplyResources(this.labelSortie, "labelSortie");
            this.labelSortie.Name = "labelSortie";
            // 
            // textBoxSortieTete
            // 
            resources.ApplyResources(this.textBoxSortieTete, "textBoxSortieTete");
            this.textBoxSortieTete.Name = "textBoxSortieTete";
            // 
            // textBoxSortiePied
            // 
            resources.ApplyResources(this.textBoxSortiePied, "textBoxSortiePied");
            this.textBoxSortiePied.Name = "textBoxSortiePied";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.labelSensFourche);
            this.groupBox1.Controls.Add(this.rb_FourcheLongueur);
            this.groupBox1.Controls.Add(this.rb_FourcheLargeur);
            this.groupBox1.Controls.Add(this.panelFourche);
            this.groupBox1.Controls.Add(this.uC_TypeVerinsTete);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // uC_TypeVerinsTete
            // 
            resources.ApplyResources(this.uC_TypeVerinsTete, "uC_TypeVerinsTete");
            this.uC_TypeVerinsTete.IdTypeVerin = null;
            this.uC_TypeVerinsTete.Name = "uC_TypeVerinsTete";
            this.uC_TypeVerinsTete.Titre = "Titre";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.cb_niv50);
            this.groupBox2.Controls.Add(this.uC_TypeVerinsPied);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // cb_niv50
            // 
            resources.ApplyResources(this.cb_niv50, "cb_niv50");
            this.cb_niv50.Name = "cb_niv50";
            this.cb_niv50.UseVisualStyleBackColor = true;
            this.cb_niv50.CheckedChanged += new EventHandler(this.cb_niv50_CheckedChanged);
            // 
            // uC_TypeVerinsPied
            // 
            resources.ApplyResources(this.uC_TypeVerinsPied, "uC_TypeVerinsPied");
            this.uC_TypeVerinsPied.IdTypeVerin = null;
            this.uC_TypeVerinsPied.Name = "uC_TypeVerinsPied";
            this.uC_TypeVerinsPied.Titre = "Titre";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.radioButtonSortieAuto);
            this.groupBox3.Controls.Add(this.buttonRefresh);
            this.groupBox3.Controls.Add(this.labelSortie);
            this.groupBox3.Controls.Add(this.radioButtonSortieTete);
            this.groupBox3.Controls.Add(this.radioButtonSortiePied);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.textBoxSortieTete);
            this.groupBox3.Controls.Add(this.label2);
            this.groupBox3.Controls.Add(this.textBoxSortiePied);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // radioButtonSortieAuto
            // 
            resources.ApplyResources(this.radioButtonSortieAuto, "radioButtonSortieAuto");
            this.radioButtonSortieAuto.Name = "radioButtonSortieAuto";
            this.radioButtonSortieAuto.TabStop = true;
            this.radioButtonSortieAuto.UseVisualStyleBackColor = true;
            this.radioButtonSortieAuto.CheckedChanged += new EventHandler(this.radioButtonSortie_CheckedChanged);
            // 
            // buttonRefresh
            // 
            resources.ApplyResources(this.buttonRefresh, "buttonRefresh");
            this.buttonRefresh.BackColor = Color.White;
            this.buttonRefresh.BackgroundImage = Noemi.Properties.Resources.actualiser;
            this.buttonRefresh.Name = "buttonRefresh";
            this.buttonRefresh.UseVisualStyleBackColor = false;
            this.buttonRefresh.Click += new EventHandler(this.buttonRefresh_Click);
            // 
            // UC_Verins
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "UC_Verins";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion Designer
    }
}

/*
 * Modal dialog that lets the user pick one plan type from tiles added by the caller. After
 * construction, the caller calls some of the addPlan* methods. Each one builds a UC_Plan tile,
 * places it inside groupBox1 and grows the group box and the form around it. Clicking a tile
 * stores its PlanType in PlanTypeChoisie and closes the dialog with OK. The cancel button or
 * Escape closes it with Cancel.
 */
namespace Noemi.Presentation
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Text;
    using System.Windows.Forms;
    using System.Resources;
    using Noemi.Utilitaires;
    using Noemi.Metier;

    /// <summary>Page de choix du dessin à réaliser.</summary>
    public class FM_ChoixPlan : Form
    {
        #region Attributs

        /// <summary>
        /// Holds the tiles in the order they were added; addPlan reads its count and last element
        /// to place the next tile, and walks it to move existing tiles.
        /// </summary>
        private List<UC_Plan> ucPlan_list;

        /// <summary>
        /// Looks up the translated tile captions used by the addPlan* shortcuts; it is created
        /// before InitializeComponent and never replaced.
        /// </summary>
        private ResourceManager maRM;

        private IContainer components;
        private GroupBox groupBox1;
        private Button buttonX;
        private Label labelChoix;

        #endregion // Attributs

        #region Propriétés

        /// <summary>Accès en lecture du type de plan choisi.</summary>
        public PlanType PlanTypeChoisie { get; private set; }

        #endregion // Propriétés

        #region Constructeurs

        /// <summary>Constructeur de la page de sélection de plan.</summary>
        public FM_ChoixPlan()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            this.InitializeComponent();
            ToolBox.initSocieteForm(this);
            // Capacity 3 is only a starting size; the list grows when a fourth tile is added.
            this.ucPlan_list = new List<UC_Plan>(3);
        }

        #endregion //Constructeurs

        #region Méthodes

        /// <summary>Ajout du plan au format DXF.</summary>
        public void addPlanACAD()
        {
            // Each shortcut combines a translated caption, a colour, a GIF under
            // Constante.CheminResource and the PlanType that the tile reports back when clicked.
            this.addPlan(maRM.GetString("plan2d3d"), Color.Green, Constante.CheminResource + "\\Plan2D.gif", PlanType.Dxf);
        }

        /// <summary>Ajout du plan réaliste.</summary>
        public void addPlanRealiste()
        {
            this.addPlan(maRM.GetString("plan3DRealiste"), Color.Brown, Constante.CheminResource + "\\Plan3D_Realiste.gif", PlanType.Realiste);
        }

        /// <summary>Ajout du plan au format RVT.</summary>
        public void addPlanRVT()
        {
            this.addPlan(maRM.GetString("planBIM"), Color.Blue, Constante.CheminResource + "\\PlanRvt.gif", PlanType.Rvt);
        }

        /// <summary>Ajout du plan au format SKP.</summary>
        public void addPlanSKP()
        {
            this.addPlan(maRM.GetString("planSketchup"), Color.Red, Constante.CheminResource + "\\PlanSkp.gif", PlanType.Skp);
        }

        /// <summary>Ajout d'un plan à la liste.</summary>
        public void addPlan(string name, Color color, string imgPath, PlanType type)
        {
            Point topLef = new Point();

            // The first tile goes at (10,15); the second and third go on the same row, 10 pixels
            // to the right of the previous tile.
            if (this.ucPlan_list.Count < 1)
            {
                topLef.X = 10;
                topLef.Y = 15;
            }
            else if (this.ucPlan_list.Count < 3)
            {
                UserControl ucOld = this.ucPlan_list[this.ucPlan_list.Count - 1];
                topLef.X = ucOld.Right + 10;
                topLef.Y = ucOld.Location.Y;
            }
            else
            {   // Déplacement
                // From the fourth tile on, the existing tiles are moved into rows. Because col
                // starts at 1, only two tiles fit on the first row; col then resets to 0, so later
                // rows take three. Example with three tiles already shown: tiles 0 and 1 go on row
                // one, tile 2 starts row two 5 pixels below tile 1, and the new tile lands to the
                // right of tile 2, giving a 2×2 grid.
                int col = 1;
                topLef.X = 10;
                topLef.Y = 15;
                foreach (UserControl ucNew in this.ucPlan_list)
                {
                    ucNew.Location = topLef;
                    if (col < 2)
                    {
                        topLef.X = ucNew.Right + 10;
                        topLef.Y = ucNew.Location.Y;
                        ++col;
                    }
                    else
                    {
                        topLef.X = 10;
                        topLef.Y = ucNew.Bottom + 5;
                        col = 0;
                    }
                }
            }

            UC_Plan ucPlan = new UC_Plan(type);
            ucPlan.Location = topLef;
            ucPlan.NamePlan = name;
            ucPlan.ColorPlan = color;
            ucPlan.ImagePlan = Noemi.Utilitaires.ToolBox.imageFromFile(imgPath);
            // The tile's event is wired to this form, so a click closes the dialog with that
            // tile's PlanType.
            ucPlan.ClickPlan += new UC_Plan.ClickPlanEventHandler(this.ucPlan_ClickPlan);

            this.groupBox1.Controls.Add(ucPlan);
            this.ucPlan_list.Add(ucPlan);

            // The group box is sized from the bounds of the tile just added, with a 10-pixel right
            // margin and a 6-pixel bottom margin; the form then adds 10 and 13 pixels around the
            // box.
            this.groupBox1.Width = ucPlan.Right + 10;
            this.groupBox1.Height = ucPlan.Bottom + 6;

            this.Width = this.groupBox1.Right + 10;
            this.Height = this.groupBox1.Bottom + 13;

            // Keeps the cancel button 10 pixels in from the right edge as the form widens.
            this.buttonX.Left = this.Right - this.buttonX.Width - 10;
        }

        #endregion // Méthodes

        #region Accès formulaire

        /// <summary>Clic sur un plan.</summary>
        private void ucPlan_ClickPlan(object sender, PlanEventArgs e)
        {
            // Setting DialogResult to OK closes the form when it is shown modally, so
            // PlanTypeChoisie is already set when ShowDialog returns.
            this.PlanTypeChoisie = e.TypePlan;
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>Clic sur le bouton Annuler.</summary>
        /// <remarks>Retour à la page d"accueil.</remarks>
        private void buttonX_Click(object sender, EventArgs e)
        {
            // buttonX also has DialogResult Cancel and is the form's CancelButton, so Escape gives
            // the same result.
            this.DialogResult = DialogResult.Cancel;
        }

        #endregion // Accès formulaire

        #region Composants

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FM_ChoixPlan));
            this.groupBox1 = new GroupBox();
            this.buttonX = new Button();
            this.labelChoix = new Label();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.BackColor = Color.Transparent;
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // buttonX
            // 
            resources.ApplyResources(this.buttonX, "buttonX");
            this.buttonX.BackColor = Color.Transparent;
            this.buttonX.BackgroundImage = Noemi.Properties.Resources.annuler;
            this.buttonX.Cursor = Cursors.Hand;
            this.buttonX.DialogResult = DialogResult.Cancel;
            this.buttonX.FlatAppearance.BorderColor = Color.White;
            this.buttonX.FlatAppearance.BorderSize = 0;
            this.buttonX.ForeColor = Color.Transparent;
            this.buttonX.Name = "buttonX";
            this.buttonX.UseVisualStyleBackColor = false;
            this.buttonX.Click += new EventHandler(this.buttonX_Click);
            // 
            // labelChoix
            // 
            resources.ApplyResources(this.labelChoix, "labelChoix");
            this.labelChoix.BackColor = Color.Transparent;
            this.labelChoix.Name = "labelChoix";
            // 
            // FM_ChoixPlan
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.buttonX;
            this.Controls.Add(this.labelChoix);
            this.Controls.Add(this.buttonX);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ChoixPlan";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion // Composants
    }
}

/*
 * Draws a preview of how a height is built from stacked mounting pieces, with an exterior column
 * on the right and an interior column on the left, and closes when its panel is clicked. The
 * caller passes the total height to the constructor and must set the public height and flag
 * properties before the form loads. On Load, CreerApercu first calls InitialiserLongueurPoteau to
 * split each post length into 2, 1.5, 1 and 0.5 pieces. It then places each piece through
 * Copy_bloc, which copies a template picture onto panel1 and returns the Y where the next piece
 * goes. The exterior column is stacked downward from the top and the interior column upward from
 * the base, so the two read in mirror order.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Utilitaires;


namespace Noemi.Presentation
{
    public class ENT_CompoMontant : Form
    {

        #region Variables d'objet

        private System.Windows.Forms.PictureBox pb_m300;
        private System.Windows.Forms.PictureBox pb_lc100;
        private System.Windows.Forms.PictureBox pb_m200;
        private System.Windows.Forms.PictureBox pb_m100;
        private System.Windows.Forms.PictureBox pb_e27;
        private System.Windows.Forms.PictureBox pb_25df;
        private System.Windows.Forms.PictureBox pb_25bs;
        private System.Windows.Forms.PictureBox pb_separateur;
        private System.Windows.Forms.Panel panel1;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label lb_Ext;
        private System.Windows.Forms.Label lb_Int;

        #endregion

        /// <summary>
        /// Heights in the unit where 1 is labelled 100 and 2 is one 200 piece; the flags add an end
        /// cap to a column or, for isGardeCorpsInt, keep the interior post from losing 1.
        /// </summary>
        public float hautBase { get; set; }
        public float hautDepExt { get; set; }
        public float hautDepInt { get; set; }
        public float hautFinExt { get; set; }
        public float hautFinInt { get; set; }
        public bool isGardeCorpsInt { get; set; }
        public bool isEmboutExt { get; set; }
        public bool isEmboutInt { get; set; }

        private float hauteur;
        /// <summary>
        /// Post lengths and piece counts filled by InitialiserLongueurPoteau and read by
        /// CreerApercu; typeDepart 0 or 1 picks a base picture, 2 and above draws no base.
        /// </summary>
        private float hautPotExt;
        private float hautPotInt;
        private int pot200Ext;
        private int pot050Ext;
        private int pot100Ext;
        private int pot150Ext;
        private int pot200Int;
        private int pot050Int;
        private int pot100Int;
        private int pot150Int;
        private int typeDepart;
        private bool potE27Ext;
        private bool potE27Int;



        /// <summary>
        /// The constructor only stores the height and the layout waits for Load, so properties set
        /// after construction are the ones drawn. A failure to load the wall background is shown
        /// and pushed through NoemiError rather than thrown, and the form still opens.
        /// </summary>
        public ENT_CompoMontant(float hauteur)
            : base()
        {
            InitializeComponent();

            try
            {
                this.panel1.BackgroundImage = Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + @"\EE\mur.gif");
            }
            catch (Exception ex)
            {
                NoemiError er = new NoemiError(ex,
                        "\nNoemi.ENT_CompoMontant()");
                er.ShowError();
                er.PushError();
            }
            this.Width = 228;
            this.hauteur = hauteur;
        }

        private void ENT_CompoMontant_Load(object sender, System.EventArgs e)
        {
            CreerApercu();
        }

        #region Methodes privees

        //Affiche les montants et dessine les darques
        private void CreerApercu()
        {
            InitialiserLongueurPoteau();
            // Pixel origins: 55 is the top Y of the exterior column, 90 the X of the interior
            // column and 146 the X of the exterior one.
            int offsetHauteurBase = 55;
            int offsetXDr = 90;
            int offsetX = 146;

            float ExtnYB1 = offsetHauteurBase;
            float IntnYB1 = offsetHauteurBase;
            float InDarqY = offsetHauteurBase + 62;
            bool ecart = false;

            // This is how many more 200 pieces the exterior post has than the interior one. When
            // the interior has more, it is clamped to 0 and ecart is set, which changes the
            // exterior 200 count label and drops the exterior start piece.
            int nbrm200Hauteur = pot200Ext - pot200Int;
            if (nbrm200Hauteur < 0)
            {
                nbrm200Hauteur = 0;
                ecart = true;
            }

            lb_Int.Left = offsetXDr - 10;
            lb_Ext.Left = offsetX - 10;

            // One marker per extra exterior 200 piece plus two, except that four becomes three;
            // e.g. 3 exterior and 1 interior 200s give 2 + 2 = 4, drawn as 3.
            int nbrm200Darques = 2 + nbrm200Hauteur;

            if (nbrm200Darques == 4)
                nbrm200Darques = 3;

            // Markers go downward 9 pixels right of the interior column, starting 62 pixels below
            // the top.
            for (int i = 0; i < nbrm200Darques; i++)
            {
                InDarqY = Copy_bloc("", pb_lc100, offsetXDr + 9, InDarqY, 1);
            }

            // Exterior column from top to bottom: cap, then the single 50, 100 or 150 piece (150
            // drawn as 50 over 100), then the 200s.
            if (potE27Ext)
            {
                ExtnYB1 = Copy_bloc("27", pb_e27, offsetX, ExtnYB1, 1);
            }

            if (pot050Ext > 0)
            {
                ExtnYB1 = Copy_bloc("50", pb_25bs, offsetX, ExtnYB1, 1);
            }

            if (pot100Ext > 0)
            {
                ExtnYB1 = Copy_bloc("100", pb_m100, offsetX, ExtnYB1, 1);
            }

            if (pot150Ext > 0)
            {
                ExtnYB1 = Copy_bloc("50", pb_25bs, offsetX, ExtnYB1, 1);
                ExtnYB1 = Copy_bloc("100", pb_m100, offsetX, ExtnYB1, 1);
            }
            // Without ecart, pot200Ext minus the difference equals pot200Int, so the grouped label
            // shows the count shared with the interior and the extra ones are drawn singly below;
            // e.g. 3 exterior and 1 interior give a "1 x 200" block then two "200" blocks. With
            // ecart the difference is 0 and the label shows pot200Ext + 1.
            if (pot200Ext > 0 && pot200Ext - nbrm200Hauteur != 0 && nbrm200Hauteur >= 0 && !ecart)
            {
                ExtnYB1 = Copy_bloc((pot200Ext - nbrm200Hauteur).ToString() + " x 200",
                     pb_m200, offsetX, ExtnYB1, 1);
            }
            else if (pot200Ext > 0 && pot200Ext - nbrm200Hauteur != 0 && nbrm200Hauteur >= 0 && ecart)
            {
                ExtnYB1 = Copy_bloc((pot200Ext - nbrm200Hauteur + 1).ToString() + " x 200",
                     pb_m200, offsetX, ExtnYB1, 1);
            }

            for (int i = 0; i < nbrm200Hauteur; i++)
            {
                ExtnYB1 = Copy_bloc("200", pb_m200, offsetX, ExtnYB1, 1);
            }


            // The start piece is picked by its height; any value other than 0.5, 1, 2 or 3 leaves
            // a blank unnamed box, which Copy_bloc draws with no image and zero height.
            PictureBox pbDepart = new PictureBox();
            if (this.hautDepExt == 0.50)
            {
                pbDepart = pb_25bs;
            }
            else if (this.hautDepExt == 1.00)
            {
                pbDepart = pb_m100;
            }
            else if (this.hautDepExt == 2.00)
            {
                pbDepart = pb_m200;
            }
            else if (this.hautDepExt == 3.00)
            {
                pbDepart = pb_m300;
            }
            if (!ecart)
            {
                ExtnYB1 = Copy_bloc((this.hautDepExt * 100).ToString(), pbDepart, offsetX, ExtnYB1, 1);
            }

            PictureBox pbBase = new PictureBox();
            // For typeDepart 0 or 1 the base is drawn with Sens 0, so Y does not advance, at the
            // same Y under both columns, and the interior column then starts 5 pixels lower;
            // otherwise the interior starts where the exterior ended.
            if (typeDepart < 2)
            {
                if (typeDepart == 0)
                {
                    pbBase = pb_25df;
                }
                else
                {
                    pbBase = pb_25bs;
                }
                ExtnYB1 = Copy_bloc("", pbBase, offsetX, ExtnYB1, 0);
                InDarqY = Copy_bloc("", pb_lc100, offsetXDr + 9, ExtnYB1 + 14, 1);
                IntnYB1 = Copy_bloc("", pbBase, offsetXDr, ExtnYB1, 0);
                IntnYB1 = IntnYB1 + 5;
            }
            else
            {
                IntnYB1 = ExtnYB1;
                InDarqY = Copy_bloc("", pb_lc100, offsetXDr + 9, ExtnYB1 - 4, 1);
            }

            // Interior column from bottom to top with Sens -1: start piece, grouped 200s, the 50,
            // 100 or 150 piece (100 then 50), and the cap last.
            PictureBox pbIantDep = new PictureBox();
            if (this.hautDepInt == 0.50)
            {
                pbIantDep = pb_25bs;
            }
            else if (this.hautDepInt == 1.00)
            {
                pbIantDep = pb_m100;
            }
            else if (this.hautDepInt == 2.00)
            {
                pbIantDep = pb_m200;
            }
            else if (this.hautDepInt == 3.00)
            {
                pbIantDep = pb_m300;
            }
            IntnYB1 = Copy_bloc((this.hautDepInt * 100).ToString(), pbIantDep, offsetXDr, IntnYB1, -1);

            if (nbrm200Hauteur < 0)
            {
                IntnYB1 = Copy_bloc("200", pb_m200, offsetXDr, IntnYB1, -1);
            }
            if (pot200Int > 0)
            {
                IntnYB1 = Copy_bloc((pot200Int).ToString() + " x 200", pb_m200, offsetXDr, IntnYB1, -1);
            }

            if (pot050Int > 0)
            {
                IntnYB1 = Copy_bloc("50", pb_25bs, offsetXDr, IntnYB1, -1);
            }

            if (pot100Int > 0)
            {
                IntnYB1 = Copy_bloc("100", pb_m100, offsetXDr, IntnYB1, -1);
            }

            if (pot150Int > 0)
            {
                IntnYB1 = Copy_bloc("100", pb_m100, offsetXDr, IntnYB1, -1);
                IntnYB1 = Copy_bloc("50", pb_25bs, offsetXDr, IntnYB1, -1);
            }
            if (potE27Int)
            {
                IntnYB1 = Copy_bloc("27", pb_e27, offsetXDr, IntnYB1, -1);
            }
        }


        //Copie d'un bloc de montage
        //---------------------------------------------------------------------------
        private float Copy_bloc(String Texte, PictureBox pb, float X, float Y, int Sens)
        {
            // Returns the Y for the next piece. h is a fixed advance per template name, reduced by
            // 5 for post pieces so they overlap, 6 plus 87 for markers and 13 for the cap; unknown
            // names give 0. Sens 1 stacks downward, -1 upward, 0 does not advance; e.g. pb_m200 at
            // Y 55 with Sens 1 returns 55 + 93 = 148.
            float h = 0;
            int fin = 0;
            float espaceFin = 5;
            switch (pb.Name)
            {
                case "pb_m300":
                    h = 143;
                    h = h - espaceFin;
                    break;
                case "pb_m200":
                    h = 98;
                    h = h - espaceFin;
                    break;
                case "pb_m100":
                    h = 50;
                    h = h - espaceFin;
                    break;
                case "pb_25df":
                    h = 25;
                    h = h - espaceFin;
                    break;
                case "pb_25bs":
                    h = 31;
                    h = h - espaceFin;
                    break;
                case "pb_lc100":
                    h = 6;
                    break;
                case "pb_e27":
                    h = 13;
                    break;
            }

            // Empty text draws no label. With Sens 1 the label starts 10 pixels right of X; with
            // Sens -1 the integer (Sens - 1) / 2 is -1, so its right edge ends 10 pixels left of
            // X. Vertically it is centred on the h span below or above Y.
            if (Texte != "")
            {
                Label newLabel = new Label();
                newLabel.Text = Texte;
                newLabel.AutoSize = true;
                newLabel.BackColor = Color.Transparent;
                newLabel.BorderStyle = BorderStyle.None;
                panel1.Controls.Add(newLabel);
                newLabel.Left = (int)Math.Round((float)(X + Sens * 10 + ((Sens - 1) / 2 * newLabel.Width)));
                newLabel.Top = (int)Math.Round((float)(Y + Sens * (h - newLabel.Height) / 2));
            }


            PictureBox newPb = new PictureBox();
            newPb.Image = pb.Image;
            newPb.Name = "pb_temp" + DateTime.Now.Millisecond;
            newPb.BackColor = Color.Transparent;
            newPb.BorderStyle = BorderStyle.None;
            newPb.SizeMode = PictureBoxSizeMode.AutoSize;
            panel1.Controls.Add(newPb);

            newPb.Left = (int)Math.Round((float)X);
            // For Sens -1 the copy's bottom sits at Y; for 1 and 0 the integer (Sens - 1) / 2 is
            // 0, so its top does.
            newPb.Top = Convert.ToInt32(Y + ((Sens - 1) / 2 * pb.Height));
            fin = newPb.Top + newPb.Height - 2;

            // Every piece except the marker gets the separator image 2 pixels above its bottom,
            // centred on the template's width and brought to the front.
            if (pb.Name != "pb_lc100")
            {
                PictureBox separateur = new PictureBox();
                separateur.Image = pb_separateur.Image;
                separateur.BackColor = Color.Transparent;
                separateur.BorderStyle = BorderStyle.None;
                separateur.SizeMode = PictureBoxSizeMode.AutoSize;
                separateur.Top = fin;
                separateur.Left = (int)(X + (pb.Width - separateur.Width) / 2);
                panel1.Controls.Add(separateur);
                separateur.BringToFront();
            }
            else
            {
                // Markers get 87 pixels of spacing instead of a separator.
                h = h + 87;
            }
            return Y + (Sens * h);
        }

        //Initialisation des longueurs des poteaux
        //---------------------------------------------------------------------------
        private void InitialiserLongueurPoteau()
        {
            // The post length is the total minus base, start and end heights, rounded to two
            // decimals.
            hautPotExt = (float)Math.Round(hauteur - hautBase - hautDepExt - hautFinExt, 2);
            hautPotInt = (float)Math.Round(hauteur - hautBase - hautDepInt - hautFinInt, 2);

            if (!isGardeCorpsInt)
            {
                hautPotInt--;
            }

            //Exterieur
            pot200Ext = (int)(hautPotExt / 2);
            // Greedy split: as many 2s as fit, then the remainder below 2 gives at most one of
            // 1.5, 1 or 0.5, and anything under 0.5 is dropped; e.g. 4.8 gives two 200s and one
            // 50, and 5.5 gives two 200s and one 150.
            pot150Ext = (int)((hautPotExt - (2 * pot200Ext)) / 1.5);
            pot100Ext = (int)(hautPotExt - (2 * pot200Ext) - (1.5 * pot150Ext));
            pot050Ext = (int)((hautPotExt - (2 * pot200Ext) - (1.5 * pot150Ext) - pot100Ext) / 0.5);
            potE27Ext = isEmboutExt;

            //Interieur
            pot200Int = (int)(hautPotInt / 2);
            pot150Int = (int)((hautPotInt - (2 * pot200Int)) / 1.5);
            pot100Int = (int)(hautPotInt - (2 * pot200Int) - (1.5 * pot150Int));
            pot050Int = (int)((hautPotInt - (2 * pot200Int) - (1.5 * pot150Int) - pot100Int) / 0.5);
            potE27Int = isEmboutInt;
        }

        #endregion

        /// <summary>
        /// Clicking the background panel closes the preview; clicks on a drawn piece or label go to
        /// that control, not the panel.
        /// </summary>
        private void panel1_Click(object sender, EventArgs e)
        {
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// The template picture boxes sit on the form outside panel1, and Copy_bloc reads their
        /// Image, Name and Height.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_CompoMontant));
            this.pb_separateur = new System.Windows.Forms.PictureBox();
            this.pb_25bs = new System.Windows.Forms.PictureBox();
            this.pb_25df = new System.Windows.Forms.PictureBox();
            this.pb_e27 = new System.Windows.Forms.PictureBox();
            this.pb_m100 = new System.Windows.Forms.PictureBox();
            this.pb_lc100 = new System.Windows.Forms.PictureBox();
            this.pb_m200 = new System.Windows.Forms.PictureBox();
            this.pb_m300 = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lb_Ext = new System.Windows.Forms.Label();
            this.lb_Int = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pb_separateur)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25bs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25df)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_e27)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m100)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_lc100)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m200)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m300)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // pb_separateur
            // 
            this.pb_separateur.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_separateur, "pb_separateur");
            this.pb_separateur.Image = global::Noemi.Properties.Resources.separateur;
            this.pb_separateur.Name = "pb_separateur";
            this.pb_separateur.TabStop = false;
            // 
            // pb_25bs
            // 
            this.pb_25bs.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_25bs, "pb_25bs");
            this.pb_25bs.Image = global::Noemi.Properties.Resources.m25bs;
            this.pb_25bs.Name = "pb_25bs";
            this.pb_25bs.TabStop = false;
            // 
            // pb_25df
            // 
            this.pb_25df.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_25df, "pb_25df");
            this.pb_25df.Image = global::Noemi.Properties.Resources.m25df;
            this.pb_25df.Name = "pb_25df";
            this.pb_25df.TabStop = false;
            // 
            // pb_e27
            // 
            this.pb_e27.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_e27, "pb_e27");
            this.pb_e27.Image = global::Noemi.Properties.Resources.m25e27;
            this.pb_e27.Name = "pb_e27";
            this.pb_e27.TabStop = false;
            // 
            // pb_m100
            // 
            this.pb_m100.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_m100, "pb_m100");
            this.pb_m100.Image = global::Noemi.Properties.Resources.m25m100;
            this.pb_m100.Name = "pb_m100";
            this.pb_m100.TabStop = false;
            // 
            // pb_lc100
            // 
            this.pb_lc100.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_lc100, "pb_lc100");
            this.pb_lc100.Image = global::Noemi.Properties.Resources.l100;
            this.pb_lc100.Name = "pb_lc100";
            this.pb_lc100.TabStop = false;
            // 
            // pb_m200
            // 
            this.pb_m200.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_m200, "pb_m200");
            this.pb_m200.Image = global::Noemi.Properties.Resources.m25m200;
            this.pb_m200.Name = "pb_m200";
            this.pb_m200.TabStop = false;
            // 
            // pb_m300
            // 
            this.pb_m300.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_m300, "pb_m300");
            this.pb_m300.Image = global::Noemi.Properties.Resources.m25m300;
            this.pb_m300.Name = "pb_m300";
            this.pb_m300.TabStop = false;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.lb_Ext);
            this.panel1.Controls.Add(this.lb_Int);
            this.panel1.Name = "panel1";
            this.panel1.Click += new System.EventHandler(this.panel1_Click);
            // 
            // lb_Ext
            // 
            resources.ApplyResources(this.lb_Ext, "lb_Ext");
            this.lb_Ext.BackColor = System.Drawing.Color.Transparent;
            this.lb_Ext.Name = "lb_Ext";
            // 
            // lb_Int
            // 
            resources.ApplyResources(this.lb_Int, "lb_Int");
            this.lb_Int.BackColor = System.Drawing.Color.Transparent;
            this.lb_Int.Name = "lb_Int";
            // 
            // ENT_CompoMontant
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.pb_separateur);
            this.Controls.Add(this.pb_25bs);
            this.Controls.Add(this.pb_25df);
            this.Controls.Add(this.pb_e27);
            this.Controls.Add(this.pb_m100);
            this.Controls.Add(this.pb_lc100);
            this.Controls.Add(this.pb_m200);
            this.Controls.Add(this.pb_m300);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "ENT_CompoMontant";
            this.Load += new System.EventHandler(this.ENT_CompoMontant_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pb_separateur)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25bs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25df)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_e27)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m100)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_lc100)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m200)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m300)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    }
}

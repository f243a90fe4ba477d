/*
 * Edits the jack settings of a shared InfoHauteur: head and foot jack types, the level 50 flag,
 * the fork orientation, and how jack extension is set (automatic, or a head or foot value in cm).
 * Each control handler writes one value into iHauteur and calls calculerHauteur. When iHauteur
 * raises InfoHauteurChanged, refresh copies the model back into every control with that control's
 * handler detached, so programmatic updates are not written back. The paint handler accepts a null
 * iHauteur; the other handlers use it without a check, so initVerins must run first.
 */
using System;
using Noemi.Metier;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires;
using console = System.Diagnostics.Debug;

using System.Drawing;
using System.Windows.Forms;

using System.Reflection;
using System.Resources;
using System.Globalization;

namespace Noemi.Presentation.Tec
{
    public partial class UC_Verins : UserControl
    {
        #region Attributs
        protected ResourceManager maRM;
        #endregion Attributs

        private InfoHauteur iHauteur;

        #region Constructeurs
        public UC_Verins()
        {
            this.maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            
            InitializeComponent();
        }
        #endregion Constructeurs

        #region Methodes
        /// <summary>
        /// Shows or hides the four fork-orientation controls together; the model's
        /// isFourcheVerticale is not touched.
        /// </summary>
        public void majAffichageOrientationVerin(bool affichageOrientationVerins)
        {
            if(affichageOrientationVerins)
            {
                this.labelSensFourche.Visible = true;
                this.rb_FourcheLongueur.Visible = true;
                this.rb_FourcheLargeur.Visible = true;
                this.panelFourche.Visible = true;
            }
            else
            {
                this.labelSensFourche.Visible = false;
                this.rb_FourcheLongueur.Visible = false;
                this.rb_FourcheLargeur.Visible = false;
                this.panelFourche.Visible = false;
            }
        }

        /// <summary>
        /// Each list's IdTypeVerinsChanged is subscribed only after initBindingSource, so the
        /// selection events raised while the lists are bound do not overwrite verinTete and
        /// verinPied in the model.
        /// </summary>
        public void initVerins(InfoHauteur iHauteur)
        {
            S_BibVerin BV = S_BibVerin.Instance;


            this.uC_TypeVerinsTete.Titre = maRM.GetString("VerinsDeTete");
            this.uC_TypeVerinsTete.initBindingSource(BV.lVerinTete);
            this.uC_TypeVerinsTete.IdTypeVerinsChanged += uC_TypeVerinsTete_IdTypeVerinsChanged;
            
            
            this.uC_TypeVerinsPied.Titre = maRM.GetString("VerinsDePied");
            this.uC_TypeVerinsPied.initBindingSource(BV.lVerinPied);
            this.uC_TypeVerinsPied.IdTypeVerinsChanged += uC_TypeVerinsPied_IdTypeVerinsChanged;

            this.iHauteur = iHauteur;
            this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;

            // The head list stays editable only when isNiv50 is set; refresh never changes these
            // Enabled states again.
            if (this.iHauteur.miniTour)
            {
                //Le niveau 50 n'est pas saisissable et le choix des verins de pied est fixe
                this.cb_niv50.Enabled = false;
                this.uC_TypeVerinsPied.disableCombobox();
                if(!this.iHauteur.isNiv50)
                {
                    this.uC_TypeVerinsTete.disableCombobox();
                }
            }
        
            refresh();
        }
        #endregion Methodes

        #region controles
        /// <summary>
        /// Both fork radio buttons share this handler, so a switch calls it twice, once for the
        /// button being unchecked and once for the one being checked; both calls pass
        /// rb_FourcheLargeur.Checked and so give the same value, mapping Largeur to a vertical fork
        /// and Longueur to a horizontal one.
        /// </summary>
        private void rb_Fourche_CheckedChanged(object sender, EventArgs e)
        {
            this.modifSensFourche(rb_FourcheLargeur.Checked);
        }

        /// <summary>
        /// Clicking the drawing toggles the orientation; the radio buttons are updated by refresh
        /// when InfoHauteurChanged is raised.
        /// </summary>
        private void panelFourche_Click(object sender, EventArgs e)
        {
            this.modifSensFourche(!iHauteur.isFourcheVerticale);
        }

        /// <summary>
        /// Draws a grey support bar with a dark ellipse near each corner, running along the height
        /// when the fork is vertical and along the width otherwise; the null test lets it paint
        /// before initVerins. For a 120 by 60 panel: offsets 20 and 10, ellipses 20 by 10, inner
        /// margins 10 and 5; vertical gives support (20,0,80,60) with ellipses at x 30 and 70, y 5
        /// and 45; horizontal gives (0,10,120,40) with ellipses at x 10 and 90, y 15 and 35.
        /// </summary>
        private void panelFourche_Paint(object sender, PaintEventArgs e)
        {
            Int32 xOffset = panelFourche.Width / 6;
            Int32 yOffset = panelFourche.Height / 6;
            Int32 w = panelFourche.Width / 6;
            Int32 h = panelFourche.Height / 6;

            Int32 xOffsetInner = panelFourche.Width / 12;
            Int32 yOffsetInner = panelFourche.Height / 12;

            Rectangle rSupport;
            if(this.iHauteur != null && this.iHauteur.isFourcheVerticale)
            {
                rSupport = new Rectangle(xOffset, 0, panelFourche.Width - 2 * xOffset, panelFourche.Height);
            }
            else
            {
                rSupport = new Rectangle(0, yOffset, panelFourche.Width, panelFourche.Height- 2*yOffset);
            }
            Rectangle[] lCorner = new Rectangle[]
            {
                new Rectangle(rSupport.X + xOffsetInner, rSupport.Y + yOffsetInner, w, h),
                new Rectangle(rSupport.X + rSupport.Width - xOffsetInner - w, rSupport.Y + yOffsetInner, w, h),
                new Rectangle(rSupport.X + xOffsetInner, rSupport.Y + rSupport.Height - yOffsetInner - h, w, h),
                new Rectangle(rSupport.X + rSupport.Width - xOffsetInner - w, rSupport.Y + rSupport.Height - yOffsetInner - h, w, h)
            };

            Graphics g = e.Graphics;
            g.FillRectangle(Brushes.Gray, rSupport);
            foreach (Rectangle rCorner in lCorner)
            {
                g.FillEllipse(Brushes.DarkGray, rCorner);
            }
        }

        private void modifSensFourche(Boolean isFV)
        {
            this.iHauteur.isFourcheVerticale = isFV;
            this.iHauteur.calculerHauteur();
        }

        private void uC_TypeVerinsTete_IdTypeVerinsChanged(object sender, System.EventArgs e)
        {
            // TypeVerin is the selected Verin object itself, not its id, so the model receives the
            // whole object before recomputing.
            this.iHauteur.verinTete = this.uC_TypeVerinsTete.TypeVerin;
            this.iHauteur.calculerHauteur();
        }

        private void uC_TypeVerinsPied_IdTypeVerinsChanged(object sender, System.EventArgs e)
        {
            this.iHauteur.verinPied = this.uC_TypeVerinsPied.TypeVerin;
            this.iHauteur.calculerHauteur();
        }

        private void cb_niv50_CheckedChanged(object sender, EventArgs e)
        {
            this.iHauteur.isNiv50 = this.cb_niv50.Checked;
            this.iHauteur.calculerHauteur();
        }

        private void radioButtonSortie_CheckedChanged(object sender, EventArgs e)
        {
            // Each of the three mode buttons calls this both when it is unchecked and when it is
            // checked; only the newly checked button's call acts, so the model is recomputed once
            // per switch, and Auto leaves both flags false.
            if(((RadioButton)sender).Checked)
            {
                this.textBoxSortieTete.Enabled = this.radioButtonSortieTete.Checked;
                this.textBoxSortiePied.Enabled = this.radioButtonSortiePied.Checked;

                this.iHauteur.reglageTete = this.radioButtonSortieTete.Checked;
                this.iHauteur.reglagePied = this.radioButtonSortiePied.Checked;

                this.iHauteur.calculerHauteur();
            }
        }

        void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            this.refresh();
        }
        
        /// <summary>
        /// verinTete and verinPied must be set on the model, since their id is read without a null
        /// check. Each block removes a handler, sets the control from the model, then restores the
        /// handler, so assigning SelectedValue or Checked here does not call back into the model.
        /// </summary>
        private void refresh()
        {
            this.uC_TypeVerinsTete.IdTypeVerinsChanged -= uC_TypeVerinsTete_IdTypeVerinsChanged;
            this.uC_TypeVerinsTete.IdTypeVerin = this.iHauteur.verinTete.id;
            this.uC_TypeVerinsTete.IdTypeVerinsChanged += uC_TypeVerinsTete_IdTypeVerinsChanged;
            
            this.uC_TypeVerinsPied.IdTypeVerinsChanged -= uC_TypeVerinsPied_IdTypeVerinsChanged;
            this.uC_TypeVerinsPied.IdTypeVerin = this.iHauteur.verinPied.id;
            this.uC_TypeVerinsPied.IdTypeVerinsChanged += uC_TypeVerinsPied_IdTypeVerinsChanged;

            this.cb_niv50.CheckedChanged -= cb_niv50_CheckedChanged;
            this.cb_niv50.Checked = this.iHauteur.isNiv50;
            this.cb_niv50.CheckedChanged += cb_niv50_CheckedChanged;
            


            this.rb_FourcheLargeur.CheckedChanged -= rb_Fourche_CheckedChanged;
            this.rb_FourcheLongueur.CheckedChanged -= rb_Fourche_CheckedChanged;
            // A vertical fork is shown by checking Largeur, matching rb_Fourche_CheckedChanged;
            // checking one button unchecks its sibling in the same group box, which is why both
            // handlers are detached.
            if (this.iHauteur.isFourcheVerticale)
            {
                this.rb_FourcheLargeur.Checked = true;
            }
            else
            {
                this.rb_FourcheLongueur.Checked = true;
            }
            this.rb_FourcheLargeur.CheckedChanged += rb_Fourche_CheckedChanged;
            this.rb_FourcheLongueur.CheckedChanged += rb_Fourche_CheckedChanged;
            
            this.radioButtonSortieAuto.CheckedChanged -= radioButtonSortie_CheckedChanged;
            this.radioButtonSortieTete.CheckedChanged -= radioButtonSortie_CheckedChanged;
            this.radioButtonSortiePied.CheckedChanged -= radioButtonSortie_CheckedChanged;

            // Auto is checked only when neither flag is set. When the foot jack id is TOEC-base,
            // the head and foot mode buttons and both text boxes are disabled, while their Checked
            // state still mirrors the model.
            this.radioButtonSortieAuto.Checked = !this.iHauteur.reglageTete && !this.iHauteur.reglagePied;
            this.radioButtonSortieTete.Checked = this.iHauteur.reglageTete;
            this.radioButtonSortieTete.Enabled = this.iHauteur.verinPied.id != "TOEC-base";
            this.radioButtonSortiePied.Checked = this.iHauteur.reglagePied;
            this.radioButtonSortiePied.Enabled = this.iHauteur.verinPied.id != "TOEC-base";
            this.textBoxSortieTete.Enabled = this.iHauteur.reglageTete && this.iHauteur.verinPied.id != "TOEC-base";
            this.textBoxSortiePied.Enabled = this.iHauteur.reglagePied && this.iHauteur.verinPied.id != "TOEC-base";

            this.radioButtonSortieAuto.CheckedChanged += radioButtonSortie_CheckedChanged;
            this.radioButtonSortieTete.CheckedChanged += radioButtonSortie_CheckedChanged;
            this.radioButtonSortiePied.CheckedChanged += radioButtonSortie_CheckedChanged;
            
            // The boxes always receive the model's current extension strings, which replaces any
            // typed value not yet applied with the refresh button.
            this.textBoxSortieTete.Text = this.iHauteur.sortieVt_cm_Str;
            this.textBoxSortiePied.Text = this.iHauteur.sortieVp_cm_Str;

            this.panelFourche.Refresh();
        }

        /// <summary>
        /// Récupérer la valeur float contenue dans une textbox, dans l'unité courante de l'utilisateur.
        /// Cette méthode contrôle la contenue de la textbox et renvoi valeur Null si le contenue n'est pas un float bien formulé.
        /// </summary>
        /// <param name="tb"></param>
        /// <returns></returns>
        private float? parseTextBox(System.Windows.Forms.TextBox tb)
        {
            float resultFloat;
            // Both dot and comma become the current culture's decimal separator before parsing, so
            // 12.5 and 12,5 both give 12.5 in either culture. A failed parse tints the box pink
            // and returns null; a success resets it to white.
            string decimalSep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            Boolean isOk = float.TryParse(tb.Text.Replace(".", decimalSep).Replace(",", decimalSep), out resultFloat);
            if (isOk)
            {
                tb.BackColor = Color.White;
            }
            else
            {
                tb.BackColor = Color.FromArgb(255, 153, 153);
            }

            return isOk ? resultFloat : (float?)null;
        }

        private void buttonRefresh_Click(object sender, EventArgs e)
        {
            // Only the selected mode's box is read, and in Auto mode nothing happens. A value that
            // does not parse leaves the model unchanged and the box stays tinted until a later
            // successful parse.
            if(this.radioButtonSortieTete.Checked)
            {
                float? sortieTete_cm = this.parseTextBox(textBoxSortieTete);
                if (sortieTete_cm.HasValue)
                {
                    // The entered value is in cm and is stored divided by 100, so 25 becomes 0.25.
                    this.iHauteur.sortieVtUser = (float)sortieTete_cm.Value / 100;
                    this.iHauteur.calculerHauteur();
                }
            }
            else if (this.radioButtonSortiePied.Checked)
            {
                float? sortiePied_cm = this.parseTextBox(textBoxSortiePied);
                if (sortiePied_cm.HasValue)
                {
                    this.iHauteur.sortieVpUser = (float)sortiePied_cm.Value / 100;
                    this.iHauteur.calculerHauteur();
                }
            }


        }
        #endregion controles
    }
}

using System;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Presentation;


namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// UC Pour la hauteur Plancher Fini
    /// Permet de définir la hauteur plancher fini qui sera utilisée
    /// pour le calcul de la hauteur des travées.
    /// Affiche la hauteur calculée.
    /// </summary>
    public class UC_Clavetage : System.Windows.Forms.UserControl
    {
        /// <summary>
        /// Stays null until initHauteur is called. The height-changed handler writes into it, so
        /// initHauteur must run before the user can edit the height.
        /// </summary>
        private InfoHauteur iHauteur;

        #region constructeur
        #region generated

		//Required by Windows.Forms Designer
		private System.ComponentModel.IContainer components;

        //Pour la hauteur Plancher Fini
        private UC_Hauteur uC_HauteurFF;
        //Affiche le résultat pour la hauteur plancher Fini
        private UC_InfoHauteur uC_InfoHauteur;
        private System.Windows.Forms.GroupBox groupBoxAutoMake;

        //Panel auto Match
        private System.Windows.Forms.Panel panelImgAuto2p;
        private System.Windows.Forms.Panel panelImgAuto0p;
        private System.Windows.Forms.Panel panelImgAuto4p;

        #endregion generated

        public UC_Clavetage()
        {
           
            #region generated
            // Ce constructeur est utilisé par le concepteur Windows Forms. L'appel de InitializeComponent est obligatoire.
            //
            InitializeComponent();
            #endregion generated
            
        }
        #endregion constructeur

        /// <summary>
        /// UC Pour la hauteur Plancher Fini
        /// Initialise la valeur max de la hauteur en fonction de l'ensemble
        /// des informations de l'INfoHauteur associé à la structure.
        /// INFOHAUTEUR contient la hauteur Minimum et le nombre de niveaux.
        /// </summary>
        /// <param name="iHauteur"></param>
        public void initHauteur(InfoHauteur iHauteur)
        {
            this.iHauteur = iHauteur;
            // The same InfoHauteur instance is shared with the display control. Values computed
            // later by calculerHauteur are read from this shared object.
            this.uC_InfoHauteur.initInfoHauteur(this.iHauteur);
        }

        /// <summary>
        /// Affiche les valeurs de hauteur
        /// UC Pour la hauteur Plancher Fini
        /// </summary>
        public void afficherHauteur()
        {
            // Pushes the stored values into the input control. This must be called after
            // initHauteur, because it passes the current iHauteur field.
            this.uC_HauteurFF.afficherHauteur(iHauteur);
        }

        public event EventHandler Auto0pClick;

        /// <summary>
        /// Déclenche l'événement Auto0pClick.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnAuto0pClickEvent(EventArgs e)
        {
            // The null check avoids raising an event that has no subscribers. The preset is
            // applied only by whoever subscribes to the event; this control does not change the
            // tower itself.
            if (Auto0pClick != null)
            {
                Auto0pClick(this, e);
            }


        }//fin matchAuto0p

        public event EventHandler Auto2pClick;

        /// <summary>
        /// Same pattern as Auto0p: raised only from the matching panel click, and it does nothing
        /// when no handler is attached.
        /// </summary>
        protected virtual void OnAuto2pClickEvent(EventArgs e)
        {
            if (Auto2pClick != null)
            {
                Auto2pClick(this, e);
            }

        }//Fin matchAuto2p

        public event EventHandler Auto4pClick;

        /// <summary>
        /// Same pattern as Auto0p: raised only from the matching panel click, and it does nothing
        /// when no handler is attached.
        /// </summary>
        protected virtual void OnAuto4pClickEvent(EventArgs e)
        {
            if (Auto4pClick != null)
            {
                Auto4pClick(this, e);
            }

        }//Fin matchAuto4p


        /// <summary>
        /// Recole les actions de 3 panels - les images 
        /// avec le code OnAuto_Click - pour indiquer les travées 
        /// ouverte la tour.
        /// </summary>
        #region AUTO

        #region AUTO0P
        private void panelImgAuto0p_Click(object sender, EventArgs e)
        {
            // The click is forwarded with its original EventArgs, and subscribers see this control
            // as the sender rather than the panel.
            OnAuto0pClickEvent(e);
        }

        #endregion AUTO0P
        #region AUTO2P
        private void panelImgAuto2p_Click(object sender, EventArgs e)
        {
            OnAuto2pClickEvent(e);
        }
        #endregion AUTO2P
        #region AUTO4P
        private void panelImgAuto4p_Click(object sender, EventArgs e)
        {
            OnAuto4pClickEvent(e);
        }

        #endregion AUTO4P

        #endregion AUTO
        /// <summary>
        /// UC Pour la hauteur Plancher Fini
        /// </summary>
        private void uC_HauteurFF_HauteurChanged(object sender, EventArgs e)
        {
            // The new height is stored before calculerHauteur runs, so the calculation always uses
            // the value just entered.
            this.iHauteur.hauteurFF = this.uC_HauteurFF.Hauteur;
            this.iHauteur.calculerHauteur();
        }//Fin uC_HauteurFF_HauteurChanged

        /// <summary>
        /// Nettoie les ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Child controls are released by base.Dispose. Only the designer container needs
            // disposing here, and only on an explicit dispose.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Designer Mono

        private void InitializeComponent ()
		{
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Clavetage));
			groupBoxAutoMake = new GroupBox();
			panelImgAuto4p = new Panel();
			panelImgAuto2p = new Panel();
			panelImgAuto0p = new Panel();
			uC_InfoHauteur = new UC_InfoHauteur();
			uC_HauteurFF = new UC_Hauteur();
			// Layout is suspended while children are added and resources applied, then resumed
			// once at the end, so the layout does not recompute after each property change.
			groupBoxAutoMake.SuspendLayout();
			SuspendLayout();
			// 
			// groupBoxAutoMake
			// 
			groupBoxAutoMake.BackColor = System.Drawing.Color.Transparent;
			groupBoxAutoMake.Controls.Add(panelImgAuto4p);
			groupBoxAutoMake.Controls.Add(panelImgAuto2p);
			groupBoxAutoMake.Controls.Add(panelImgAuto0p);
			// Size, position and text come from the resource file. Any value set in code before
			// ApplyResources can be overridden by it.
			resources.ApplyResources(groupBoxAutoMake, "groupBoxAutoMake");
			groupBoxAutoMake.Name = "groupBoxAutoMake";
			groupBoxAutoMake.TabStop = false;
			// 
			// panelImgAuto4p
			// 
			panelImgAuto4p.BackgroundImage = Noemi.Properties.Resources.clav4p;
			panelImgAuto4p.Cursor = Cursors.Hand;
			resources.ApplyResources(panelImgAuto4p, "panelImgAuto4p");
			panelImgAuto4p.Name = "panelImgAuto4p";
			panelImgAuto4p.Click += panelImgAuto4p_Click;
			// 
			// panelImgAuto2p
			// 
			panelImgAuto2p.BackgroundImage = Noemi.Properties.Resources.clav2p;
			panelImgAuto2p.Cursor = Cursors.Hand;
			resources.ApplyResources(panelImgAuto2p, "panelImgAuto2p");
			panelImgAuto2p.Name = "panelImgAuto2p";
			panelImgAuto2p.Click += panelImgAuto2p_Click;
			// 
			// panelImgAuto0p
			// 
			panelImgAuto0p.BackgroundImage = Noemi.Properties.Resources.tec4p;
			panelImgAuto0p.Cursor = Cursors.Hand;
			resources.ApplyResources(panelImgAuto0p, "panelImgAuto0p");
			panelImgAuto0p.Name = "panelImgAuto0p";
			// Each preset panel reacts only to a click. The cursor change is the only cue that it
			// can be clicked.
			panelImgAuto0p.Click += panelImgAuto0p_Click;
			// 
			// uC_InfoHauteur
			// 
			resources.ApplyResources(uC_InfoHauteur, "uC_InfoHauteur");
			uC_InfoHauteur.Name = "uC_InfoHauteur";
			// 
			// uC_HauteurFF
			// 
			uC_HauteurFF.Hauteur = 0;
			uC_HauteurFF.HauteurMin = 0F;
			uC_HauteurFF.iHauteur = null;
			resources.ApplyResources(uC_HauteurFF, "uC_HauteurFF");
			uC_HauteurFF.Name = "uC_HauteurFF";
			uC_HauteurFF.NbNiv = 0;
			uC_HauteurFF.uneStructure = null;
			// Subscribed last, after the initial values are assigned, so setting up the designer
			// defaults does not go through the handler while iHauteur is still null.
			uC_HauteurFF.HauteurChanged += uC_HauteurFF_HauteurChanged;
			// 
			// UC_Clavetage
			// 
			resources.ApplyResources(this, "$this");
			AutoScaleMode = AutoScaleMode.Font;
			// The order of the Controls.Add calls sets the z-order of the three children.
			Controls.Add(groupBoxAutoMake);
			Controls.Add(uC_InfoHauteur);
			Controls.Add(uC_HauteurFF);
			Name = "UC_Clavetage";
			groupBoxAutoMake.ResumeLayout(false);
			ResumeLayout(false);
		}

        #endregion Designer Mono
    }
}

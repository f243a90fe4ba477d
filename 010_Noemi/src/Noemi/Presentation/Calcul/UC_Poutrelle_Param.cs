/*
 * A Windows Forms user control that shows one beam's (TypePoutrelle) parameters in text boxes and
 * writes edited values back to that same object. initPoutrelle fills the boxes from the object and
 * keeps a reference to it. savePoutrelle later parses the boxes into that reference, so it has to
 * be called after initPoutrelle. While the user types, each numeric box's TextChanged handler
 * turns the box red when its text fails the same dot-tolerant parse that saving uses. A private
 * helper also builds seven fixed-length pieces whose weights are scaled from a weight per metre.
 */
using System;
using System.Collections.Generic;
using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
    /// <summary>
    /// Hérite de UserControl
    /// Permet : 
    ///     - D'afficher les paramètres de la poutrelle
    /// </summary>
    public class UC_Poutrelle_Param : System.Windows.Forms.UserControl
    {
        #region "Attributs"

        /// <summary>
        /// Poutrelle à afficher
        /// </summary>
        private TypePoutrelle poutrelle = null;

        /// <summary>
        /// Designer container released in Dispose. InitializeComponent never assigns it, so it can
        /// stay null, which Dispose checks.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TextBox textBoxValNom;
        private System.Windows.Forms.Label labelNom;
        private System.Windows.Forms.Label labelUnitLargeur;
        private System.Windows.Forms.TextBox textBoxValLargeur;
        private System.Windows.Forms.Label labelLargeur;
        private System.Windows.Forms.Label labelUnitHauteur;
        private System.Windows.Forms.TextBox textBoxValHauteur;
        private System.Windows.Forms.Label labelHauteur;
        private System.Windows.Forms.Label labelUnitI;
        private System.Windows.Forms.Label labelUnitE;
        private System.Windows.Forms.Label labelUnitRrd;
        private System.Windows.Forms.Label labelUnitVrd;
        private System.Windows.Forms.Label labelUnitMrd;
        private System.Windows.Forms.TextBox textBoxValI;
        private System.Windows.Forms.Label labelI;
        private System.Windows.Forms.TextBox textBoxValE;
        private System.Windows.Forms.Label labelE;
        private System.Windows.Forms.TextBox textBoxValRrd;
        private System.Windows.Forms.Label labelRrd;
        private System.Windows.Forms.TextBox textBoxValVrd;
        private System.Windows.Forms.Label labelVrd;
        private System.Windows.Forms.TextBox textBoxValMrd;
        private System.Windows.Forms.Label labelMrd;
        /// <summary>
        /// Every label and text box sits inside this group box. The user control itself holds only
        /// the group box.
        /// </summary>
        private System.Windows.Forms.GroupBox groupBoxRatioPrix;
        private System.Windows.Forms.Label labelUnitPoids;
        private System.Windows.Forms.TextBox textBoxValPoids;
        private System.Windows.Forms.Label labelPoids;

        #endregion //Attributs

        #region "Méthodes" 

        /// <summary>
        /// Constructeur UserControl
        /// </summary>
        public UC_Poutrelle_Param()
        {
            // Creates the controls and subscribes the TextChanged handlers. Until it runs, every
            // box field is null and any method that touches them throws.
            InitializeComponent();
        }

        /// <summary>
        /// Récupérer la valeur de la poutrelle complète
        /// </summary>
        /// <returns>TypePoutrelle</returns>
        public TypePoutrelle getPoutrelle()
        {
            // Returns the object stored by initPoutrelle, which savePoutrelle changes in place. It
            // is null until initPoutrelle has run.
            return this.poutrelle;
        }

        /// <summary>
        /// Afficher la poutrelle dans le composant
        /// </summary>
        /// <param name="poutrelle">TypePoutrelle</param>
        public void initPoutrelle(TypePoutrelle poutrelle)
        {
            // Afficher les valeurs
            textBoxValNom.Text = poutrelle.Nom;
            // Each Text assignment fires that box's TextChanged handler, so the boxes are
            // recoloured as they are filled. ToString uses the current culture's decimal
            // separator, which parseText reads back without change.
            textBoxValMrd.Text = poutrelle.Mrd.ToString();
            textBoxValVrd.Text = poutrelle.Vrd.ToString();
            textBoxValRrd.Text = poutrelle.Rrd.ToString();
            textBoxValE.Text = poutrelle.E.ToString();
            // This box is filled from Icm4, not from I. Saving reverses it with a factor of 10000.
            textBoxValI.Text = poutrelle.Icm4.ToString();
            textBoxValHauteur.Text = poutrelle.Hauteur.ToString();
            textBoxValLargeur.Text = poutrelle.Largeur.ToString();
            textBoxValPoids.Text = poutrelle.Poids.ToString();
            // The reference is stored only after every box is filled. A null argument throws on
            // the first Text line and leaves the previous beam in place.
            this.poutrelle = poutrelle;
        }

        /// <summary>
        /// Sauvegarder la poutrelle affichée
        /// </summary>
        public void savePoutrelle()
        {
            // Fields are written one by one. When a parse fails, the exception reaches the caller,
            // which shows it: fields before it keep their new values, fields after it keep their
            // old ones. If savePoutrelle runs before initPoutrelle, the null poutrelle throws on
            // the first line and nothing is saved.
            // The Id is always overwritten with the name, so renaming the beam also changes
            // its Id.
            this.poutrelle.Id = textBoxValNom.Text;
            this.poutrelle.Nom = textBoxValNom.Text;
            // Example in a culture whose separator is a comma: typing "12.5" becomes "12,5" in
            // parseText and is stored as 12.5.
            this.poutrelle.Mrd = parseText(textBoxValMrd.Text);
            this.poutrelle.Vrd = parseText(textBoxValVrd.Text);
            this.poutrelle.Rrd = parseText(textBoxValRrd.Text);
            this.poutrelle.E = parseText(textBoxValE.Text);
            this.poutrelle.I = (parseText(textBoxValI.Text) * 10000);
            this.poutrelle.Hauteur = parseText(textBoxValHauteur.Text);
            this.poutrelle.Largeur = parseText(textBoxValLargeur.Text);
            this.poutrelle.Poids = parseText(textBoxValPoids.Text);
        }


        /// <summary>
        /// Récupérer le poids dans le textbox
        /// </summary>
        /// <returns></returns>
        public string getPoids()
        {
            // Returns the raw box text, neither parsed nor checked. It can be empty or a value the
            // box currently shows in red.
            return textBoxValPoids.Text;
        }

        //==========================================================================================================
        // Evenements TextChanged
        //==========================================================================================================

        /// <summary>
        /// Modif des valeurs
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValMrd_TextChanged(object sender, EventArgs e)
        {
            // Each of the eight numeric boxes has a handler like this one, wired in
            // InitializeComponent. The name box has none, so any name is accepted without
            // colouring.
            parseTextBox(textBoxValMrd);
        }

        /// <summary>
        /// Modif des valeurs
        /// </summary>    
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValVrd_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValVrd);
        }

        /// <summary>
        /// Modif des valeurs
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValRrd_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValRrd);
        }

        /// <summary>
        /// Modif des valeurs
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValE_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValE);
        }

        /// <summary>
        /// Modif des valeurs 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValI_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValI);
        }

        /// <summary>
        /// Modif des valeurs
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValHauteur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValHauteur);
        }

        /// <summary>
        /// Modif des valeurs 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValLargeur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValLargeur);
        }

        /// <summary>
        /// Modif des valeurs 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void textBoxValPoids_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(textBoxValPoids);
        }

        /// <summary>
        /// Vérifier si la valeur d'un textBox est corecte
        /// </summary>
        /// <param name="tb"></param>
        private void parseTextBox(System.Windows.Forms.TextBox tb)
        {
            // Uses the same dot rule as parseText, so a box coloured normally here parses
            // the same way on save. Empty text fails the parse and is shown in red.
            if (double.TryParse(tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator), out _))
            {
                // Valid text restores the default colour, so a box that was red turns back once it
                // is corrected.
                tb.ForeColor = System.Drawing.SystemColors.WindowText;
            }
            else
            {
                // Only the colour changes: the text stays and saving is not blocked, so
                // savePoutrelle throws on a red box when it reaches it.
                tb.ForeColor = System.Drawing.Color.IndianRed;
            }
        }


        /// <summary>
        /// Transformer un string en double
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        private double parseText(string text)
        {
            // Dots become the current culture's decimal separator so that both separators typed by
            // the user go to the same parse. Empty or non-numeric text throws here; the caller of
            // savePoutrelle shows it.
            string newText = text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator);
            // With a comma separator, "3.5" becomes "3,5" and parses to 3.5. With a dot separator
            // the Replace changes nothing.
            return double.Parse(newText);
        }



        /// <summary>
        /// Créer une collection de dimension à partir d'un nom et d'un poids au mètre
        /// </summary>
        /// <param name="nom"></param>
        /// <param name="poids_m"></param>
        /// <returns></returns>
        private List<DimensionPoutrelle> creerDimensionPoutrelle(string nom, double poids_m)
        {
            // The capacity matches the seven entries added below.
            List<DimensionPoutrelle> dims = new List<DimensionPoutrelle>(7);
            // Nom appends the length in metres, and Reference joins "NC", the name and the length
            // in centimetres. For example, nom "P12" gives "P12 1.30m" and "NCP12130". Poids
            // starts at 0 and is set by the loop below.
            dims.Add(new DimensionPoutrelle { Nom = nom + " 1.30m", Dimension = 1.3, Reference = "NC" + nom + "130", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });
            dims.Add(new DimensionPoutrelle { Nom = nom + " 1.65m", Dimension = 1.65, Reference = "NC" + nom + "165", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });
            dims.Add(new DimensionPoutrelle { Nom = nom + " 1.80m", Dimension = 1.8, Reference = "NC" + nom + "180", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });
            dims.Add(new DimensionPoutrelle { Nom = nom + " 1.95m", Dimension = 1.95, Reference = "NC" + nom + "195", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });
            dims.Add(new DimensionPoutrelle { Nom = nom + " 2.60m", Dimension = 2.6, Reference = "NC" + nom + "260", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });
            dims.Add(new DimensionPoutrelle { Nom = nom + " 2.90m", Dimension = 2.9, Reference = "NC" + nom + "290", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });
            dims.Add(new DimensionPoutrelle { Nom = nom + " 3.90m", Dimension = 3.9, Reference = "NC" + nom + "390", Poids = 0, NomBloc = "POUTRELLE_GENERIQUE" });

            // Each piece's weight is the weight per metre times its length. With poids_m 20, the
            // 1.65 entry gets 33 and the 3.90 entry gets 78.
            foreach (DimensionPoutrelle dim in dims)
            {
                dim.Poids = (poids_m * dim.Dimension);
            }

            // A new list is returned on each call, and this control does not keep it.
            return dims;
        }


        //==========================================================================================================

        #endregion //Méthodes

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode Dispose obligatoire pour le contrôle utilisateur
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // Components are released only on an explicit Dispose call. When the finalizer calls
            // this method, only the base class cleanup runs.
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }
            // The base control disposes its child controls, which include the group box and
            // everything inside it.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Méthode InitializeComponent obligatoire pour le contrôle utilisateur
        /// Ne pas éditer via l'éditeur de text
        /// </summary>
       
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Poutrelle_Param));
            textBoxValNom = new System.Windows.Forms.TextBox();
            labelNom = new System.Windows.Forms.Label();
            labelUnitLargeur = new System.Windows.Forms.Label();
            textBoxValLargeur = new System.Windows.Forms.TextBox();
            labelLargeur = new System.Windows.Forms.Label();
            labelUnitHauteur = new System.Windows.Forms.Label();
            textBoxValHauteur = new System.Windows.Forms.TextBox();
            labelHauteur = new System.Windows.Forms.Label();
            labelUnitI = new System.Windows.Forms.Label();
            labelUnitE = new System.Windows.Forms.Label();
            labelUnitRrd = new System.Windows.Forms.Label();
            labelUnitVrd = new System.Windows.Forms.Label();
            labelUnitMrd = new System.Windows.Forms.Label();
            textBoxValI = new System.Windows.Forms.TextBox();
            labelI = new System.Windows.Forms.Label();
            textBoxValE = new System.Windows.Forms.TextBox();
            labelE = new System.Windows.Forms.Label();
            textBoxValRrd = new System.Windows.Forms.TextBox();
            labelRrd = new System.Windows.Forms.Label();
            textBoxValVrd = new System.Windows.Forms.TextBox();
            labelVrd = new System.Windows.Forms.Label();
            textBoxValMrd = new System.Windows.Forms.TextBox();
            labelMrd = new System.Windows.Forms.Label();
            groupBoxRatioPrix = new System.Windows.Forms.GroupBox();
            labelUnitPoids = new System.Windows.Forms.Label();
            textBoxValPoids = new System.Windows.Forms.TextBox();
            labelPoids = new System.Windows.Forms.Label();
            groupBoxRatioPrix.SuspendLayout();
            SuspendLayout();
            // 
            // textBoxValNom
            // 
            resources.ApplyResources(textBoxValNom, "textBoxValNom");
            textBoxValNom.Name = "textBoxValNom";
            // 
            // labelNom
            // 
            resources.ApplyResources(labelNom, "labelNom");
            labelNom.Name = "labelNom";
            // 
            // labelUnitLargeur
            // 
            resources.ApplyResources(labelUnitLargeur, "labelUnitLargeur");
            labelUnitLargeur.Name = "labelUnitLargeur";
            // 
            // textBoxValLargeur
            // 
            resources.ApplyResources(textBoxValLargeur, "textBoxValLargeur");
            textBoxValLargeur.Name = "textBoxValLargeur";
            textBoxValLargeur.TextChanged += textBoxValLargeur_TextChanged;
            // 
            // labelLargeur
            // 
            resources.ApplyResources(labelLargeur, "labelLargeur");
            labelLargeur.Name = "labelLargeur";
            // 
            // labelUnitHauteur
            // 
            resources.ApplyResources(labelUnitHauteur, "labelUnitHauteur");
            labelUnitHauteur.Name = "labelUnitHauteur";
            // 
            // textBoxValHauteur
            // 
            resources.ApplyResources(textBoxValHauteur, "textBoxValHauteur");
            textBoxValHauteur.Name = "textBoxValHauteur";
            textBoxValHauteur.TextChanged += textBoxValHauteur_TextChanged;
            // 
            // labelHauteur
            // 
            resources.ApplyResources(labelHauteur, "labelHauteur");
            labelHauteur.Name = "labelHauteur";
            // 
            // labelUnitI
            // 
            resources.ApplyResources(labelUnitI, "labelUnitI");
            labelUnitI.Name = "labelUnitI";
            // 
            // labelUnitE
            // 
            resources.ApplyResources(labelUnitE, "labelUnitE");
            labelUnitE.Name = "labelUnitE";
            // 
            // labelUnitRrd
            // 
            resources.ApplyResources(labelUnitRrd, "labelUnitRrd");
            labelUnitRrd.Name = "labelUnitRrd";
            // 
            // labelUnitVrd
            // 
            resources.ApplyResources(labelUnitVrd, "labelUnitVrd");
            labelUnitVrd.Name = "labelUnitVrd";
            // 
            // labelUnitMrd
            // 
            resources.ApplyResources(labelUnitMrd, "labelUnitMrd");
            labelUnitMrd.Name = "labelUnitMrd";
            // 
            // textBoxValI
            // 
            resources.ApplyResources(textBoxValI, "textBoxValI");
            textBoxValI.Name = "textBoxValI";
            textBoxValI.TextChanged += textBoxValI_TextChanged;
            // 
            // labelI
            // 
            resources.ApplyResources(labelI, "labelI");
            labelI.Name = "labelI";
            // 
            // textBoxValE
            // 
            resources.ApplyResources(textBoxValE, "textBoxValE");
            textBoxValE.Name = "textBoxValE";
            textBoxValE.TextChanged += textBoxValE_TextChanged;
            // 
            // labelE
            // 
            resources.ApplyResources(labelE, "labelE");
            labelE.Name = "labelE";
            // 
            // textBoxValRrd
            // 
            resources.ApplyResources(textBoxValRrd, "textBoxValRrd");
            textBoxValRrd.Name = "textBoxValRrd";
            textBoxValRrd.TextChanged += textBoxValRrd_TextChanged;
            // 
            // labelRrd
            // 
            resources.ApplyResources(labelRrd, "labelRrd");
            labelRrd.Name = "labelRrd";
            // 
            // textBoxValVrd
            // 
            resources.ApplyResources(textBoxValVrd, "textBoxValVrd");
            textBoxValVrd.Name = "textBoxValVrd";
            textBoxValVrd.TextChanged += textBoxValVrd_TextChanged;
            // 
            // labelVrd
            // 
            resources.ApplyResources(labelVrd, "labelVrd");
            labelVrd.Name = "labelVrd";
            // 
            // textBoxValMrd
            // 
            resources.ApplyResources(textBoxValMrd, "textBoxValMrd");
            textBoxValMrd.Name = "textBoxValMrd";
            textBoxValMrd.TextChanged += textBoxValMrd_TextChanged;
            // 
            // labelMrd
            // 
            resources.ApplyResources(labelMrd, "labelMrd");
            labelMrd.Name = "labelMrd";
            // 
            // groupBoxRatioPrix
            // 
            resources.ApplyResources(groupBoxRatioPrix, "groupBoxRatioPrix");
            groupBoxRatioPrix.Controls.Add(labelUnitPoids);
            groupBoxRatioPrix.Controls.Add(textBoxValPoids);
            groupBoxRatioPrix.Controls.Add(labelPoids);
            groupBoxRatioPrix.Controls.Add(textBoxValNom);
            groupBoxRatioPrix.Controls.Add(labelNom);
            groupBoxRatioPrix.Controls.Add(labelUnitLargeur);
            groupBoxRatioPrix.Controls.Add(textBoxValLargeur);
            groupBoxRatioPrix.Controls.Add(labelLargeur);
            groupBoxRatioPrix.Controls.Add(labelUnitHauteur);
            groupBoxRatioPrix.Controls.Add(textBoxValHauteur);
            groupBoxRatioPrix.Controls.Add(labelHauteur);
            groupBoxRatioPrix.Controls.Add(labelUnitI);
            groupBoxRatioPrix.Controls.Add(labelUnitE);
            groupBoxRatioPrix.Controls.Add(labelUnitRrd);
            groupBoxRatioPrix.Controls.Add(labelUnitVrd);
            groupBoxRatioPrix.Controls.Add(labelUnitMrd);
            groupBoxRatioPrix.Controls.Add(textBoxValI);
            groupBoxRatioPrix.Controls.Add(labelI);
            groupBoxRatioPrix.Controls.Add(textBoxValE);
            groupBoxRatioPrix.Controls.Add(labelE);
            groupBoxRatioPrix.Controls.Add(textBoxValRrd);
            groupBoxRatioPrix.Controls.Add(labelRrd);
            groupBoxRatioPrix.Controls.Add(textBoxValVrd);
            groupBoxRatioPrix.Controls.Add(labelVrd);
            groupBoxRatioPrix.Controls.Add(textBoxValMrd);
            groupBoxRatioPrix.Controls.Add(labelMrd);
            groupBoxRatioPrix.Name = "groupBoxRatioPrix";
            groupBoxRatioPrix.TabStop = false;
            // 
            // labelUnitPoids
            // 
            resources.ApplyResources(labelUnitPoids, "labelUnitPoids");
            labelUnitPoids.Name = "labelUnitPoids";
            // 
            // textBoxValPoids
            // 
            resources.ApplyResources(textBoxValPoids, "textBoxValPoids");
            textBoxValPoids.Name = "textBoxValPoids";
            textBoxValPoids.TextChanged += textBoxValPoids_TextChanged;
            // 
            // labelPoids
            // 
            resources.ApplyResources(labelPoids, "labelPoids");
            labelPoids.Name = "labelPoids";
            // 
            // UC_Poutrelle_Param
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(groupBoxRatioPrix);
            Name = "UC_Poutrelle_Param";
            groupBoxRatioPrix.ResumeLayout(false);
            groupBoxRatioPrix.PerformLayout();
            ResumeLayout(false);
        }

        #endregion
    }
}

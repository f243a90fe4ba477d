/*
 * A user control that edits the numbers of one beam type as text. initPoutrelle copies a
 * TypePoutrelle's fields into the text boxes and keeps that object. Each numeric box turns red
 * while its text does not parse. savePoutrelle parses the boxes back into the kept object, so it
 * must be called after initPoutrelle. getPoutrelle returns the kept object, which is null before
 * initPoutrelle. Numbers accept a dot as the decimal separator in any culture.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
    public class UC_Poutrelle_Param : UserControl
    {
        /// <summary>
        /// Set only by initPoutrelle; savePoutrelle writes the parsed values into it and
        /// getPoutrelle returns it.
        /// </summary>
        private TypePoutrelle poutrelle;

        private IContainer components;
        private TextBox textBoxValNom;
        private Label labelNom;
        private Label labelUnitLargeur;
        private TextBox textBoxValLargeur;
        private Label labelLargeur;
        private Label labelUnitHauteur;
        private TextBox textBoxValHauteur;
        private Label labelHauteur;
        private Label labelUnitI;
        private Label labelUnitE;
        private Label labelUnitRrd;
        private Label labelUnitVrd;
        private Label labelUnitMrd;
        private TextBox textBoxValI;
        private Label labelI;
        private TextBox textBoxValE;
        private Label labelE;
        private TextBox textBoxValRrd;
        private Label labelRrd;
        private TextBox textBoxValVrd;
        private Label labelVrd;
        private TextBox textBoxValMrd;
        private Label labelMrd;
        private GroupBox groupBoxRatioPrix;
        private Label labelUnitPoids;
        private TextBox textBoxValPoids;
        private Label labelPoids;

        public UC_Poutrelle_Param()
        {
            InitializeComponent();
        }

        public TypePoutrelle getPoutrelle()
        {
            return poutrelle;
        }

        public void initPoutrelle(TypePoutrelle poutrelle)
        {
            // Assigning Text fires each numeric box's TextChanged, so the boxes are coloured for
            // the loaded values; ToString uses the current culture, whose separator parseText also
            // accepts.
            this.textBoxValNom.Text = poutrelle.Nom;
            this.textBoxValMrd.Text = poutrelle.Mrd.ToString();
            this.textBoxValVrd.Text = poutrelle.Vrd.ToString();
            this.textBoxValRrd.Text = poutrelle.Rrd.ToString();
            this.textBoxValE.Text = poutrelle.E.ToString();
            // The box shows Icm4, while savePoutrelle stores the parsed text times 10000 in I.
            this.textBoxValI.Text = poutrelle.Icm4.ToString();
            this.textBoxValHauteur.Text = poutrelle.Hauteur.ToString();
            this.textBoxValLargeur.Text = poutrelle.Largeur.ToString();
            this.textBoxValPoids.Text = poutrelle.Poids.ToString();

            this.poutrelle = poutrelle;
        }
        public void savePoutrelle()
        {
            // If any field fails to parse, the fields set before it keep their new values and the
            // rest keep their old ones; the exception reaches the caller, which shows it.
            // The name also becomes the Id, so renaming the beam changes its identifier.
            this.poutrelle.Id = this.textBoxValNom.Text;
            this.poutrelle.Nom = this.textBoxValNom.Text;
            this.poutrelle.Mrd = parseText(this.textBoxValMrd.Text);
            this.poutrelle.Vrd = parseText(this.textBoxValVrd.Text);
            this.poutrelle.Rrd = parseText(this.textBoxValRrd.Text);
            this.poutrelle.E = parseText(this.textBoxValE.Text);
            // For example, 12.5 typed in the box gives I = 125000.
            this.poutrelle.I = parseText(this.textBoxValI.Text) * 10000;
            this.poutrelle.Hauteur = parseText(this.textBoxValHauteur.Text);
            this.poutrelle.Largeur = parseText(this.textBoxValLargeur.Text);
            this.poutrelle.Poids = parseText(this.textBoxValPoids.Text);
        }

        public string getPoids()
        {
            // Returns the raw text without parsing it, so the value may be empty or invalid, for
            // example while the box is red.
            return this.textBoxValPoids.Text;
        }

        /// <summary>
        /// Every numeric box has a handler like this one that only recolours the box; none of them
        /// writes to the beam, so edits reach it only through savePoutrelle.
        /// </summary>
        private void textBoxValMrd_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValMrd);
        }

        private void textBoxValVrd_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValVrd);
        }

        private void textBoxValRrd_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValRrd);
        }

        private void textBoxValE_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValE);
        }

        private void textBoxValI_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValI);
        }

        private void textBoxValHauteur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValHauteur);
        }

        private void textBoxValLargeur_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValLargeur);
        }

        private void textBoxValPoids_TextChanged(object sender, EventArgs e)
        {
            parseTextBox(this.textBoxValPoids);
        }

        /// <summary>
        /// TryParse means typing never throws, and the colour is the only feedback.
        /// </summary>
        private void parseTextBox(TextBox tb)
        {
            double result;
            // The dot becomes the current culture's decimal separator, the same rule as parseText,
            // so a box coloured normally here parses the same way on save.
            if (Double.TryParse(tb.Text.Replace(".", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), out result))
            {
                tb.ForeColor = SystemColors.WindowText;
            }
            else
            {
                tb.ForeColor = Color.IndianRed;
            }
        }

        /// <summary>
        /// For example, in a culture that uses a comma, "2.5" becomes "2,5" and parses as 2.5; in a
        /// culture that uses a dot, the replace changes nothing.
        /// </summary>
        private double parseText(string text)
        {
            // Throws on empty or invalid text; the caller of savePoutrelle shows the error.
            return Double.Parse(text.Replace(".", CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator));
        }
        
        /// <summary>
        /// Builds seven fixed lengths from 1.30 m to 3.90 m, with names and references built from
        /// nom; Poids starts at 0 and is then set to poids_m times the length, so poids_m = 4 gives
        /// 6.6 for the 1.65 entry.
        /// </summary>
        private List<DimensionPoutrelle> creerDimensionPoutrelle(string nom, double poids_m)
        {
            List<DimensionPoutrelle> dimensions = new List<DimensionPoutrelle>(7);

            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 1.30m", Dimension = 1.30, Reference = "NC" + nom + "130", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });
            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 1.65m", Dimension = 1.65, Reference = "NC" + nom + "165", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });
            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 1.80m", Dimension = 1.80, Reference = "NC" + nom + "180", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });
            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 1.95m", Dimension = 1.95, Reference = "NC" + nom + "195", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });
            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 2.60m", Dimension = 2.60, Reference = "NC" + nom + "260", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });
            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 2.90m", Dimension = 2.90, Reference = "NC" + nom + "290", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });
            dimensions.Add(new DimensionPoutrelle() { Nom = nom + " 3.90m", Dimension = 3.90, Reference = "NC" + nom + "390", Poids = 0d, NomBloc = "POUTRELLE_GENERIQUE" });

            foreach (var dimension in dimensions)
            {
                dimension.Poids = poids_m * dimension.Dimension;
            }

            return dimensions;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Every numeric box gets a TextChanged handler here, but textBoxValNom does not, so the
        /// name box is never recoloured; all the fields sit inside groupBoxRatioPrix.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(UC_Poutrelle_Param));
            this.textBoxValNom = new TextBox();
            this.labelNom = new Label();
            this.labelUnitLargeur = new Label();
            this.textBoxValLargeur = new TextBox();
            this.labelLargeur = new Label();
            this.labelUnitHauteur = new Label();
            this.textBoxValHauteur = new TextBox();
            this.labelHauteur = new Label();
            this.labelUnitI = new Label();
            this.labelUnitE = new Label();
            this.labelUnitRrd = new Label();
            this.labelUnitVrd = new Label();
            this.labelUnitMrd = new Label();
            this.textBoxValI = new TextBox();
            this.labelI = new Label();
            this.textBoxValE = new TextBox();
            this.labelE = new Label();
            this.textBoxValRrd = new TextBox();
            this.labelRrd = new Label();
            this.textBoxValVrd = new TextBox();
            this.labelVrd = new Label();
            this.textBoxValMrd = new TextBox();
            this.labelMrd = new Label();
            this.groupBoxRatioPrix = new GroupBox();
            this.labelUnitPoids = new Label();
            this.textBoxValPoids = new TextBox();
            this.labelPoids = new Label();
            this.groupBoxRatioPrix.SuspendLayout();
            this.SuspendLayout();
            // 
            // textBoxValNom
            // 
            resources.ApplyResources(this.textBoxValNom, "textBoxValNom");
            this.textBoxValNom.Name = "textBoxValNom";
            // 
            // labelNom
            // 
            resources.ApplyResources(this.labelNom, "labelNom");
            this.labelNom.Name = "labelNom";
            // 
            // labelUnitLargeur
            // 
            resources.ApplyResources(this.labelUnitLargeur, "labelUnitLargeur");
            this.labelUnitLargeur.Name = "labelUnitLargeur";
            // 
            // textBoxValLargeur
            // 
            resources.ApplyResources(this.textBoxValLargeur, "textBoxValLargeur");
            this.textBoxValLargeur.Name = "textBoxValLargeur";
            this.textBoxValLargeur.TextChanged += new EventHandler(this.textBoxValLargeur_TextChanged);
            // 
            // labelLargeur
            // 
            resources.ApplyResources(this.labelLargeur, "labelLargeur");
            this.labelLargeur.Name = "labelLargeur";
            // 
            // labelUnitHauteur
            // 
            resources.ApplyResources(this.labelUnitHauteur, "labelUnitHauteur");
            this.labelUnitHauteur.Name = "labelUnitHauteur";
            // 
            // textBoxValHauteur
            // 
            resources.ApplyResources(this.textBoxValHauteur, "textBoxValHauteur");
            this.textBoxValHauteur.Name = "textBoxValHauteur";
            this.textBoxValHauteur.TextChanged += new EventHandler(this.textBoxValHauteur_TextChanged);
            // 
            // labelHauteur
            // 
            resources.ApplyResources(this.labelHauteur, "labelHauteur");
            this.labelHauteur.Name = "labelHauteur";
            // 
            // labelUnitI
            // 
            resources.ApplyResources(this.labelUnitI, "labelUnitI");
            this.labelUnitI.Name = "labelUnitI";
            // 
            // labelUnitE
            // 
            resources.ApplyResources(this.labelUnitE, "labelUnitE");
            this.labelUnitE.Name = "labelUnitE";
            // 
            // labelUnitRrd
            // 
            resources.ApplyResources(this.labelUnitRrd, "labelUnitRrd");
            this.labelUnitRrd.Name = "labelUnitRrd";
            // 
            // labelUnitVrd
            // 
            resources.ApplyResources(this.labelUnitVrd, "labelUnitVrd");
            this.labelUnitVrd.Name = "labelUnitVrd";
            // 
            // labelUnitMrd
            // 
            resources.ApplyResources(this.labelUnitMrd, "labelUnitMrd");
            this.labelUnitMrd.Name = "labelUnitMrd";
            // 
            // textBoxValI
            // 
            resources.ApplyResources(this.textBoxValI, "textBoxValI");
            this.textBoxValI.Name = "textBoxValI";
            this.textBoxValI.TextChanged += new EventHandler(this.textBoxValI_TextChanged);
            // 
            // labelI
            // 
            resources.ApplyResources(this.labelI, "labelI");
            this.labelI.Name = "labelI";
            // 
            // textBoxValE
            // 
            resources.ApplyResources(this.textBoxValE, "textBoxValE");
            this.textBoxValE.Name = "textBoxValE";
            this.textBoxValE.TextChanged += new EventHandler(this.textBoxValE_TextChanged);
            // 
            // labelE
            // 
            resources.ApplyResources(this.labelE, "labelE");
            this.labelE.Name = "labelE";
            // 
            // textBoxValRrd
            // 
            resources.ApplyResources(this.textBoxValRrd, "textBoxValRrd");
            this.textBoxValRrd.Name = "textBoxValRrd";
            this.textBoxValRrd.TextChanged += new EventHandler(this.textBoxValRrd_TextChanged);
            // 
            // labelRrd
            // 
            resources.ApplyResources(this.labelRrd, "labelRrd");
            this.labelRrd.Name = "labelRrd";
            // 
            // textBoxValVrd
            // 
            resources.ApplyResources(this.textBoxValVrd, "textBoxValVrd");
            this.textBoxValVrd.Name = "textBoxValVrd";
            this.textBoxValVrd.TextChanged += new EventHandler(this.textBoxValVrd_TextChanged);
            // 
            // labelVrd
            // 
            resources.ApplyResources(this.labelVrd, "labelVrd");
            this.labelVrd.Name = "labelVrd";
            // 
            // textBoxValMrd
            // 
            resources.ApplyResources(this.textBoxValMrd, "textBoxValMrd");
            this.textBoxValMrd.Name = "textBoxValMrd";
            this.textBoxValMrd.TextChanged += new EventHandler(this.textBoxValMrd_TextChanged);
            // 
            // labelMrd
            // 
            resources.ApplyResources(this.labelMrd, "labelMrd");
            this.labelMrd.Name = "labelMrd";
            // 
            // groupBoxRatioPrix
            // 
            resources.ApplyResources(this.groupBoxRatioPrix, "groupBoxRatioPrix");
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitPoids);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValPoids);
            this.groupBoxRatioPrix.Controls.Add(this.labelPoids);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValNom);
            this.groupBoxRatioPrix.Controls.Add(this.labelNom);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitLargeur);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValLargeur);
            this.groupBoxRatioPrix.Controls.Add(this.labelLargeur);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitHauteur);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValHauteur);
            this.groupBoxRatioPrix.Controls.Add(this.labelHauteur);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitI);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitE);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitRrd);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitVrd);
            this.groupBoxRatioPrix.Controls.Add(this.labelUnitMrd);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValI);
            this.groupBoxRatioPrix.Controls.Add(this.labelI);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValE);
            this.groupBoxRatioPrix.Controls.Add(this.labelE);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValRrd);
            this.groupBoxRatioPrix.Controls.Add(this.labelRrd);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValVrd);
            this.groupBoxRatioPrix.Controls.Add(this.labelVrd);
            this.groupBoxRatioPrix.Controls.Add(this.textBoxValMrd);
            this.groupBoxRatioPrix.Controls.Add(this.labelMrd);
            this.groupBoxRatioPrix.Name = "groupBoxRatioPrix";
            this.groupBoxRatioPrix.TabStop = false;
            // 
            // labelUnitPoids
            // 
            resources.ApplyResources(this.labelUnitPoids, "labelUnitPoids");
            this.labelUnitPoids.Name = "labelUnitPoids";
            // 
            // textBoxValPoids
            // 
            resources.ApplyResources(this.textBoxValPoids, "textBoxValPoids");
            this.textBoxValPoids.Name = "textBoxValPoids";
            this.textBoxValPoids.TextChanged += new EventHandler(this.textBoxValPoids_TextChanged);
            // 
            // labelPoids
            // 
            resources.ApplyResources(this.labelPoids, "labelPoids");
            this.labelPoids.Name = "labelPoids";
            // 
            // UC_Poutrelle_Param
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupBoxRatioPrix);
            this.Name = "UC_Poutrelle_Param";
            this.groupBoxRatioPrix.ResumeLayout(false);
            this.groupBoxRatioPrix.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}

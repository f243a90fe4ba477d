/*
 * Shows the price ratios of a Prix object in editable text boxes and writes each edit straight
 * back into the matching Prix field. initPrix stores the object and fills every box, and each
 * box's TextChanged handler parses the text into its field through parseTextBox, or through
 * parseTextBoxPrc for the packing surcharge, which is shown as a percentage. Setting a box's Text
 * in initPrix fires its handler, so every value is parsed once more on load. suppPs is an optional
 * layout step that hides the PS rows and closes the gap.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier.Calcul;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Calcul
{
	public class UC_RatioPrix : UserControl
	{
		/// <summary>
		/// Object every handler reads and writes; it is null until initPrix runs, so initPrix must
		/// be called before any box text changes.
		/// </summary>
		private Prix prix;

		private IContainer components;

		private GroupBox groupBoxRatioPrix;

		private Label labelUnitMontMat;

		private Label labelUnitTarifMontDem;

		private Label labelUnitLocM20;

		private Label labelUnitLocP1;

		private Label labelUnitLocMat;

		private TextBox textBoxValMontMat;

		private Label labelMontMat;

		private TextBox textBoxValTarifMontDem;

		private Label labelTarifMontDem;

		private TextBox textBoxValLocM20;

		private Label labelLocM20;

		private TextBox textBoxValLocP1;

		private Label labelLocP1;

		private TextBox textBoxValLocMat;

		private Label labelLocMat;

		private Label labelUnitDemPS;

		private TextBox textBoxValDemPS;

		private Label labelDemPS;

		private Label labelUnitMontPS;

		private TextBox textBoxValMontPS;

		private Label labelMontPS;

		private Label labelUnitDemPP;

		private TextBox textBoxValDemPP;

		private Label labelDemPP;

		private Label labelUnitMontPP;

		private TextBox textBoxValMontPP;

		private Label labelMontPP;

		private Label labelUnitDemMat;

		private TextBox textBoxValDemMat;

		private Label labelDemMat;

		private Label labelUnitMajorationColisage;

		private TextBox textBoxValMajorationColisage;

		private Label labelMajorationColisage;

		public UC_RatioPrix()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Storing prix comes first because each Text assignment below fires its handler, which
		/// writes into prix at once.
		/// </summary>
		public void initPrix(Prix prix)
		{
			this.prix = prix;
			// Stored as a fraction and shown as a percentage, e.g. 0.05 shows as "5" and
			// parseTextBoxPrc turns it back into 0.05.
			this.textBoxValMajorationColisage.Text = (prix.majorationColisage * 100.0).ToString();
			// ToString uses the current culture, so a comma decimal shown here still parses, and a
			// dot typed later is turned into the culture's separator.
			this.textBoxValLocMat.Text = prix.ratLocMat.ToString();
			this.textBoxValLocP1.Text = prix.ratLocP1.ToString();
			this.textBoxValLocM20.Text = prix.ratLocM20.ToString();
			this.textBoxValTarifMontDem.Text = prix.tarifMontDem.ToString();
			this.textBoxValMontMat.Text = prix.nbTonneMatMont.ToString();
			this.textBoxValDemMat.Text = prix.nbTonneMatDem.ToString();
			this.textBoxValMontPP.Text = prix.nbPPMont.ToString();
			this.textBoxValDemPP.Text = prix.nbPPDem.ToString();
			this.textBoxValMontPS.Text = prix.nbPSMont.ToString();
			this.textBoxValDemPS.Text = prix.nbPSDem.ToString();
		}

		/// <summary>
		/// Hides the label, box and unit of LocM20, MontPS and DemPS, then moves the five rows
		/// TarifMontDem, MontMat, DemMat, MontPP and DemPP up by 26 px each. A second call would
		/// shift and shrink again.
		/// </summary>
		public void suppPs()
		{
			this.labelLocM20.Visible = false;
			this.textBoxValLocM20.Visible = false;
			this.labelUnitLocM20.Visible = false;
			this.labelMontPS.Visible = false;
			this.textBoxValMontPS.Visible = false;
			this.labelUnitMontPS.Visible = false;
			this.labelDemPS.Visible = false;
			this.textBoxValDemPS.Visible = false;
			this.labelUnitDemPS.Visible = false;
			// 26 px is one row's pitch, so each moved row takes the place of the row above it.
			this.labelTarifMontDem.Location = new Point(this.labelTarifMontDem.Location.X, this.labelTarifMontDem.Location.Y - 26);
			this.textBoxValTarifMontDem.Location = new Point(this.textBoxValTarifMontDem.Location.X, this.textBoxValTarifMontDem.Location.Y - 26);
			this.labelUnitTarifMontDem.Location = new Point(this.labelUnitTarifMontDem.Location.X, this.labelUnitTarifMontDem.Location.Y - 26);
			this.labelMontMat.Location = new Point(this.labelMontMat.Location.X, this.labelMontMat.Location.Y - 26);
			this.textBoxValMontMat.Location = new Point(this.textBoxValMontMat.Location.X, this.textBoxValMontMat.Location.Y - 26);
			this.labelUnitMontMat.Location = new Point(this.labelUnitMontMat.Location.X, this.labelUnitMontMat.Location.Y - 26);
			this.labelDemMat.Location = new Point(this.labelDemMat.Location.X, this.labelDemMat.Location.Y - 26);
			this.textBoxValDemMat.Location = new Point(this.textBoxValDemMat.Location.X, this.textBoxValDemMat.Location.Y - 26);
			this.labelUnitDemMat.Location = new Point(this.labelUnitDemMat.Location.X, this.labelUnitDemMat.Location.Y - 26);
			this.labelMontPP.Location = new Point(this.labelMontPP.Location.X, this.labelMontPP.Location.Y - 26);
			this.textBoxValMontPP.Location = new Point(this.textBoxValMontPP.Location.X, this.textBoxValMontPP.Location.Y - 26);
			this.labelUnitMontPP.Location = new Point(this.labelUnitMontPP.Location.X, this.labelUnitMontPP.Location.Y - 26);
			this.labelDemPP.Location = new Point(this.labelDemPP.Location.X, this.labelDemPP.Location.Y - 26);
			this.textBoxValDemPP.Location = new Point(this.textBoxValDemPP.Location.X, this.textBoxValDemPP.Location.Y - 26);
			this.labelUnitDemPP.Location = new Point(this.labelUnitDemPP.Location.X, this.labelUnitDemPP.Location.Y - 26);
			// 78 = 3 × 26, one row for each of the three hidden rows.
			base.Height -= 78;
		}

		/// <summary>
		/// Each handler passes its Prix field by out, so the parsed value, or 0 on failure,
		/// replaces the field on every keystroke.
		/// </summary>
		private void textBoxValMajorationColisage_TextChanged(object sender, System.EventArgs e)
		{
			// Uses the percent variant, so typing "12.5" stores 0.125.
			this.parseTextBoxPrc(this.textBoxValMajorationColisage, out this.prix.majorationColisage);
		}

		private void textBoxValLocMat_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValLocMat, out this.prix.ratLocMat);
		}

		private void textBoxValLocP1_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValLocP1, out this.prix.ratLocP1);
		}

		private void textBoxValLocM20_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValLocM20, out this.prix.ratLocM20);
		}

		private void textBoxValTarifMontDem_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValTarifMontDem, out this.prix.tarifMontDem);
		}

		private void textBoxValMontMat_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValMontMat, out this.prix.nbTonneMatMont);
		}

		private void textBoxValDemMat_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValDemMat, out this.prix.nbTonneMatDem);
		}

		private void textBoxValMontPP_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValMontPP, out this.prix.nbPPMont);
		}

		private void textBoxValDemPP_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValDemPP, out this.prix.nbPPDem);
		}

		private void textBoxValMontPS_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValMontPS, out this.prix.nbPSMont);
		}

		private void textBoxValDemPS_TextChanged(object sender, System.EventArgs e)
		{
			this.parseTextBox(this.textBoxValDemPS, out this.prix.nbPSDem);
		}

		/// <summary>
		/// Turns a dot into the current culture's decimal separator so either separator parses under
		/// a culture that uses the comma as decimal separator. On failure TryParse writes 0 to the field and the box turns red,
		/// so bad input is costed as zero.
		/// </summary>
		private void parseTextBox(TextBox tb, out double value)
		{
			if (double.TryParse(tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator), out value))
			{
				tb.ForeColor = SystemColors.WindowText;
				return;
			}
			tb.ForeColor = Color.IndianRed;
		}

		/// <summary>
		/// Same separator handling as parseTextBox, but the result is divided by 100. If the text
		/// fails to parse, pourcentage stays 0 and the field becomes 0, with the box shown in
		/// IndianRed.
		/// </summary>
		private void parseTextBoxPrc(TextBox tb, out double value)
		{
			string s = tb.Text.Replace(".", System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator);
			double pourcentage = 0.0;
			if (double.TryParse(s, out pourcentage))
			{
				tb.ForeColor = SystemColors.WindowText;
			}
			else
			{
				tb.ForeColor = Color.IndianRed;
			}
			// value is assigned on both paths, as the out parameter requires.
			value = pourcentage / 100.0;
		}

		/// <summary>
		/// components holds designer-created components, and it may be null when there are none.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Each TextChanged handler is attached only after ApplyResources has set that box, so
		/// loading text from resources does not reach a handler while prix is still null.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Noemi.Presentation.Calcul.UC_RatioPrix));
			this.groupBoxRatioPrix = new System.Windows.Forms.GroupBox();
			this.labelUnitMajorationColisage = new System.Windows.Forms.Label();
			this.textBoxValMajorationColisage = new System.Windows.Forms.TextBox();
			this.labelMajorationColisage = new System.Windows.Forms.Label();
			this.labelUnitDemPS = new System.Windows.Forms.Label();
			this.textBoxValDemPS = new System.Windows.Forms.TextBox();
			this.labelDemPS = new System.Windows.Forms.Label();
			this.labelUnitMontPS = new System.Windows.Forms.Label();
			this.textBoxValMontPS = new System.Windows.Forms.TextBox();
			this.labelMontPS = new System.Windows.Forms.Label();
			this.labelUnitDemPP = new System.Windows.Forms.Label();
			this.textBoxValDemPP = new System.Windows.Forms.TextBox();
			this.labelDemPP = new System.Windows.Forms.Label();
			this.labelUnitMontPP = new System.Windows.Forms.Label();
			this.textBoxValMontPP = new System.Windows.Forms.TextBox();
			this.labelMontPP = new System.Windows.Forms.Label();
			this.labelUnitDemMat = new System.Windows.Forms.Label();
			this.textBoxValDemMat = new System.Windows.Forms.TextBox();
			this.labelDemMat = new System.Windows.Forms.Label();
			this.labelUnitMontMat = new System.Windows.Forms.Label();
			this.labelUnitTarifMontDem = new System.Windows.Forms.Label();
			this.labelUnitLocM20 = new System.Windows.Forms.Label();
			this.labelUnitLocP1 = new System.Windows.Forms.Label();
			this.labelUnitLocMat = new System.Windows.Forms.Label();
			this.textBoxValMontMat = new System.Windows.Forms.TextBox();
			this.labelMontMat = new System.Windows.Forms.Label();
			this.textBoxValTarifMontDem = new System.Windows.Forms.TextBox();
			this.labelTarifMontDem = new System.Windows.Forms.Label();
			this.textBoxValLocM20 = new System.Windows.Forms.TextBox();
			this.labelLocM20 = new System.Windows.Forms.Label();
			this.textBoxValLocP1 = new System.Windows.Forms.TextBox();
			this.labelLocP1 = new System.Windows.Forms.Label();
			this.textBoxValLocMat = new System.Windows.Forms.TextBox();
			this.labelLocMat = new System.Windows.Forms.Label();
			this.groupBoxRatioPrix.SuspendLayout();
			base.SuspendLayout();
			resources.ApplyResources(this.groupBoxRatioPrix, "groupBoxRatioPrix");
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitMajorationColisage);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValMajorationColisage);
			this.groupBoxRatioPrix.Controls.Add(this.labelMajorationColisage);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitDemPS);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValDemPS);
			this.groupBoxRatioPrix.Controls.Add(this.labelDemPS);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitMontPS);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValMontPS);
			this.groupBoxRatioPrix.Controls.Add(this.labelMontPS);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitDemPP);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValDemPP);
			this.groupBoxRatioPrix.Controls.Add(this.labelDemPP);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitMontPP);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValMontPP);
			this.groupBoxRatioPrix.Controls.Add(this.labelMontPP);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitDemMat);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValDemMat);
			this.groupBoxRatioPrix.Controls.Add(this.labelDemMat);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitMontMat);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitTarifMontDem);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitLocM20);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitLocP1);
			this.groupBoxRatioPrix.Controls.Add(this.labelUnitLocMat);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValMontMat);
			this.groupBoxRatioPrix.Controls.Add(this.labelMontMat);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValTarifMontDem);
			this.groupBoxRatioPrix.Controls.Add(this.labelTarifMontDem);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValLocM20);
			this.groupBoxRatioPrix.Controls.Add(this.labelLocM20);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValLocP1);
			this.groupBoxRatioPrix.Controls.Add(this.labelLocP1);
			this.groupBoxRatioPrix.Controls.Add(this.textBoxValLocMat);
			this.groupBoxRatioPrix.Controls.Add(this.labelLocMat);
			this.groupBoxRatioPrix.Name = "groupBoxRatioPrix";
			this.groupBoxRatioPrix.TabStop = false;
			resources.ApplyResources(this.labelUnitMajorationColisage, "labelUnitMajorationColisage");
			this.labelUnitMajorationColisage.Name = "labelUnitMajorationColisage";
			resources.ApplyResources(this.textBoxValMajorationColisage, "textBoxValMajorationColisage");
			this.textBoxValMajorationColisage.Name = "textBoxValMajorationColisage";
			this.textBoxValMajorationColisage.TextChanged += new System.EventHandler(this.textBoxValMajorationColisage_TextChanged);
			resources.ApplyResources(this.labelMajorationColisage, "labelMajorationColisage");
			this.labelMajorationColisage.Name = "labelMajorationColisage";
			resources.ApplyResources(this.labelUnitDemPS, "labelUnitDemPS");
			this.labelUnitDemPS.Name = "labelUnitDemPS";
			resources.ApplyResources(this.textBoxValDemPS, "textBoxValDemPS");
			this.textBoxValDemPS.Name = "textBoxValDemPS";
			this.textBoxValDemPS.TextChanged += new System.EventHandler(this.textBoxValDemPS_TextChanged);
			resources.ApplyResources(this.labelDemPS, "labelDemPS");
			this.labelDemPS.Name = "labelDemPS";
			resources.ApplyResources(this.labelUnitMontPS, "labelUnitMontPS");
			this.labelUnitMontPS.Name = "labelUnitMontPS";
			resources.ApplyResources(this.textBoxValMontPS, "textBoxValMontPS");
			this.textBoxValMontPS.Name = "textBoxValMontPS";
			this.textBoxValMontPS.TextChanged += new System.EventHandler(this.textBoxValMontPS_TextChanged);
			resources.ApplyResources(this.labelMontPS, "labelMontPS");
			this.labelMontPS.Name = "labelMontPS";
			resources.ApplyResources(this.labelUnitDemPP, "labelUnitDemPP");
			this.labelUnitDemPP.Name = "labelUnitDemPP";
			resources.ApplyResources(this.textBoxValDemPP, "textBoxValDemPP");
			this.textBoxValDemPP.Name = "textBoxValDemPP";
			this.textBoxValDemPP.TextChanged += new System.EventHandler(this.textBoxValDemPP_TextChanged);
			resources.ApplyResources(this.labelDemPP, "labelDemPP");
			this.labelDemPP.Name = "labelDemPP";
			resources.ApplyResources(this.labelUnitMontPP, "labelUnitMontPP");
			this.labelUnitMontPP.Name = "labelUnitMontPP";
			resources.ApplyResources(this.textBoxValMontPP, "textBoxValMontPP");
			this.textBoxValMontPP.Name = "textBoxValMontPP";
			this.textBoxValMontPP.TextChanged += new System.EventHandler(this.textBoxValMontPP_TextChanged);
			resources.ApplyResources(this.labelMontPP, "labelMontPP");
			this.labelMontPP.Name = "labelMontPP";
			resources.ApplyResources(this.labelUnitDemMat, "labelUnitDemMat");
			this.labelUnitDemMat.Name = "labelUnitDemMat";
			resources.ApplyResources(this.textBoxValDemMat, "textBoxValDemMat");
			this.textBoxValDemMat.Name = "textBoxValDemMat";
			this.textBoxValDemMat.TextChanged += new System.EventHandler(this.textBoxValDemMat_TextChanged);
			resources.ApplyResources(this.labelDemMat, "labelDemMat");
			this.labelDemMat.Name = "labelDemMat";
			resources.ApplyResources(this.labelUnitMontMat, "labelUnitMontMat");
			this.labelUnitMontMat.Name = "labelUnitMontMat";
			resources.ApplyResources(this.labelUnitTarifMontDem, "labelUnitTarifMontDem");
			this.labelUnitTarifMontDem.Name = "labelUnitTarifMontDem";
			resources.ApplyResources(this.labelUnitLocM20, "labelUnitLocM20");
			this.labelUnitLocM20.Name = "labelUnitLocM20";
			resources.ApplyResources(this.labelUnitLocP1, "labelUnitLocP1");
			this.labelUnitLocP1.Name = "labelUnitLocP1";
			resources.ApplyResources(this.labelUnitLocMat, "labelUnitLocMat");
			this.labelUnitLocMat.Name = "labelUnitLocMat";
			resources.ApplyResources(this.textBoxValMontMat, "textBoxValMontMat");
			this.textBoxValMontMat.Name = "textBoxValMontMat";
			this.textBoxValMontMat.TextChanged += new System.EventHandler(this.textBoxValMontMat_TextChanged);
			resources.ApplyResources(this.labelMontMat, "labelMontMat");
			this.labelMontMat.Name = "labelMontMat";
			resources.ApplyResources(this.textBoxValTarifMontDem, "textBoxValTarifMontDem");
			this.textBoxValTarifMontDem.Name = "textBoxValTarifMontDem";
			this.textBoxValTarifMontDem.TextChanged += new System.EventHandler(this.textBoxValTarifMontDem_TextChanged);
			resources.ApplyResources(this.labelTarifMontDem, "labelTarifMontDem");
			this.labelTarifMontDem.Name = "labelTarifMontDem";
			resources.ApplyResources(this.textBoxValLocM20, "textBoxValLocM20");
			this.textBoxValLocM20.Name = "textBoxValLocM20";
			this.textBoxValLocM20.TextChanged += new System.EventHandler(this.textBoxValLocM20_TextChanged);
			resources.ApplyResources(this.labelLocM20, "labelLocM20");
			this.labelLocM20.Name = "labelLocM20";
			resources.ApplyResources(this.textBoxValLocP1, "textBoxValLocP1");
			this.textBoxValLocP1.Name = "textBoxValLocP1";
			this.textBoxValLocP1.TextChanged += new System.EventHandler(this.textBoxValLocP1_TextChanged);
			resources.ApplyResources(this.labelLocP1, "labelLocP1");
			this.labelLocP1.Name = "labelLocP1";
			resources.ApplyResources(this.textBoxValLocMat, "textBoxValLocMat");
			this.textBoxValLocMat.Name = "textBoxValLocMat";
			this.textBoxValLocMat.TextChanged += new System.EventHandler(this.textBoxValLocMat_TextChanged);
			resources.ApplyResources(this.labelLocMat, "labelLocMat");
			this.labelLocMat.Name = "labelLocMat";
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.groupBoxRatioPrix);
			base.Name = "UC_RatioPrix";
			this.groupBoxRatioPrix.ResumeLayout(false);
			this.groupBoxRatioPrix.PerformLayout();
			base.ResumeLayout(false);
		}
	}
}

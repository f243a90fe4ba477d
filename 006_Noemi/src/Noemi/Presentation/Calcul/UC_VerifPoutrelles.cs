/*
 * Builds a 4 by 4 grid of labels in code, one row per check with its title fixed in column 0.
 * initPoutrelle fills columns 1 to 3 of each row from a beam: the value over its limit, OK or NON
 * coloured by the load ratio, and the percentage text. Passing null blanks those columns but
 * leaves the titles.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
	/// <summary>
	/// Shows the checks of the most loaded beam: bending, shear, support reaction and deflection,
	/// each with its value, its limit, whether it passes and its load percentage.
	/// </summary>
	public class UC_VerifPoutrelles : UserControl
	{
		private IContainer components;

		private GroupBox groupBoxVerif;

		private TableLayoutPanel tableLayoutPanel1;

		/// <summary>
		/// Indexed [row, column]: rows follow titres, and columns are title, value/limit, verdict
		/// and percentage.
		/// </summary>
		private Label[,] labels = new Label[4, 4];

		private static readonly string[] titres = { "Moment", "Effort tranchant", "Réaction", "Flèche" };

		public UC_VerifPoutrelles()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Title of the group box.
		/// </summary>
		public string text
		{
			get { return this.groupBoxVerif.Text; }
			set { this.groupBoxVerif.Text = value; }
		}

		/// <summary>
		/// Fills the four checks from the beam; null clears them.
		/// </summary>
		public void initPoutrelle(Poutrelle p)
		{
			if (p == null)
			{
				for (int i = 0; i < 4; i++)
				{
					// Starts at 1 so that the row titles stay.
					for (int j = 1; j < 4; j++)
					{
						this.labels[i, j].Text = "";
					}
				}
				return;
			}
			// Row order must match titres: moment, shear, reaction, deflection.
			this.initLigne(0, p.StrMed + " / " + p.StrMrd, p.VerifMrd, p.PrcMrd, p.StrPrcMrd);
			this.initLigne(1, p.StrVed + " / " + p.StrVrd, p.VerifVrd, p.PrcVrd, p.StrPrcVrd);
			this.initLigne(2, p.StrRed + " / " + p.StrRrd, p.VerifRrd, p.PrcRrd, p.StrPrcRrd);
			this.initLigne(3, p.StrF + " / " + p.StrFLA, p.VerifF, p.PrcF, p.StrPrcF);
		}

		private void initLigne(int ligne, string valeur, bool val, double prc, string strPrc)
		{
			this.labels[ligne, 1].Text = valeur;
			this.initVerif(this.labels[ligne, 2], val, prc);
			this.labels[ligne, 3].Text = strPrc;
		}

		/// <summary>
		/// prc is a load ratio (1.0 = 100 %): up to 0.9 is green, above 0.9 up to 1.0 is orange,
		/// above 1.0 is red.
		/// </summary>
		private void initVerif(Label lb, bool val, double prc)
		{
			lb.Text = val ? "OK" : "NON";
			// The colour depends only on prc, not on val: for example, prc 0.95 with val true
			// shows an orange OK.
			if (prc <= 0.9)
			{
				lb.ForeColor = Color.Green;
			}
			else if (prc <= 1.0)
			{
				lb.ForeColor = Color.Orange;
			}
			else
			{
				lb.ForeColor = Color.Red;
			}
		}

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
			this.groupBoxVerif = new System.Windows.Forms.GroupBox();
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.groupBoxVerif.SuspendLayout();
			this.tableLayoutPanel1.SuspendLayout();
			base.SuspendLayout();
			this.groupBoxVerif.Controls.Add(this.tableLayoutPanel1);
			this.groupBoxVerif.Dock = System.Windows.Forms.DockStyle.Fill;
			this.groupBoxVerif.Name = "groupBoxVerif";
			this.groupBoxVerif.TabStop = false;
			this.tableLayoutPanel1.ColumnCount = 4;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15F));
			this.tableLayoutPanel1.RowCount = 4;
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			for (int i = 0; i < 4; i++)
			{
				this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25F));
				for (int j = 0; j < 4; j++)
				{
					this.labels[i, j] = new System.Windows.Forms.Label();
					this.labels[i, j].AutoSize = true;
					this.labels[i, j].Anchor = System.Windows.Forms.AnchorStyles.Left;
					this.labels[i, j].Name = "label" + i + j;
					this.tableLayoutPanel1.Controls.Add(this.labels[i, j], j, i);
				}
				this.labels[i, 0].Text = titres[i];
			}
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.groupBoxVerif);
			this.Size = new System.Drawing.Size(420, 130);
			base.Name = "UC_VerifPoutrelles";
			this.tableLayoutPanel1.ResumeLayout(false);
			this.tableLayoutPanel1.PerformLayout();
			this.groupBoxVerif.ResumeLayout(false);
			base.ResumeLayout(false);
		}
	}
}

/*
 * A one-row, four-column table shows the fixed caption "Charge", the tower's load over its limit,
 * OK or NON coloured by the load ratio, and the percentage text. initTour fills the last three
 * labels, and null blanks them.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier.Calcul;

namespace Noemi.Presentation.Calcul
{
	/// <summary>
	/// Shows the check of the most loaded tower: its load against the tower's limit, whether it
	/// passes and its load percentage.
	/// </summary>
	public class UC_VerifTour : UserControl
	{
		private IContainer components;

		private GroupBox groupBoxVerifTour;

		private TableLayoutPanel tableLayoutPanel1;

		private Label labelCharge;

		private Label labelValCharge;

		private Label labelVerif;

		private Label labelPrc;

		public UC_VerifTour()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Fills the check from the tower; null clears it.
		/// </summary>
		public void initTour(Tour t)
		{
			if (t == null)
			{
				// labelCharge is left alone so that the caption stays.
				this.labelValCharge.Text = "";
				this.labelVerif.Text = "";
				this.labelPrc.Text = "";
				return;
			}
			this.labelValCharge.Text = t.StrRed + " / " + t.StrRrd;
			this.initVerif(this.labelVerif, t.VerifRrd, t.PrcRrd);
			this.labelPrc.Text = t.StrPrcRrd;
		}

		/// <summary>
		/// prc is a load ratio (1.0 = 100 %): up to 0.9 is green, above 0.9 up to 1.0 is orange,
		/// above 1.0 is red.
		/// </summary>
		private void initVerif(Label lb, bool val, double prc)
		{
			lb.Text = val ? "OK" : "NON";
			// Text comes from val and colour from prc separately, so a NON can still show green if
			// the two disagree.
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

		/// <summary>
		/// Labels are placed in columns 0 to 3 of row 0, and only labelCharge gets its text here.
		/// </summary>
		private void InitializeComponent()
		{
			this.groupBoxVerifTour = new System.Windows.Forms.GroupBox();
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.labelCharge = new System.Windows.Forms.Label();
			this.labelValCharge = new System.Windows.Forms.Label();
			this.labelVerif = new System.Windows.Forms.Label();
			this.labelPrc = new System.Windows.Forms.Label();
			this.groupBoxVerifTour.SuspendLayout();
			this.tableLayoutPanel1.SuspendLayout();
			base.SuspendLayout();
			this.groupBoxVerifTour.Controls.Add(this.tableLayoutPanel1);
			this.groupBoxVerifTour.Dock = System.Windows.Forms.DockStyle.Fill;
			this.groupBoxVerifTour.Name = "groupBoxVerifTour";
			this.groupBoxVerifTour.TabStop = false;
			this.groupBoxVerifTour.Text = "Vérification tours";
			this.tableLayoutPanel1.ColumnCount = 4;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15F));
			this.tableLayoutPanel1.RowCount = 1;
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tableLayoutPanel1.Controls.Add(this.labelCharge, 0, 0);
			this.tableLayoutPanel1.Controls.Add(this.labelValCharge, 1, 0);
			this.tableLayoutPanel1.Controls.Add(this.labelVerif, 2, 0);
			this.tableLayoutPanel1.Controls.Add(this.labelPrc, 3, 0);
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			this.labelCharge.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.labelCharge.AutoSize = true;
			this.labelCharge.Name = "labelCharge";
			this.labelCharge.Text = "Charge";
			this.labelValCharge.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.labelValCharge.AutoSize = true;
			this.labelValCharge.Name = "labelValCharge";
			this.labelVerif.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.labelVerif.AutoSize = true;
			this.labelVerif.Name = "labelVerif";
			this.labelPrc.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.labelPrc.AutoSize = true;
			this.labelPrc.Name = "labelPrc";
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.groupBoxVerifTour);
			this.Size = new System.Drawing.Size(420, 60);
			base.Name = "UC_VerifTour";
			this.tableLayoutPanel1.ResumeLayout(false);
			this.tableLayoutPanel1.PerformLayout();
			this.groupBoxVerifTour.ResumeLayout(false);
			base.ResumeLayout(false);
		}
	}
}

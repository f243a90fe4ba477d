/*
 * Shows the overall check from an IGlobalVerif as an OK/NON label coloured by the highest ratio,
 * next to that ratio's text. The HorsCP label is visible only when isCP is true. errVerifGlobal
 * replaces the verdict with a red ERR and clears the ratio text.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
	public class UC_VerifGlobal : UserControl
	{
		private IContainer components;

		private TableLayoutPanel tableLayoutPanel2;

		private Label labelVerifGlobal;

		private Label labelPrCMax;

		private Label labelValVerifGlobal;

		private Label labelHorsCP;

		public UC_VerifGlobal()
		{
			this.InitializeComponent();
		}

		public void initVerifGlobal(Metier.Calcul.IGlobalVerif gv, bool isCP)
		{
			this.initVerif(this.labelValVerifGlobal, gv.GlobalVerif, gv.GlobalPrcMax);
			this.labelPrCMax.Text = gv.GlobalStrPrcMax;
			this.labelHorsCP.Visible = isCP;
		}

		/// <summary>
		/// Same thresholds as the CP control: up to 0.9 green, up to 1.0 orange, above that red.
		/// The colour ignores val.
		/// </summary>
		private void initVerif(Label lb, bool val, double prc)
		{
			lb.Text = val ? "OK" : "NON";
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

		/// <summary>
		/// Leaves labelHorsCP visibility as the last initVerifGlobal call set it.
		/// </summary>
		public void errVerifGlobal()
		{
			this.labelValVerifGlobal.Text = "ERR";
			this.labelValVerifGlobal.ForeColor = Color.Red;
			this.labelPrCMax.Text = "";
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Noemi.Presentation.Calcul.UC_VerifGlobal));
			this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
			this.labelPrCMax = new System.Windows.Forms.Label();
			this.labelValVerifGlobal = new System.Windows.Forms.Label();
			this.labelVerifGlobal = new System.Windows.Forms.Label();
			this.labelHorsCP = new System.Windows.Forms.Label();
			this.tableLayoutPanel2.SuspendLayout();
			base.SuspendLayout();
			resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
			this.tableLayoutPanel2.Controls.Add(this.labelPrCMax, 0, 0);
			this.tableLayoutPanel2.Controls.Add(this.labelValVerifGlobal, 0, 0);
			this.tableLayoutPanel2.Controls.Add(this.labelVerifGlobal, 0, 0);
			this.tableLayoutPanel2.Controls.Add(this.labelHorsCP, 0, 1);
			this.tableLayoutPanel2.Name = "tableLayoutPanel2";
			resources.ApplyResources(this.labelPrCMax, "labelPrCMax");
			this.labelPrCMax.Name = "labelPrCMax";
			resources.ApplyResources(this.labelValVerifGlobal, "labelValVerifGlobal");
			this.labelValVerifGlobal.Name = "labelValVerifGlobal";
			resources.ApplyResources(this.labelVerifGlobal, "labelVerifGlobal");
			this.labelVerifGlobal.Name = "labelVerifGlobal";
			resources.ApplyResources(this.labelHorsCP, "labelHorsCP");
			this.labelHorsCP.Name = "labelHorsCP";
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.tableLayoutPanel2);
			base.Name = "UC_VerifGlobal";
			this.tableLayoutPanel2.ResumeLayout(false);
			this.tableLayoutPanel2.PerformLayout();
			base.ResumeLayout(false);
		}
	}
}

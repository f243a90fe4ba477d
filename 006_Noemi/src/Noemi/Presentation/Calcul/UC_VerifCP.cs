/*
 * Displays the spacing check of a CP result. initCp shows the spacing text, an OK/NON verdict
 * coloured by how close it is to the maximum, and the ratio text. Clicking the info picture opens
 * a reference PDF in the Calcul folder under Constante.CheminBase.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Calcul
{
	public class UC_VerifCP : UserControl
	{
		private IContainer components;

		private GroupBox groupBoxVerifCP;

		private TableLayoutPanel tableLayoutPanel2;

		private Label labelEntraxe;

		private Label labelValEntraxe;

		private Label labelVerifEspMax;

		private Label labelPrCEspMax;

		private Label labelLimitedeFleche;

		private PictureBox pb_info_entraxe;

		private Label label1;

		public UC_VerifCP()
		{
			this.InitializeComponent();
		}

		public void initCp(Metier.Calcul.CP cp)
		{
			this.labelValEntraxe.Text = cp.StrEntraxe;
			this.initVerif(this.labelVerifEspMax, cp.VerifEntraxe, cp.PrcEntraxeMax);
			this.labelPrCEspMax.Text = cp.StrPrcEntraxeMax;
		}

		/// <summary>
		/// The text comes only from val and the colour only from prc: 0.9 or less is green, above
		/// 0.9 up to 1.0 is orange (e.g. 0.95), and above 1.0 is red (e.g. 1.2).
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
		/// The path is built from Constante.CheminBase and fixed folder and file names.
		/// </summary>
		private void pb_info_entraxe_Click(object sender, System.EventArgs e)
		{
			ToolBox.openFile(Constante.CheminBase + "\\" + "Calcul" + "\\" + "Fabrikam-CP_FR.pdf");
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Noemi.Presentation.Calcul.UC_VerifCP));
			this.groupBoxVerifCP = new System.Windows.Forms.GroupBox();
			this.label1 = new System.Windows.Forms.Label();
			this.pb_info_entraxe = new System.Windows.Forms.PictureBox();
			this.labelLimitedeFleche = new System.Windows.Forms.Label();
			this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
			this.labelEntraxe = new System.Windows.Forms.Label();
			this.labelVerifEspMax = new System.Windows.Forms.Label();
			this.labelValEntraxe = new System.Windows.Forms.Label();
			this.labelPrCEspMax = new System.Windows.Forms.Label();
			this.groupBoxVerifCP.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.pb_info_entraxe).BeginInit();
			this.tableLayoutPanel2.SuspendLayout();
			base.SuspendLayout();
			resources.ApplyResources(this.groupBoxVerifCP, "groupBoxVerifCP");
			this.groupBoxVerifCP.Controls.Add(this.label1);
			this.groupBoxVerifCP.Controls.Add(this.pb_info_entraxe);
			this.groupBoxVerifCP.Controls.Add(this.labelLimitedeFleche);
			this.groupBoxVerifCP.Controls.Add(this.tableLayoutPanel2);
			this.groupBoxVerifCP.Name = "groupBoxVerifCP";
			this.groupBoxVerifCP.TabStop = false;
			resources.ApplyResources(this.label1, "label1");
			this.label1.Name = "label1";
			this.pb_info_entraxe.Cursor = System.Windows.Forms.Cursors.Help;
			this.pb_info_entraxe.Image = global::Noemi.Properties.Resources.info_32;
			resources.ApplyResources(this.pb_info_entraxe, "pb_info_entraxe");
			this.pb_info_entraxe.Name = "pb_info_entraxe";
			this.pb_info_entraxe.TabStop = false;
			this.pb_info_entraxe.Click += new System.EventHandler(pb_info_entraxe_Click);
			resources.ApplyResources(this.labelLimitedeFleche, "labelLimitedeFleche");
			this.labelLimitedeFleche.Name = "labelLimitedeFleche";
			resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
			this.tableLayoutPanel2.Controls.Add(this.labelEntraxe, 0, 0);
			this.tableLayoutPanel2.Controls.Add(this.labelVerifEspMax, 2, 0);
			this.tableLayoutPanel2.Controls.Add(this.labelValEntraxe, 1, 0);
			this.tableLayoutPanel2.Controls.Add(this.labelPrCEspMax, 3, 0);
			this.tableLayoutPanel2.Name = "tableLayoutPanel2";
			resources.ApplyResources(this.labelEntraxe, "labelEntraxe");
			this.labelEntraxe.Name = "labelEntraxe";
			resources.ApplyResources(this.labelVerifEspMax, "labelVerifEspMax");
			this.labelVerifEspMax.Name = "labelVerifEspMax";
			resources.ApplyResources(this.labelValEntraxe, "labelValEntraxe");
			this.labelValEntraxe.Name = "labelValEntraxe";
			resources.ApplyResources(this.labelPrCEspMax, "labelPrCEspMax");
			this.labelPrCEspMax.Name = "labelPrCEspMax";
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.groupBoxVerifCP);
			base.Name = "UC_VerifCP";
			this.groupBoxVerifCP.ResumeLayout(false);
			this.groupBoxVerifCP.PerformLayout();
			((System.ComponentModel.ISupportInitialize)this.pb_info_entraxe).EndInit();
			this.tableLayoutPanel2.ResumeLayout(false);
			this.tableLayoutPanel2.PerformLayout();
			base.ResumeLayout(false);
		}
	}
}

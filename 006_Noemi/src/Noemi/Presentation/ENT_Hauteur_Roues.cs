/*
 * Modal dialog that offers two wheel heights and returns the one the user picks. The constructor
 * stores both values, shows them with two decimals and disables the lower label when it is 0.5 or
 * less. Clicking a height label copies that value into the public field hauteur and closes with
 * OK. The cancel button closes with Cancel and leaves hauteur unchanged (0 unless set earlier).
 * Callers should read hauteur only after ShowDialog returns OK.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    /// <summary>
    /// Choix de la hauteur des roues parmi deux hauteurs proposées.
    /// </summary>
    public class ENT_Hauteur_Roues : System.Windows.Forms.Form
	{
		#region var
		/// <summary>
		/// la hauteur défini
		/// </summary>
		public decimal hauteur;

		/// <summary>
		/// hauteur à choisir
		/// </summary>
		private decimal hauteurInf;

		/// <summary>
		/// hauteur à choisir
		/// </summary>
		private decimal hauteurSup;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.Windows.Forms.Label label1;

		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label lb_hauteurInf;
		private System.Windows.Forms.Label lb_hauteurSup;


		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Button BT_Annul;

		#endregion

		#region constructeur

		/// <summary>
		/// constructeur
		/// </summary>
		/// <param name="hauteurInf"></param>
		/// <param name="hauteurSup"></param>
		public ENT_Hauteur_Roues(decimal hauteurInf, decimal hauteurSup)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			ToolBox.initSocieteForm(this);
			
			//Init variables et labels
			this.hauteurInf = hauteurInf;
			this.hauteurSup = hauteurSup;
			lb_hauteurInf.Text = hauteurInf.ToString("0.00");
			lb_hauteurSup.Text = hauteurSup.ToString("0.00");
			// The bound is inclusive: 0.50 disables the lower label and 0.51 keeps it enabled. A
			// disabled label raises no Click, so that height cannot be chosen. Only the lower
			// value is tested; the upper label always stays enabled.
			if(hauteurInf <= (decimal)0.5)
			{
				lb_hauteurInf.Enabled = false;
			}
			else
			{
				lb_hauteurInf.Enabled = true;
			}
		}

		#endregion

		#region Events
		private void bt_cancel_Click(object sender, System.EventArgs e)
		{
			// Setting DialogResult on a modal form closes it, and hauteur is not touched.
			DialogResult = DialogResult.Cancel;
		}

		private void lb_hauteurInf_Click(object sender, System.EventArgs e)
		{
			// hauteur is assigned before DialogResult, so the value is ready when ShowDialog
			// returns OK.
			hauteur = hauteurInf;
			DialogResult = DialogResult.OK;
		}

		private void lb_hauteurSup_Click(object sender, System.EventArgs e)
		{
			hauteur = hauteurSup;
			DialogResult = DialogResult.OK;
		}
		#endregion

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_Hauteur_Roues));
			this.label1			= new System.Windows.Forms.Label();
			this.groupBox1		= new System.Windows.Forms.GroupBox();
			this.label5			= new System.Windows.Forms.Label();
			this.label4			= new System.Windows.Forms.Label();
			this.lb_hauteurInf	= new System.Windows.Forms.Label();
			this.lb_hauteurSup	= new System.Windows.Forms.Label();
			this.BT_Annul		= new System.Windows.Forms.Button();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			//
			// label1
			//
			resources.ApplyResources(this.label1, "label1");
			this.label1.BackColor = System.Drawing.Color.Transparent;
			this.label1.Name = "label1";
			// 
			// groupBox1
			// 
			this.groupBox1.BackColor = System.Drawing.Color.Transparent;
			this.groupBox1.Controls.Add(this.label5);
			this.groupBox1.Controls.Add(this.label4);
			this.groupBox1.Controls.Add(this.lb_hauteurInf);
			this.groupBox1.Controls.Add(this.lb_hauteurSup);
			resources.ApplyResources(this.groupBox1, "groupBox1");
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			// 
			// label5
			// 
			resources.ApplyResources(this.label5, "label5");
			this.label5.Name = "label5";
			// 
			// label4
			// 
			resources.ApplyResources(this.label4, "label4");
			this.label4.Name = "label4";
			// 
			// lb_hauteurInf
			// 
			this.lb_hauteurInf.BackColor = System.Drawing.Color.White;
			this.lb_hauteurInf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lb_hauteurInf.Cursor = System.Windows.Forms.Cursors.Hand;
			resources.ApplyResources(this.lb_hauteurInf, "lb_hauteurInf");
			this.lb_hauteurInf.Name = "lb_hauteurInf";
			this.lb_hauteurInf.Click += new System.EventHandler(this.lb_hauteurInf_Click);
			// 
			// lb_hauteurSup
			// 
			this.lb_hauteurSup.BackColor = System.Drawing.Color.White;
			this.lb_hauteurSup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lb_hauteurSup.Cursor = System.Windows.Forms.Cursors.Hand;
			resources.ApplyResources(this.lb_hauteurSup, "lb_hauteurSup");
			this.lb_hauteurSup.Name = "lb_hauteurSup";
			this.lb_hauteurSup.Click += new System.EventHandler(this.lb_hauteurSup_Click);
			// 
			// BT_Annul
			// 
			this.BT_Annul.BackColor = System.Drawing.Color.White;
			resources.ApplyResources(this.BT_Annul, "BT_Annul");
			this.BT_Annul.Image = global::Noemi.Properties.Resources.annuler_16;
			this.BT_Annul.Name = "BT_Annul";
			this.BT_Annul.UseVisualStyleBackColor = false;
			this.BT_Annul.Click += new System.EventHandler(this.bt_cancel_Click);
			// 
			// ENT_Hauteur_Roues
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.BT_Annul);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ENT_Hauteur_Roues";
			this.groupBox1.ResumeLayout(false);
			this.groupBox1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion
	}
}

/*
 * Shows the licence state held by an ActivationChecking instance (serial, expiry text and three
 * option flags) and lets the user add or remove a licence or ask for one. The constructor adapts
 * titles and texts to Constante.societe, then fills the labels through majInfoLicence, which every
 * handler that changes the licence calls again afterwards. The add and remove buttons pass the
 * result of testConnexion to the activation object. The contract button either opens a file or
 * runs a request flow: check for a pending request, collect a message, make sure a registered
 * agency exists, then send online or fall back to demanderLicenceWeb.
 */
using Noemi.Activation;
using Noemi.Persistance;
using Noemi.Utilitaires;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
namespace Noemi.Presentation.Activ
{
	public class FM_InfoLicence :System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Resources.ResourceManager maRM;
		private System.Windows.Forms.Button BT_NewSerial;
		private System.Windows.Forms.Button BT_Annuler;
		private System.Windows.Forms.Label labelInfoExpiration;
		private System.Windows.Forms.GroupBox groupBoxOption;
		private System.Windows.Forms.Label labelOptLogo;
		private System.Windows.Forms.Label labelOptBR;
		private System.Windows.Forms.Label labelValLogo;
		private System.Windows.Forms.Label labelValBR;
		private System.Windows.Forms.Label labelValVolume;
		private System.Windows.Forms.Label labelOptVolume;
		private System.Windows.Forms.GroupBox groupBoxSerial;
		private System.Windows.Forms.Label labelSerial;
		private System.Windows.Forms.Label labelInfo;
		private System.Windows.Forms.GroupBox groupBoxExpiration;
		private System.Windows.Forms.Label labelExpiration;
		private System.Windows.Forms.Button BT_RmSerial;
		private System.Windows.Forms.Button BT_Contrat;
		private Noemi.Activation.ActivationChecking activ;
		public FM_InfoLicence(ActivationChecking activ)
		{
			// The resource manager is created first because the constructor and several handlers
			// read translated strings from it.
			this.maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
			this.InitializeComponent();
			this.activ = activ;
			// For any societe other than "EE", the BR option row is hidden and the title and
			// button texts are replaced by fixed literals.
			if (Constante.societe != "EE")
			{
				this.Text = "NOEMI BIM PRO - Activation";
				this.labelOptBR.Visible = false;
				this.labelValBR.Visible = false;
				this.labelOptVolume.Text = "NOEMI BIM PRO";
				this.BT_Contrat.Text = "Demander licence";
			}
			ToolBox.initSocieteForm(this);
			if (Constante.societe == "EE")
			{
				this.labelInfoExpiration.Text = System.String.Format(this.maRM.GetString("SF_InfoLicence"), Constante.societe_nomComplet);
			}
			else
			{
				this.labelInfoExpiration.Text = "Pour obtenir une licence NOEMI PRO, veuillez cliquer sur le bouton ci-dessous. (licence réservée aux propriétaires de Touréchaf)";
			}
			// Must run after activ is assigned, since every label value comes from it.
			this.majInfoLicence();
		}
		private void BT_NewSerial_Click(object sender, System.EventArgs e)
		{
			// The labels are refreshed only when addLicence reports success; on failure the dialog
			// keeps its current display.
			if (this.activ.addLicence(this.activ.testConnexion()))
			{
				this.majInfoLicence();
			}
		}
		private void BT_RmSerial_Click(object sender, System.EventArgs e)
		{
			// The display is refreshed whatever rmLicence did, so the buttons always follow the
			// current isLicence value.
			this.activ.rmLicence(this.activ.testConnexion());
			this.majInfoLicence();
		}
		private void BT_Annuler_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		}
		private void BT_Contrat_Click(object sender, System.EventArgs e)
		{
			if (Constante.societe == "EE")
			{
				ToolBox.openFile(Noemi.Constante.CheminCommandeContratLicence);
			}
			else
			{
				// On this domain the button does nothing at all.
				if (ToolBox.isELMERODomain())
				{
					return;
				}
				// testConnexion is evaluated first, so isDemande is only queried when connected; a
				// pending request shows a message instead of opening the request form.
				if (this.activ.testConnexion() && this.activ.isDemande())
				{
					System.Windows.Forms.MessageBox.Show(this.maRM.GetString("DemandeLicenceTraitement"), this.maRM.GetString("DemandeLicence"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
				}
				else
				{
					FM_DemandeLicence fM_DemandeLicence = new FM_DemandeLicence();
					if (fM_DemandeLicence.ShowDialog() == System.Windows.Forms.DialogResult.OK)
					{
						string msgClient = fM_DemandeLicence.MsgClient;
						string nomAgenceReg = Noemi.Persistance.Agence.getNomAgenceReg();
						// With no registered agency name the user must choose one; cancelling that
						// choice aborts the whole request, and a chosen agency is saved before its
						// name is used.
						if (nomAgenceReg == null)
						{
							FM_ChoixAgence fM_ChoixAgence = new FM_ChoixAgence();
							if (fM_ChoixAgence.ShowDialog() == System.Windows.Forms.DialogResult.OK)
							{
								fM_ChoixAgence.agence.EnregistrerAgenceReg();
								nomAgenceReg = fM_ChoixAgence.agence.nom;
							}
							else
							{
								return;
							}
						}
						// The connection is tested again here; when it fails, the message and
						// agency name go to demanderLicenceWeb instead of the online request.
						if (this.activ.testConnexion())
						{
							this.activ.enregistrerAgence(nomAgenceReg);
							if (this.activ.demanderLicence(msgClient))
							{
								System.Windows.Forms.MessageBox.Show(this.maRM.GetString("DemandeLicencePriseEnCompte"), this.maRM.GetString("DemandeLicence"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
							}
							else
							{
								System.Windows.Forms.MessageBox.Show(System.String.Format("Une erreur est survenue lors de la demande de licence, veuillez contacter {0} par mail : {1}", Constante.societe_nomComplet, Constante.societe_support));
							}
						}
						else
						{
							this.activ.demanderLicenceWeb(msgClient, nomAgenceReg);
						}
					}
				}
			}
		}
		/// <summary>
		/// Shows "O" in green for true and "N" in red for false; the value labels start red from
		/// the designer.
		/// </summary>
		private void setOption(System.Windows.Forms.Label label, bool val)
		{
			if (val)
			{
				label.Text = "O";
				label.ForeColor = System.Drawing.Color.Green;
			}
			else
			{
				label.Text = "N";
				label.ForeColor = System.Drawing.Color.Red;
			}
		}
		private void majInfoLicence()
		{
			// When the serial is null or empty, labelSerial keeps whatever text it already had.
			if (!string.IsNullOrEmpty(this.activ.getSerialNumber()))
			{
				this.labelSerial.Text = this.activ.getSerialNumber();
			}
			this.labelExpiration.Text = this.activ.getInfoExpiration();
			this.setOption(this.labelValBR, this.activ.isBR());
			this.setOption(this.labelValLogo, this.activ.isLogo());
			this.setOption(this.labelValVolume, this.activ.isCalcul());
			// Exactly one of the two buttons is enabled, so a licence can only be added when none
			// is active and only removed when one is.
			this.BT_NewSerial.Enabled = !this.activ.isLicence;
			this.BT_RmSerial.Enabled = this.activ.isLicence;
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
		/// Builds the controls from localized resources and wires the four click handlers;
		/// BT_NewSerial is the AcceptButton, so Enter adds a licence when that button is enabled.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager componentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(Noemi.Presentation.Activ.FM_InfoLicence));
			this.BT_NewSerial = new System.Windows.Forms.Button();
			this.BT_Annuler = new System.Windows.Forms.Button();
			this.labelInfoExpiration = new System.Windows.Forms.Label();
			this.groupBoxOption = new System.Windows.Forms.GroupBox();
			this.labelValVolume = new System.Windows.Forms.Label();
			this.labelOptVolume = new System.Windows.Forms.Label();
			this.labelValLogo = new System.Windows.Forms.Label();
			this.labelValBR = new System.Windows.Forms.Label();
			this.labelOptLogo = new System.Windows.Forms.Label();
			this.labelOptBR = new System.Windows.Forms.Label();
			this.groupBoxSerial = new System.Windows.Forms.GroupBox();
			this.labelSerial = new System.Windows.Forms.Label();
			this.labelInfo = new System.Windows.Forms.Label();
			this.groupBoxExpiration = new System.Windows.Forms.GroupBox();
			this.labelExpiration = new System.Windows.Forms.Label();
			this.BT_RmSerial = new System.Windows.Forms.Button();
			this.BT_Contrat = new System.Windows.Forms.Button();
			this.groupBoxOption.SuspendLayout();
			this.groupBoxSerial.SuspendLayout();
			this.groupBoxExpiration.SuspendLayout();
			base.SuspendLayout();
			componentResourceManager.ApplyResources(this.BT_NewSerial, "BT_NewSerial");
			this.BT_NewSerial.BackColor = System.Drawing.Color.White;
			this.BT_NewSerial.Name = "BT_NewSerial";
			this.BT_NewSerial.UseVisualStyleBackColor = false;
			this.BT_NewSerial.Click += new System.EventHandler(this.BT_NewSerial_Click);
			componentResourceManager.ApplyResources(this.BT_Annuler, "BT_Annuler");
			this.BT_Annuler.BackColor = System.Drawing.Color.White;
			this.BT_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler_16;
			this.BT_Annuler.Name = "BT_Annuler";
			this.BT_Annuler.UseVisualStyleBackColor = false;
			this.BT_Annuler.Click += new System.EventHandler(this.BT_Annuler_Click);
			this.labelInfoExpiration.BackColor = System.Drawing.Color.Transparent;
			componentResourceManager.ApplyResources(this.labelInfoExpiration, "labelInfoExpiration");
			this.labelInfoExpiration.Name = "labelInfoExpiration";
			this.groupBoxOption.BackColor = System.Drawing.Color.Transparent;
			this.groupBoxOption.Controls.Add(this.labelValVolume);
			this.groupBoxOption.Controls.Add(this.labelOptVolume);
			this.groupBoxOption.Controls.Add(this.labelValLogo);
			this.groupBoxOption.Controls.Add(this.labelValBR);
			this.groupBoxOption.Controls.Add(this.labelOptLogo);
			this.groupBoxOption.Controls.Add(this.labelOptBR);
			componentResourceManager.ApplyResources(this.groupBoxOption, "groupBoxOption");
			this.groupBoxOption.Name = "groupBoxOption";
			this.groupBoxOption.TabStop = false;
			componentResourceManager.ApplyResources(this.labelValVolume, "labelValVolume");
			this.labelValVolume.ForeColor = System.Drawing.Color.Red;
			this.labelValVolume.Name = "labelValVolume";
			componentResourceManager.ApplyResources(this.labelOptVolume, "labelOptVolume");
			this.labelOptVolume.Name = "labelOptVolume";
			componentResourceManager.ApplyResources(this.labelValLogo, "labelValLogo");
			this.labelValLogo.ForeColor = System.Drawing.Color.Red;
			this.labelValLogo.Name = "labelValLogo";
			componentResourceManager.ApplyResources(this.labelValBR, "labelValBR");
			this.labelValBR.ForeColor = System.Drawing.Color.Red;
			this.labelValBR.Name = "labelValBR";
			componentResourceManager.ApplyResources(this.labelOptLogo, "labelOptLogo");
			this.labelOptLogo.Name = "labelOptLogo";
			componentResourceManager.ApplyResources(this.labelOptBR, "labelOptBR");
			this.labelOptBR.Name = "labelOptBR";
			this.groupBoxSerial.BackColor = System.Drawing.Color.Transparent;
			this.groupBoxSerial.Controls.Add(this.labelSerial);
			componentResourceManager.ApplyResources(this.groupBoxSerial, "groupBoxSerial");
			this.groupBoxSerial.Name = "groupBoxSerial";
			this.groupBoxSerial.TabStop = false;
			componentResourceManager.ApplyResources(this.labelSerial, "labelSerial");
			this.labelSerial.Name = "labelSerial";
			componentResourceManager.ApplyResources(this.labelInfo, "labelInfo");
			this.labelInfo.BackColor = System.Drawing.Color.Transparent;
			this.labelInfo.Name = "labelInfo";
			this.groupBoxExpiration.BackColor = System.Drawing.Color.Transparent;
			this.groupBoxExpiration.Controls.Add(this.labelExpiration);
			componentResourceManager.ApplyResources(this.groupBoxExpiration, "groupBoxExpiration");
			this.groupBoxExpiration.Name = "groupBoxExpiration";
			this.groupBoxExpiration.TabStop = false;
			componentResourceManager.ApplyResources(this.labelExpiration, "labelExpiration");
			this.labelExpiration.Name = "labelExpiration";
			componentResourceManager.ApplyResources(this.BT_RmSerial, "BT_RmSerial");
			this.BT_RmSerial.BackColor = System.Drawing.Color.White;
			this.BT_RmSerial.Name = "BT_RmSerial";
			this.BT_RmSerial.UseVisualStyleBackColor = false;
			this.BT_RmSerial.Click += new System.EventHandler(this.BT_RmSerial_Click);
			componentResourceManager.ApplyResources(this.BT_Contrat, "BT_Contrat");
			this.BT_Contrat.BackColor = System.Drawing.Color.White;
			this.BT_Contrat.ForeColor = System.Drawing.Color.Blue;
			this.BT_Contrat.Name = "BT_Contrat";
			this.BT_Contrat.UseVisualStyleBackColor = false;
			this.BT_Contrat.Click += new System.EventHandler(this.BT_Contrat_Click);
			this.AcceptButton = this.BT_NewSerial;
			componentResourceManager.ApplyResources(this, "$this");
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.BT_Annuler;
			base.Controls.Add(this.BT_Contrat);
			base.Controls.Add(this.BT_RmSerial);
			base.Controls.Add(this.groupBoxExpiration);
			base.Controls.Add(this.labelInfo);
			base.Controls.Add(this.groupBoxSerial);
			base.Controls.Add(this.groupBoxOption);
			base.Controls.Add(this.labelInfoExpiration);
			base.Controls.Add(this.BT_Annuler);
			base.Controls.Add(this.BT_NewSerial);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			base.Name = "FM_InfoLicence";
			this.groupBoxOption.ResumeLayout(false);
			this.groupBoxOption.PerformLayout();
			this.groupBoxSerial.ResumeLayout(false);
			this.groupBoxSerial.PerformLayout();
			this.groupBoxExpiration.ResumeLayout(false);
			this.groupBoxExpiration.PerformLayout();
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}

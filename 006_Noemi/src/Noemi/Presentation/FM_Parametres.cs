/*
 * Settings dialog for the agency address, the proxy connection and the application data files. The
 * constructor fills the agency combo from bd_agences2, bound on the nom member. Init then restores
 * the saved agency and address through the registry wrapper S_WinReg and falls back to the first
 * agency. Choosing an agency copies its address, city and phone into the text boxes. Validating
 * builds an Agence from the current fields, saves it through EnregistrerAgenceReg and passes the
 * name to the ActivationChecking object. The other buttons open the proxy dialog, open the data
 * folder, export files, or import a zip archive into that folder.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Resources;
using System.Reflection;
using Noemi.Utilitaires;
using Noemi.Persistance;
using Noemi.Properties;
using Noemi.Activation;
using System.IO.Compression;

namespace Noemi.Presentation
{
	/// <summary>
	/// Description résumée de FM_Parametres.
	/// </summary>
	public class FM_Parametres : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox grpb_adresse;
		private System.Windows.Forms.TextBox tb_tel;
		private System.Windows.Forms.Label lb_tel;
		private System.Windows.Forms.TextBox tb_Adresse2;
		private System.Windows.Forms.TextBox tb_Adresse1;
		private System.Windows.Forms.Label lb_adresse;
		private System.Windows.Forms.ComboBox cbb_agence;
		private System.Windows.Forms.Label lb_agence;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Button BT_Valider;
		/// <summary>
		/// Has no click handler: its DialogResult Cancel and its role as CancelButton close the
		/// form without saving anything.
		/// </summary>
		private System.Windows.Forms.Button BT_Annuler;
		private System.Windows.Forms.Button buttonProxy;
		private System.Windows.Forms.GroupBox groupBoxConnexion;
		private System.Windows.Forms.GroupBox groupBoxFichiers;
		private System.Windows.Forms.Button buttonOpenFiles;
		private System.Windows.Forms.Button buttonImportFiles;
		private System.Windows.Forms.Button buttonExportFiles;
		private System.Windows.Forms.Label label2;
		/// <summary>
		/// Variable nécessaire au concepteur.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Source of the translated message and caption strings used in this form's message boxes.
		/// </summary>
		private ResourceManager			maRM 	   = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
		private bd_agences2				bdAgences;
		private S_WinReg					winReg;
		private ActivationChecking		activ;

		#region Fonctions

		public FM_Parametres(ActivationChecking activ)
		{
			//
			// Requis pour la prise en charge du Concepteur Windows Form
			//
			InitializeComponent();
			winReg = S_WinReg.Instance;
			this.activ = activ;
			ToolBox.initSocieteForm(this);
			ToolBox.loadPictureBox(this.pictureBox1, Constante.societe_logo);
			// The list must be loaded before Init, because Init selects agencies by name or by
			// index 0 in that list.
			ChargerAgences();
			Init();

		}

		/// <summary>
		/// Permet de charger toutes les agences (liste liée à la bd_agences2.listAgence)
		/// </summary>
		private void ChargerAgences()
		{
			// If loading fails, the error is shown and recorded, and the combo stays empty. Init
			// copes with that through its own catch.
			try
			{
				this.bdAgences = bd_agences2.ChargerAgences();
				cbb_agence.DataSource = bdAgences.listAgence;
				cbb_agence.DisplayMember = "nom";
				cbb_agence.ValueMember = "nom";
			}
			catch (Exception exc)
			{
				NoemiError monError = new NoemiError("Erreur à la lecture du fichier Xml", "\nNoemi.FM_Parametres.ChargerAgences()", exc.Message);
				monError.ShowError();
				monError.PushError();
			}
		}

		/// <summary>
		/// Permet de recopier l'adresse de l'agence sélectionné w dans les champs correspondans.
		/// </summary>
		/// <param name="sender">Object du contrôle concerné.</param>
		/// <param name="e">param de l'évenement</param>
		private void cbb_agence_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Items are the Agence objects of bdAgences.listAgence. The text boxes are overwritten
			// with that entry's address, city and phone, which discards any manual edits.
			Agence monAgence = (Agence)this.cbb_agence.SelectedItem;
			tb_Adresse1.Text = monAgence.adresse;
			tb_Adresse2.Text = monAgence.ville;
			tb_tel.Text		 = monAgence.tel;
		}

		private void Init()
		{
			string monAgence = "";
				
			try
			{
				// Setting Text on the DropDownList combo selects the item with that name, and the
				// selection handler copies that item's address. The registry address then replaces
				// it only when Adresse1 is present. If Adresse1 is missing, the first agency is
				// used instead and the user is told through the ErreurRegistre message.
				monAgence = winReg.getParamReg("Agence");
				if(!String.IsNullOrEmpty(monAgence))
				{
					this.cbb_agence.Text = monAgence;
					string monAdresse1 = winReg.getParamReg("Adresse1");
					if(!String.IsNullOrEmpty(monAdresse1))
					{
						this.tb_Adresse1.Text = monAdresse1;
						this.tb_Adresse2.Text = winReg.getParamReg("Adresse2");
						this.tb_tel.Text = winReg.getParamReg("Telephone");
					}
					else
					{
						this.cbb_agence.SelectedIndex = 0;
						MessageBox.Show(maRM.GetString("ErreurRegistre"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
					}
				}
				else
				{
					this.cbb_agence.SelectedIndex = 0;
				}
			}
			catch(Exception exc)
			{
				// SelectedIndex = 0 throws when the list is empty, for example after
				// ChargerAgences failed. That is why the fallback here checks Count first.
				if(cbb_agence.Items.Count > 0)
				{
					this.cbb_agence.SelectedIndex = 0;
				}
				NoemiError monError = new NoemiError(maRM.GetString("ErreurRegistre"), "Noemi.Presentation.FM_Parametres.Init()", exc.Message);
				monError.ShowError();	
				monError.PushError();
			}
		}
		#endregion

		#region Events
		private void BT_Valider_Click(object sender, System.EventArgs e)
		{

			// The name comes from the combo text and the address fields from the text boxes, so
			// edits the user typed are saved even if they differ from the list entry.
			Agence monAgence           = new Agence();
			monAgence.nom              = this.cbb_agence.Text;
			monAgence.adresse          = this.tb_Adresse1.Text;
			monAgence.ville            = this.tb_Adresse2.Text;
			monAgence.tel              = this.tb_tel.Text;

			monAgence.EnregistrerAgenceReg();
			// The registry is written first, then the activation object receives the agency name,
			// and the form closes only after both calls.
			this.activ.enregistrerAgence(monAgence.nom);
			this.Close();
		}
		#endregion

		private void buttonProxy_Click(object sender, EventArgs e)
		{
			FM_ParamProxy f = new FM_ParamProxy(S_NoemiProxy.Instance);
			f.ShowDialog();
		}

		private void buttonOpenFiles_Click(object sender, EventArgs e)
		{
			ToolBox.openFile(Constante.noemiAppDataPath);
		}

		private void buttonExportFiles_Click(object sender, EventArgs e)
		{
			FM_ChoixFichierUserExport f = new FM_ChoixFichierUserExport();
			f.ShowDialog();
		}

		private void buttonImportFiles_Click(object sender, EventArgs e)
		{
			string chemin;
			bool ecraser = false;
			OpenFileDialog dlg=new OpenFileDialog();
			dlg.DefaultExt = ".zip";
			dlg.Filter = "Zip Files|*.zip;";
			if (dlg.ShowDialog() == DialogResult.OK)
			{
				dlg.FileName.Replace(".zip", "");
				chemin = dlg.FileName;
				try
				{
					using (var monArchive = new FileStream(chemin, FileMode.Open))
					{
						using (ZipArchive archive = new ZipArchive(monArchive, ZipArchiveMode.Read))
						{
							// One yes/no answer, asked only when at least one entry collides,
							// decides overwriting for the whole archive.
							if (isDoublon(archive))
							{ 
								if (MessageBox.Show(maRM.GetString("MessageEcraserFichier"), maRM.GetString("EcraserFichier"),MessageBoxButtons.YesNo) == DialogResult.Yes)
								{
									ecraser = true;
								}
							}
							foreach (ZipArchiveEntry entry in archive.Entries)
							{
								// Directory entries have an empty Name and are skipped.
								if (String.IsNullOrEmpty(entry.Name))
								{
									continue;
								}
								// Files land directly in the data folder under entry.Name alone,
								// so any folder path inside the archive is dropped. An existing
								// file is deleted first because ExtractToFile without the
								// overwrite flag throws when the target exists. Without consent,
								// existing files are kept and only new ones are extracted.
								if(File.Exists(Constante.noemiAppDataPath+"\\" + entry.Name) & ecraser)
								{
									File.Delete(Constante.noemiAppDataPath+"\\" + entry.Name);
									entry.ExtractToFile(Constante.noemiAppDataPath + "\\" + entry.Name);
								}
								else if(!File.Exists(Constante.noemiAppDataPath + "\\" + entry.Name))
								{
									entry.ExtractToFile(Constante.noemiAppDataPath + "\\" + entry.Name);
								}
							}
						}
					}
					MessageBox.Show(maRM.GetString("MessageImportReussi"));
				}
				catch (Exception ex)
				{
					// Files extracted before a failure stay in place; only the exception message
					// is shown.
					MessageBox.Show(ex.Message);
				}	
			}
		}

		/// <summary>
		/// Returns true at the first entry whose name matches an existing file in the data folder.
		/// Directory entries test the folder path plus a backslash, and File.Exists is false for
		/// directories.
		/// </summary>
		private bool isDoublon(ZipArchive monArchive)
		{
			foreach (ZipArchiveEntry entry in monArchive.Entries)
			{
				if(File.Exists(Constante.noemiAppDataPath + "\\" + entry.Name))
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Nettoyage des ressources utilisées.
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

		#region Code généré par le Concepteur Windows Form
		/// <summary>
		/// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
		/// le contenu de cette méthode avec l'éditeur de code.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Parametres));
			this.grpb_adresse = new System.Windows.Forms.GroupBox();
			this.label2 = new System.Windows.Forms.Label();
			this.tb_tel = new System.Windows.Forms.TextBox();
			this.lb_tel = new System.Windows.Forms.Label();
			this.tb_Adresse2 = new System.Windows.Forms.TextBox();
			this.tb_Adresse1 = new System.Windows.Forms.TextBox();
			this.lb_adresse = new System.Windows.Forms.Label();
			this.cbb_agence = new System.Windows.Forms.ComboBox();
			this.lb_agence = new System.Windows.Forms.Label();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.BT_Valider = new System.Windows.Forms.Button();
			this.BT_Annuler = new System.Windows.Forms.Button();
			this.buttonProxy = new System.Windows.Forms.Button();
			this.groupBoxConnexion = new System.Windows.Forms.GroupBox();
			this.groupBoxFichiers = new System.Windows.Forms.GroupBox();
			this.buttonImportFiles = new System.Windows.Forms.Button();
			this.buttonExportFiles = new System.Windows.Forms.Button();
			this.buttonOpenFiles = new System.Windows.Forms.Button();
			this.grpb_adresse.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.groupBoxConnexion.SuspendLayout();
			this.groupBoxFichiers.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpb_adresse
			// 
			resources.ApplyResources(this.grpb_adresse, "grpb_adresse");
			this.grpb_adresse.BackColor = System.Drawing.Color.Transparent;
			this.grpb_adresse.Controls.Add(this.label2);
			this.grpb_adresse.Controls.Add(this.tb_tel);
			this.grpb_adresse.Controls.Add(this.lb_tel);
			this.grpb_adresse.Controls.Add(this.tb_Adresse2);
			this.grpb_adresse.Controls.Add(this.tb_Adresse1);
			this.grpb_adresse.Controls.Add(this.lb_adresse);
			this.grpb_adresse.Controls.Add(this.cbb_agence);
			this.grpb_adresse.Controls.Add(this.lb_agence);
			this.grpb_adresse.Name = "grpb_adresse";
			this.grpb_adresse.TabStop = false;
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.Name = "label2";
			// 
			// tb_tel
			// 
			resources.ApplyResources(this.tb_tel, "tb_tel");
			this.tb_tel.Name = "tb_tel";
			// 
			// lb_tel
			// 
			resources.ApplyResources(this.lb_tel, "lb_tel");
			this.lb_tel.Name = "lb_tel";
			// 
			// tb_Adresse2
			// 
			resources.ApplyResources(this.tb_Adresse2, "tb_Adresse2");
			this.tb_Adresse2.Name = "tb_Adresse2";
			// 
			// tb_Adresse1
			// 
			resources.ApplyResources(this.tb_Adresse1, "tb_Adresse1");
			this.tb_Adresse1.Name = "tb_Adresse1";
			// 
			// lb_adresse
			// 
			resources.ApplyResources(this.lb_adresse, "lb_adresse");
			this.lb_adresse.Name = "lb_adresse";
			// 
			// cbb_agence
			// 
			resources.ApplyResources(this.cbb_agence, "cbb_agence");
			this.cbb_agence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbb_agence.FormattingEnabled = true;
			this.cbb_agence.Name = "cbb_agence";
			this.cbb_agence.SelectedIndexChanged += new System.EventHandler(this.cbb_agence_SelectedIndexChanged);
			// 
			// lb_agence
			// 
			resources.ApplyResources(this.lb_agence, "lb_agence");
			this.lb_agence.Name = "lb_agence";
			// 
			// pictureBox1
			// 
			resources.ApplyResources(this.pictureBox1, "pictureBox1");
			this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.TabStop = false;
			// 
			// BT_Valider
			// 
			resources.ApplyResources(this.BT_Valider, "BT_Valider");
			this.BT_Valider.BackColor = System.Drawing.Color.White;
			this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_16;
			this.BT_Valider.Name = "BT_Valider";
			this.BT_Valider.UseVisualStyleBackColor = false;
			this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
			// 
			// BT_Annuler
			// 
			resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
			this.BT_Annuler.BackColor = System.Drawing.Color.White;
			this.BT_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler_16;
			this.BT_Annuler.Name = "BT_Annuler";
			this.BT_Annuler.UseVisualStyleBackColor = false;
			// 
			// buttonProxy
			// 
			resources.ApplyResources(this.buttonProxy, "buttonProxy");
			this.buttonProxy.BackColor = System.Drawing.Color.White;
			this.buttonProxy.Image = global::Noemi.Properties.Resources.connexion_16;
			this.buttonProxy.Name = "buttonProxy";
			this.buttonProxy.UseVisualStyleBackColor = false;
			this.buttonProxy.Click += new System.EventHandler(this.buttonProxy_Click);
			// 
			// groupBoxConnexion
			// 
			resources.ApplyResources(this.groupBoxConnexion, "groupBoxConnexion");
			this.groupBoxConnexion.Controls.Add(this.buttonProxy);
			this.groupBoxConnexion.Name = "groupBoxConnexion";
			this.groupBoxConnexion.TabStop = false;
			// 
			// groupBoxFichiers
			// 
			resources.ApplyResources(this.groupBoxFichiers, "groupBoxFichiers");
			this.groupBoxFichiers.Controls.Add(this.buttonImportFiles);
			this.groupBoxFichiers.Controls.Add(this.buttonExportFiles);
			this.groupBoxFichiers.Controls.Add(this.buttonOpenFiles);
			this.groupBoxFichiers.Name = "groupBoxFichiers";
			this.groupBoxFichiers.TabStop = false;
			// 
			// buttonImportFiles
			// 
			resources.ApplyResources(this.buttonImportFiles, "buttonImportFiles");
			this.buttonImportFiles.BackColor = System.Drawing.Color.White;
			this.buttonImportFiles.Image = global::Noemi.Properties.Resources.Import;
			this.buttonImportFiles.Name = "buttonImportFiles";
			this.buttonImportFiles.UseVisualStyleBackColor = false;
			this.buttonImportFiles.Click += new System.EventHandler(this.buttonImportFiles_Click);
			// 
			// buttonExportFiles
			// 
			resources.ApplyResources(this.buttonExportFiles, "buttonExportFiles");
			this.buttonExportFiles.BackColor = System.Drawing.Color.White;
			this.buttonExportFiles.Image = global::Noemi.Properties.Resources.Export;
			this.buttonExportFiles.Name = "buttonExportFiles";
			this.buttonExportFiles.UseVisualStyleBackColor = false;
			this.buttonExportFiles.Click += new System.EventHandler(this.buttonExportFiles_Click);
			// 
			// buttonOpenFiles
			// 
			resources.ApplyResources(this.buttonOpenFiles, "buttonOpenFiles");
			this.buttonOpenFiles.BackColor = System.Drawing.Color.White;
			this.buttonOpenFiles.Image = global::Noemi.Properties.Resources.mesDocuments;
			this.buttonOpenFiles.Name = "buttonOpenFiles";
			this.buttonOpenFiles.UseVisualStyleBackColor = false;
			this.buttonOpenFiles.Click += new System.EventHandler(this.buttonOpenFiles_Click);
			// 
			// FM_Parametres
			// 
			this.AcceptButton = this.BT_Valider;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.BT_Annuler;
			this.Controls.Add(this.groupBoxFichiers);
			this.Controls.Add(this.groupBoxConnexion);
			this.Controls.Add(this.BT_Annuler);
			this.Controls.Add(this.BT_Valider);
			this.Controls.Add(this.pictureBox1);
			this.Controls.Add(this.grpb_adresse);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FM_Parametres";
			this.ShowInTaskbar = false;
			this.grpb_adresse.ResumeLayout(false);
			this.grpb_adresse.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.groupBoxConnexion.ResumeLayout(false);
			this.groupBoxFichiers.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
	}
}

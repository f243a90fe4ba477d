/*
 * Lets the user pick a zip archive and extracts its files into the application data folder.
 * Choosing a file stores its path; the import button then refuses to go on until a file has been
 * chosen. Before extracting, the user is asked once whether to overwrite if any entry's file name
 * already exists in the target folder. Errors are shown in a message box.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.IO;
using System.IO.Compression;

namespace Noemi.Presentation
{
    public class FM_ChoixDossierUserImport : Form
    {
        private string dossierImport;

        private string dossierImportZip;

        private System.Resources.ResourceManager maRM;

        private System.ComponentModel.IContainer components;
        private Button buttonChoixDossier;
        private Button buttonAnnuler;
        private Button buttonImporter;
        private Label labelDossier;

        public FM_ChoixDossierUserImport()
        {
            this.InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            this.labelDossier.Text = "";
            this.dossierImport = "";
            this.dossierImportZip = "";
        }

        private void buttonChoixDossier_Click(object sender, EventArgs e)
        {
            System.Windows.Forms.OpenFileDialog dialog = new System.Windows.Forms.OpenFileDialog();

            dialog.DefaultExt = ".zip";
            dialog.Filter = "Zip Files|*.zip;";

            if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Also serves as the "file chosen" flag tested by buttonImporter_Click. Replace
                // removes ".zip" wherever it appears in the path.
                this.dossierImport = dialog.FileName.Replace(".zip", "");
                this.dossierImportZip = dialog.FileName;
                this.labelDossier.Text = this.dossierImport;
            }
        }

        private void buttonImporter_Click(object sender, EventArgs e)
        {
            if (this.dossierImport == "")
            {
                System.Windows.Forms.MessageBox.Show(maRM.GetString("ErreurSelectionZip"));
                return;
            }

            this.importFile();
        }

        private bool isDoublon(ZipArchive monArchive)
        {
            // Only the entry's file name is checked, so entries from subfolders of the archive are
            // compared against the flat target folder.
            foreach(ZipArchiveEntry o in monArchive.Entries)
            {
                if(File.Exists(Constante.noemiAppDataPath + "\\" + o.Name))
                {
                    return true;
                }
            }
            return false;
        }

        private void importFile()
        {
            bool isEcraser = false;
            try
            {
                using (FileStream monZipFichier = new FileStream(this.dossierImportZip,FileMode.Open))
                {
                    using (ZipArchive monArchive = new ZipArchive(monZipFichier, ZipArchiveMode.Read))
                    {
                        if(this.isDoublon(monArchive) == true)
                        {
                            if(System.Windows.Forms.MessageBox.Show(maRM.GetString("MessageEcraserFichier"), maRM.GetString("EcraserFichier"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                            {
                                isEcraser = true;
                            }
                        }

                        foreach(ZipArchiveEntry o in monArchive.Entries)
                        {
                            // ExtractToFile without its overwrite argument throws if the file
                            // exists, so the old file is deleted first. When the user declines to
                            // overwrite, existing files are left as they are.
                            if(File.Exists(Constante.noemiAppDataPath + "\\" + o.Name) && isEcraser == true)
                            {
                                File.Delete(Constante.noemiAppDataPath + "\\" + o.Name);
                                o.ExtractToFile(Constante.noemiAppDataPath + "\\" + o.Name);
                            }
                            else if(o.Name != "" && !File.Exists(Constante.noemiAppDataPath + "\\" + o.Name))
                            {
                                o.ExtractToFile(Constante.noemiAppDataPath + "\\" + o.Name);
                            }
                        }
                    }
                }
                System.Windows.Forms.MessageBox.Show(maRM.GetString("MessageImportReussi"));
            }
            catch(Exception myE)
            {
                // Files already extracted before the failure stay in the folder.
                System.Windows.Forms.MessageBox.Show(myE.Message);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixDossierUserImport));
            this.buttonChoixDossier = new System.Windows.Forms.Button();
            this.buttonAnnuler = new System.Windows.Forms.Button();
            this.buttonImporter = new System.Windows.Forms.Button();
            this.labelDossier = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // buttonChoixDossier
            // 
            this.buttonChoixDossier.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonChoixDossier, "buttonChoixDossier");
            this.buttonChoixDossier.Image = global::Noemi.Properties.Resources.mesDocuments;
            this.buttonChoixDossier.Name = "buttonChoixDossier";
            this.buttonChoixDossier.UseVisualStyleBackColor = false;
            this.buttonChoixDossier.Click += new System.EventHandler(this.buttonChoixDossier_Click);
            // 
            // buttonAnnuler
            // 
            this.buttonAnnuler.BackColor = System.Drawing.Color.White;
            this.buttonAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.buttonAnnuler, "buttonAnnuler");
            this.buttonAnnuler.Image = global::Noemi.Properties.Resources.annuler;
            this.buttonAnnuler.Name = "buttonAnnuler";
            this.buttonAnnuler.UseVisualStyleBackColor = false;
            // 
            // buttonImporter
            // 
            this.buttonImporter.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonImporter, "buttonImporter");
            this.buttonImporter.Image = global::Noemi.Properties.Resources.Import;
            this.buttonImporter.Name = "buttonImporter";
            this.buttonImporter.UseVisualStyleBackColor = false;
            this.buttonImporter.Click += new System.EventHandler(this.buttonImporter_Click);
            // 
            // labelDossier
            // 
            resources.ApplyResources(this.labelDossier, "labelDossier");
            this.labelDossier.Name = "labelDossier";
            // 
            // FM_ChoixDossierUserImport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.labelDossier);
            this.Controls.Add(this.buttonImporter);
            this.Controls.Add(this.buttonAnnuler);
            this.Controls.Add(this.buttonChoixDossier);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "FM_ChoixDossierUserImport";
            this.ResumeLayout(false);

        }
    }
}

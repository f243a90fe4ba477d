/*
 * Lets the user pick which user XML settings files from the application data folder to pack into a
 * zip, either saved to a chosen path or built in the temp folder before a mail is sent. The
 * constructor disables the checkbox of each file that is missing, so only existing files can be
 * ticked by hand or through the select-all box. Both action buttons rebuild the shared
 * listeFichiers from the ticked boxes and refuse an empty selection. They then hand that list to
 * the matching compression method. The save path adds to an existing archive and asks before
 * replacing entries already in it.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Resources;
using System.Text;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_ChoixFichierUserExport : Form
    {
        ResourceManager maRM;
        /// <summary>
        /// Zip path chosen in the save dialog and that path with ".zip" removed; both stay empty
        /// until a file is chosen.
        /// </summary>
        string dossierExport;
        string dossierExportZip;
        /// <summary>
        /// File names, relative to Constante.noemiAppDataPath, of the currently ticked files,
        /// refilled before each export.
        /// </summary>
        List<String> listeFichiers;
        public FM_ChoixFichierUserExport()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            // Translated messages for this dialog come from the shared Noemi.MesTraductions
            // resources.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            listeFichiers = new List<string>();
            dossierExport = "";
            dossierExportZip = "";
            // Must run after InitializeComponent, since it sets Enabled on the designer-created
            // checkboxes.
            verifFichiers();
        }

        /// <summary>
        /// Enables a file checkbox only when its XML file exists in the application data folder; a
        /// disabled box stays unchecked, which keeps missing files out of listeFichiers.
        /// </summary>
        private void verifFichiers()
        {
            cbUserBasePiece.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_base_piece.xml");
            cbUserBibPoutrelle.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_BibPoutrelle.xml");
            cbUserPrintParameters.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_print_parameters.xml");
            cbUserProfilParameters.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_profil_parameters.xml");
            cbUserRef.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_Ref.xml");
            cbUserTarif.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_Tarif.xml");
            cbUserTarifCalcule.Enabled = File.Exists(Constante.noemiAppDataPath + "\\user_Tarif_calcule.xml");
        }

        private void buttonExporter_Click(object sender, EventArgs e)
        {
            // Clearing first matters because remplirListeFichiers only appends; without it a
            // second click after a cancelled dialog would list files twice.
            listeFichiers.Clear();
            remplirListeFichiers();
            if (listeFichiers.Count == 0)
            {
                MessageBox.Show(maRM.GetString("ErreurSelectionFichier"));
                return;
            }

            SaveFileDialog fileDialog = new SaveFileDialog();
            fileDialog.DefaultExt = ".zip";
            fileDialog.Filter = "Zip Files|*.zip;";

            if (fileDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Replace strips every ".zip" occurrence in the path, not only the extension; the
                // zip itself uses the full FileName.
                dossierExport = fileDialog.FileName.Replace(".zip", "");
                dossierExportZip = fileDialog.FileName;
                compressFile();
                // The form closes even when compressFile reported an error, since that method
                // catches its own exceptions.
                this.Close();
            }
        }

        private void buttonChoixFichier_Click(object sender, EventArgs e)
        {
            SaveFileDialog fileDialog = new SaveFileDialog();
            fileDialog.DefaultExt = ".zip";
            fileDialog.Filter = "Zip Files|*.zip;";

            if (fileDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                dossierExport = fileDialog.FileName.Replace(".zip", "");
                dossierExportZip = fileDialog.FileName;
            }
        }

        /// <summary>
        /// Returns true as soon as one selected name already exists as an entry, so the overwrite
        /// question is asked once for the whole selection rather than per file.
        /// </summary>
        private bool isDoublon(ZipArchive monArchive)
        {
            foreach (string s in listeFichiers)
            {
                if (monArchive.GetEntry(s) != null)
                {
                    return true;
                }
            }
            return false;
        }

        private void compressFileMail()
        {
            try
            {
                string monPath = Path.GetTempPath();
                // A previous userFiles.zip is deleted first, so the Create-mode archive starts
                // from an empty file instead of being written over older bytes.
                if (File.Exists(monPath + "\\userFiles.zip"))
                {
                    File.Delete(monPath + "\\userFiles.zip");
                }
                using (FileStream zipToOpen = new FileStream(monPath + "\\userFiles.zip", FileMode.OpenOrCreate))
                {
                    using (ZipArchive archive = new ZipArchive(zipToOpen, ZipArchiveMode.Create))
                    {
                        foreach (string s in listeFichiers)
                        {
                            // Entry names are the bare file names, so the archive is flat.
                            archive.CreateEntryFromFile(Constante.noemiAppDataPath + "\\" + s, s);
                        }
                    }
                };
            }
            catch (Exception ex)
            {
                // Errors are reported here and are not passed to the caller.
                MessageBox.Show(ex.Message);
                return;
            }
        }

        /// <summary>
        /// Appends, in a fixed order, the file name tied to each ticked checkbox; it never clears
        /// the list, so callers clear it first.
        /// </summary>
        private void remplirListeFichiers()
        {
            if (this.cbUserBasePiece.Checked)
            {
                listeFichiers.Add("user_base_piece.xml");
            }
            if (this.cbUserBibPoutrelle.Checked)
            {
                listeFichiers.Add("user_BibPoutrelle.xml");
            }
            if (this.cbUserPrintParameters.Checked)
            {
                listeFichiers.Add("user_print_parameters.xml");
            }
            if (this.cbUserProfilParameters.Checked)
            {
                listeFichiers.Add("user_profil_parameters.xml");
            }
            if (this.cbUserRef.Checked)
            {
                listeFichiers.Add("user_Ref.xml");
            }
            if (this.cbUserTarif.Checked)
            {
                listeFichiers.Add("user_Tarif.xml");
            }
            if (this.cbUserTarifCalcule.Checked)
            {
                listeFichiers.Add("user_Tarif_calcule.xml");
            }
        }

        private void buttonEnvoiMail_Click(object sender, EventArgs e)
        {
            listeFichiers.Clear();
            remplirListeFichiers();
            if (listeFichiers.Count == 0)
            {
                MessageBox.Show(maRM.GetString("ErreurSelectionFichier"));
                return;
            }
            // userFiles.zip in the temp folder is written before the mail step runs.
            compressFileMail();
            Noemi.Utilitaires.MailOutlook mail = new Noemi.Utilitaires.MailOutlook();
            mail.envoiMail();
            this.Close();
        }

        /// <summary>
        /// Copies the select-all state to the enabled file checkboxes only, so ticking it never
        /// selects a file that verifFichiers found missing, and unticking it clears the rest.
        /// </summary>
        private void cbAll_CheckedChanged(object sender, EventArgs e)
        {
            if (this.cbUserBasePiece.Enabled)
            {
                this.cbUserBasePiece.Checked = cbAll.Checked;
            }

            if (this.cbUserBibPoutrelle.Enabled)
            {
                this.cbUserBibPoutrelle.Checked = cbAll.Checked;
            }
            if (this.cbUserPrintParameters.Enabled)
            {
                this.cbUserPrintParameters.Checked = cbAll.Checked;
            }
            if (this.cbUserProfilParameters.Enabled)
            {
                this.cbUserProfilParameters.Checked = cbAll.Checked;
            }
            if (this.cbUserRef.Enabled)
            {
                this.cbUserRef.Checked = cbAll.Checked;
            }
            if (this.cbUserTarif.Enabled)
            {
                this.cbUserTarif.Checked = cbAll.Checked;
            }
            if (this.cbUserTarifCalcule.Enabled)
            {
                this.cbUserTarifCalcule.Checked = cbAll.Checked;
            }
        }

        private void compressFile()
        {
            bool ecraser = false;
            try
            {
                // OpenOrCreate with Update mode keeps the entries of an existing zip and adds to
                // them; a new path gives an empty archive.
                using (FileStream zipToOpen = new FileStream(dossierExportZip, FileMode.OpenOrCreate))
                {
                    using (ZipArchive archive = new ZipArchive(zipToOpen, ZipArchiveMode.Update))
                    {
                        // One Yes/No answer sets ecraser for all duplicate names at once.
                        if (isDoublon(archive))
                        {
                            if (MessageBox.Show(maRM.GetString("MessageEcraserFichier"), maRM.GetString("EcraserFichier"), MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                            {
                                ecraser = true;
                            }
                        }
                        // Example: the zip already holds user_Ref.xml and the selection is
                        // user_Ref.xml and user_Tarif.xml. Answering No adds only user_Tarif.xml
                        // and keeps the old user_Ref.xml; answering Yes also replaces user_Ref.xml
                        // with the current file. Names not yet in the zip are added in both cases.
                        foreach (string s in listeFichiers)
                        {
                            if (archive.GetEntry(s) != null & ecraser)
                            {
                                // The old entry is deleted before adding, because
                                // CreateEntryFromFile would otherwise add a second entry with the
                                // same name.
                                archive.GetEntry(s).Delete();
                                archive.CreateEntryFromFile(Constante.noemiAppDataPath + "\\" + s, s);
                            }
                            else if (archive.GetEntry(s) == null)
                            {
                                archive.CreateEntryFromFile(Constante.noemiAppDataPath + "\\" + s, s);
                            }
                        }
                    }
                };
                // Shown only after the using blocks have disposed the archive, which is when the
                // updated zip is written to disk.
                MessageBox.Show(maRM.GetString("MessageExportReussi"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return;
            }
        }
    }
}

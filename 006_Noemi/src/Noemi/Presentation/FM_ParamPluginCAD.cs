/*
 * A fixed dialog that installs and removes plug-ins for four host applications (ACAD, RVT, SKP and
 * NAV), one row each with a logo and install and uninstall buttons. The ACAD buttons open a modal
 * Parametrage dialog and write or delete a registry value. The RVT, SKP and NAV handlers read the
 * installed versions from a fresh Version* object and show FM_ChoixVersion when there is more than
 * one. They then copy or delete files for each chosen version. The ACAD, RVT and SKP install
 * handlers then give the shared Update object a target list and start it; the NAV install handler
 * does not. The societe value "EE" changes the menu name, the library folder and the template
 * entry, and hides the fourth row.
 */
using Noemi.Activation;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Resources;
using System.Text;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public class FM_ParamPluginCAD : Form
    {
        // ######################################################## VARIABLES ####################################################
        #region VARIABLES
        private readonly string ACAD_MENU = Constante.societe == "EE" ? "NOEMI_EE" : "NOEMI";
        /// <summary>
        /// Library folder passed to Parametrage in both modes; the subfolder under noemiPath
        /// depends on whether societe is "EE".
        /// </summary>
        private readonly string ACAD_BIB = Constante.noemiPath + (Constante.societe == "EE" ? "\\ACAD_NOEMI\\Bibliothèque BE-TELTARIX\\Symboles 3D" : "\\ACAD_NOEMI\\Bibliothèque BE-CORVAL\\Symboles 3D");
        /// <summary>
        /// Supplies the localized message box captions such as "Info", "AbsenceLogiciel" and
        /// "InfoFinInstallNav" from this assembly's Noemi.MesTraductions resources.
        /// </summary>
        private ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        /// <summary>
        /// Root folder for RVT add-ins; install creates one subfolder per version, and uninstall
        /// looks in the same subfolder.
        /// </summary>
        private readonly string RVT_PATH = Constante.appDataPath + @"\Autodesk\Revit\Addins";
        /// <summary>
        /// Not readonly: both SKP handlers overwrite it for each selected version, so after a run
        /// it holds the path for the last version processed. The initial value matters only before
        /// the first SKP click.
        /// </summary>
        private string SKP_PATH = Constante.appDataPath + "\\SketchUp\\SketchUp 2017\\SketchUp";
        private S_WinReg winReg;
        private ActivationChecking activ;
        /// <summary>
        /// Shared updater; each install handler sets its targets with creerListeTargets immediately
        /// before calling lancerMaj.
        /// </summary>
        private Update update;

        /// <summary>
        /// Designer container, released in Dispose only when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button BT_installACAD;
        private System.Windows.Forms.Button BT_uninstallACAD;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Button BT_uninstallRVT;
        private System.Windows.Forms.Button BT_installRVT;
        private System.Windows.Forms.PictureBox pictureBoxRVT;
        private System.Windows.Forms.PictureBox pictureBoxACAD;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.PictureBox pictureBoxSKP;
        private System.Windows.Forms.Button BT_installSKP;
        private System.Windows.Forms.Button BT_uninstallSKP;
        private System.Windows.Forms.PictureBox pictureBoxNAV;
        private System.Windows.Forms.Button BT_installNAV;
        private System.Windows.Forms.Button BT_uninstallNAV;
        #endregion

        // ############################################### CONSTRUCTEUR #####################################

        public FM_ParamPluginCAD(ActivationChecking activ, Update _update)
        {
            // Controls are built first, so the row styles changed below already exist.
            InitializeComponent();

            //#INT_SOC
            ToolBox.initSocieteForm(this);
            update = _update;
            winReg = S_WinReg.Instance;
            this.activ = activ;
            // Each logo is loaded at run time from a PNG file under Constante.CheminResource.
            ToolBox.loadPictureBox(pictureBoxACAD, Constante.CheminResource + @"\logo_autocad.png");
            ToolBox.loadPictureBox(pictureBoxRVT, Constante.CheminResource + @"\logo_revit.png");
            ToolBox.loadPictureBox(pictureBoxSKP, Constante.CheminResource + @"\logo_sketchup.png");
            ToolBox.loadPictureBox(pictureBoxNAV, Constante.CheminResource + @"\logo_navisworks.png");

            //#INT_SOC
            if (Constante.societe == "EE")
            {
                // For "EE" the three upper rows share the height, and row 3 collapses to zero
                // height. The designer placed the NAV logo and buttons in row 3, so they
                // disappear.
                this.tableLayoutPanel1.RowStyles[0].Height = 33.33f;
                this.tableLayoutPanel1.RowStyles[1].Height = 33.33f;
                this.tableLayoutPanel1.RowStyles[2].Height = 33.33f;
                this.tableLayoutPanel1.RowStyles[3].Height = 0f;
            }
        }

        // ################################################## EVENEMENTS ############################################

        private void BT_install_Click(object sender, EventArgs e)
        {
            // The install folder, with a trailing backslash, is written under the societe registry
            // key before the dialog opens.
            winReg.setSocieteReg("Path", Constante.noemiPath + @"\");
            // The false argument selects install mode; the uninstall handler passes true with the
            // same folder, library and menu name.
            Parametrage frm = new Parametrage(Constante.noemiPath + @"\", ACAD_BIB, false, ACAD_MENU);
            // ShowDialog blocks, so the update below starts only after the dialog closes, whatever
            // the user did in it.
            frm.ShowDialog();
            // Only the ACAD install flag is set, so this update run targets that plug-in alone.
            update.creerListeTargets(install_acad: true, update_acad: false, install_rvt: false, install_skp: false, install_nav: false);
            update.lancerMaj();
        }

        /// <summary>
        /// Runs the same dialog in removal mode, then deletes the Path registry value written at
        /// install. No update is started.
        /// </summary>
        private void BT_uninstall_Click(object sender, EventArgs e)
        {
            Parametrage frm = new Parametrage(Constante.noemiPath + @"\", (ACAD_BIB), true, ACAD_MENU);
            frm.ShowDialog();
            winReg.delSocieteReg("Path");
        }

        // ############################################# DOSSIER REVIT ###############################

        private void modifierFichierRevitIni(string path)
        {
            // The template entry depends on societe. Its trailing ", " separates it from the
            // entries already in the list.
            string elementIni = "";
            if (Constante.societe == "EE")
            {
                elementIni = @"TELTARIX GABARIT DE PLAN=C:\ProgramData\NOEMI\Revit\2022\BIB-TELTARIX\TELTARIX GABARIT DE PLAN.rte, ";
            }
            else
            {
                elementIni = @"CORVAL GABARIT DE PLAN=C:\ProgramData\NOEMI\Revit\2022\BIB-CORVAL\CORVAL GABARIT DE PLAN.rte, ";
            }


            // path is the version's ini file, as returned by VersionRVT.getPathFileIni.
            IniFile ma = new IniFile(path);
            string directories = ma.read("DirectoriesFRA", "DefaultTemplate");
            // The Contains check keeps reinstalls from stacking duplicates. Example: an existing
            // value "A=a.rte" becomes "<entry>, A=a.rte" once, and stays unchanged on later runs.
            if (!directories.Contains(elementIni))
            {
                ma.write("DirectoriesFRA", "DefaultTemplate", elementIni + directories);
            }
        }

        /// <summary>
        /// Copies the RVT add-in files for each chosen version, edits that version's ini template
        /// list, then starts the RVT update.
        /// </summary>
        private void BT_installRVT_Click(object sender, EventArgs e)
        {
            try
            {
                // nbVersionInstalle and getListeVersionCible are both read from this fresh
                // instance.
                VersionRVT versionRVT = new VersionRVT();
                string addinSourcePath = Constante.CheminBase +  @"\RVT_NOEMI\Addins";

                if (versionRVT.nbVersionInstalle > 0)
                {
                    // With exactly one version installed, no chooser appears. With more, the modal
                    // chooser receives versionRVT, and the target list is read only after the
                    // chooser closes.
                    if (versionRVT.nbVersionInstalle > 1)
                    {
                        FM_ChoixVersion frm = new FM_ChoixVersion(versionRVT, "Version Revit :");
                        frm.ShowDialog();
                    }

                    // An empty target list is reported as a cancelled install, and nothing is
                    // copied.
                    if (versionRVT.getListeVersionCible().Count > 0)
                    {
                        foreach (string version in versionRVT.getListeVersionCible())
                        {
                            // For version V the source is CheminBase\RVT_NOEMI\Addins\V.
                            string sourcePath = Constante.CheminBase + @"\RVT_NOEMI\Addins\" + version;
                            // A version without a source folder is skipped silently, including its
                            // ini edit.
                            if (Directory.Exists(sourcePath))
                            {
                                DirectoryInfo sourceDirectory = new DirectoryInfo(sourcePath);
                                // The destination takes the source folder's name, which is the
                                // version string. This gives RVT_PATH\V, the same folder the
                                // uninstall handler scans.
                                string addinDestPath = Path.Combine(RVT_PATH, sourceDirectory.Name);
                                if (!Directory.Exists(addinDestPath))
                                {
                                    Directory.CreateDirectory(addinDestPath);
                                }
                                // Only top-level files are copied; subfolders of the source are
                                // not. Existing files are overwritten.
                                foreach (FileInfo file in sourceDirectory.GetFiles())
                                {
                                    file.CopyTo(Path.Combine(addinDestPath, file.Name), true);
                                }
                                modifierFichierRevitIni(versionRVT.getPathFileIni(version));
                            }
                        }
                        // The update runs once after the loop, even if every version was skipped
                        // for lack of a source folder.
                        update.creerListeTargets(install_acad: false, update_acad: false, install_rvt: true, install_skp: false, install_nav: false);
                        update.lancerMaj();
                        MessageBox.Show("Installation terminée, veuillez redémarrer Revit.", maRM.GetString("Info"));
                    }
                    else
                    {
                        MessageBox.Show("Installation annulée, aucune version séléctionnée.", maRM.GetString("Info"));
                    }


                }
                else
                {
                    MessageBox.Show("Revit n'est pas installé sur votre poste.", maRM.GetString("AbsenceLogiciel"));
                }
            }
            catch (Exception err)
            {
                // The error is shown to the user and also pushed through NoemiError. The handler
                // then returns without a completion message.
                NoemiError errorHandler = new NoemiError(err, "FM_ParamPluginCAD.BT_installRVT_Click()");
                errorHandler.ShowError();
                errorHandler.PushError();
            }
        }

        /// <summary>
        /// Removes this program's .addin files for each chosen RVT version. No update is run, and
        /// the ini template entry is left in place.
        /// </summary>
        private void BT_uninstallRVT_Click(object sender, EventArgs e)
        {
            try
            {
                VersionRVT versionRVT = new VersionRVT();
                string addinSourcePath = Constante.CheminBase +  @"\RVT_NOEMI\Addins";

                if (versionRVT.nbVersionInstalle > 0)
                {
                    if (versionRVT.nbVersionInstalle > 1)
                    {
                        FM_ChoixVersion frm = new FM_ChoixVersion(versionRVT, "Version Revit :");
                        frm.ShowDialog();
                    }

                    if (versionRVT.getListeVersionCible().Count > 0)
                    {
                        foreach (string version in versionRVT.getListeVersionCible())
                        {
                            // Built as RVT_PATH\V, which matches the folder produced by
                            // Path.Combine at install.
                            string addinDestPath = RVT_PATH + "\\" + version;
                            if (Directory.Exists(addinDestPath))
                            {
                                DirectoryInfo destDirectory = new DirectoryInfo(addinDestPath);
                                // Only files matching Noemi*.addin are deleted; the folder and any
                                // other files copied at install remain.
                                foreach (FileInfo file in destDirectory.GetFiles("Noemi*.addin"))
                                {
                                    file.Delete();
                                }
                            }
                        }

                        MessageBox.Show("Désinstallation terminée, veuillez redémarrer Revit.", maRM.GetString("Info"));
                    }
                    else
                    {
                        MessageBox.Show("Désinstallation annulée, aucune version séléctionnée.", maRM.GetString("Info"));
                    }


                }
                else
                {
                    MessageBox.Show("Revit n'est pas installé sur votre poste.", maRM.GetString("AbsenceLogiciel"));
                }

            }
            catch (Exception err)
            {
                NoemiError errorHandler = new NoemiError(err, "FM_ParamPluginCAD.BT_uninstallRVT_Click()");
                errorHandler.ShowError();
                errorHandler.PushError();
            }
        }

        /// <summary>
        /// For each chosen SKP version, rewrites config.csv, copies the loader file into that
        /// version's Plugins folder, then starts the SKP update.
        /// </summary>
        private void BT_installSKP_Click(object sender, EventArgs e)
        {
            try
            {
                VersionSKP versionSKP = new VersionSKP();
                string pluginSourcePath = Constante.CheminBase + @"\SKP_NOEMI\";
                if (versionSKP.nbVersionInstalle > 0)
                {
                    if (versionSKP.nbVersionInstalle > 1)
                    {
                        FM_ChoixVersion frm = new FM_ChoixVersion(versionSKP, "Version SketchUp :");
                        frm.ShowDialog();
                    }
                    if (versionSKP.getListeVersionCible().Count > 0)
                    {
                        foreach (string version in versionSKP.getListeVersionCible())
                        {
                            // Resets the shared field for this version. The version string is
                            // placed between the fixed folder names, and the config and plugin
                            // path below both derive from it.
                            SKP_PATH = Constante.appDataPath + "\\SketchUp\\SketchUp " + version + "\\SketchUp";
                            // Builds five lines in the form "name;value;" with an empty third
                            // field, for example "nom fichier Noemi XML;noemi_dec.xml;".
                            StringBuilder strbld = new StringBuilder();
                            string nv1 = "premiereInstalle";
                            string nv2 = "true";
                            string nv3 = "";
                            string newLine = string.Format("{0};{1};{2}", nv1, nv2, nv3);
                            strbld.AppendLine(newLine);
                            nv1 = "Noemi path";
                            nv2 = Constante.noemiPath + @"\";
                            nv3 = "";
                            newLine = string.Format("{0};{1};{2}", nv1, nv2, nv3);
                            strbld.AppendLine(newLine);
                            nv1 = "nom fichier Noemi XML";
                            nv2 = "noemi_dec.xml";
                            nv3 = "";
                            newLine = string.Format("{0};{1};{2}", nv1, nv2, nv3);
                            strbld.AppendLine(newLine);
                            nv1 = "nom fichier Noemi CSV";
                            nv2 = "importNoemi.csv";
                            nv3 = "";
                            newLine = string.Format("{0};{1};{2}", nv1, nv2, nv3);
                            strbld.AppendLine(newLine);
                            nv1 = "Sketchup path";
                            nv2 = SKP_PATH;
                            nv3 = "";
                            newLine = string.Format("{0};{1};{2}", nv1, nv2, nv3);
                            strbld.AppendLine(newLine);
                            string noemipath = Constante.noemiAppDataPath + @"\config.csv";
                            // WriteAllText replaces the file on each pass. With several versions
                            // chosen, config.csv ends up with only the last version's values,
                            // including its "Sketchup path" line.
                            File.WriteAllText(Constante.noemiAppDataPath + @"\config.csv", strbld.ToString());
                            string pluginDestPath = SKP_PATH + @"\Plugins";
                            // Creates the Plugins folder when the version has never held plug-ins.
                            if (!Directory.Exists(pluginDestPath))
                            {
                                Directory.CreateDirectory(pluginDestPath);
                            }
                            // The loader is the only file copied. Its name comes from VersionSKP,
                            // and it is read from SKP_NOEMI\load\.
                            string skpLoaderFileName = VersionSKP.getSkpLoaderFileName();
                            FileInfo file = new FileInfo(pluginSourcePath + @"load\" + skpLoaderFileName);
                            // CopyTo overwrites an existing loader. A missing source file throws,
                            // which jumps to the catch and skips the remaining versions and the
                            // update.
                            file.CopyTo(pluginDestPath + "\\" + skpLoaderFileName, true);
                        }
                        // Only the SKP flag is set for this update run.
                        update.creerListeTargets(install_acad: false, update_acad: false, install_rvt: false, install_skp: true, install_nav: false);
                        update.lancerMaj();
                        MessageBox.Show("Installation terminée, veuillez redémarrer Sketchup.", maRM.GetString("Info"));
                    }
                    else
                    {
                        MessageBox.Show("Installation annulée, aucune version séléctionnée.", maRM.GetString("Info"));
                    }
                }
                else
                {
                    MessageBox.Show("Sketchup n'est pas installé sur votre poste.", maRM.GetString("AbsenceLogiciel"));
                }
            }
            catch (Exception err)
            {
                NoemiError errorHandler = new NoemiError(err, "FM_ParamPluginCAD.BT_installRVT_Click()");
                errorHandler.ShowError();
                errorHandler.PushError();
            }
        }

        private void copyDirectory(DirectoryInfo dir, String target)
        {
            // Check if the target directory exists, if not, create it.
            if (Directory.Exists(target) == false)
            {
                Directory.CreateDirectory(target);
            }

            // Copy each subdirectory using recursion.
            foreach (DirectoryInfo subDir in dir.GetDirectories())
            {
                copyDirectory(subDir, target);
            }

            // Copy each file contained in the directory.
            foreach (FileInfo file in dir.GetFiles())
            {
                file.CopyTo(target + "\\" + file.Name, true);
            }
        }

        /// <summary>
        /// Deletes the loader file from each chosen SKP version's Plugins folder. No update is run.
        /// </summary>
        private void BT_uninstallSKP_Click(object sender, EventArgs e)
        {
            try
            {
                VersionSKP versionSKP = new VersionSKP();
                string pluginSourcePath = Constante.CheminBase + @"\SKP_NOEMI\";

                if (versionSKP.nbVersionInstalle > 0)
                {
                    if (versionSKP.nbVersionInstalle > 1)
                    {
                        FM_ChoixVersion frm = new FM_ChoixVersion(versionSKP, "Version SketchUp :");
                        frm.ShowDialog();
                    }

                    if (versionSKP.getListeVersionCible().Count > 0)
                    {
                        foreach (string version in versionSKP.getListeVersionCible())
                        {
                            // Uses the same per-version path derivation as install, so both
                            // handlers target the same folder.
                            SKP_PATH = Constante.appDataPath + "\\SketchUp\\SketchUp " + version + "\\SketchUp";
                            // Only the version folder is checked. FileInfo.Delete does nothing
                            // when the file is absent, so a loader that was never installed raises
                            // no error.
                            if (Directory.Exists(SKP_PATH))
                            {
                                string skpLoaderFileName = VersionSKP.getSkpLoaderFileName();
                                FileInfo file = new FileInfo(SKP_PATH + @"\Plugins\" + skpLoaderFileName);
                                file.Delete();
                            }
                        }
                        // config.csv from the install is left unchanged.
                        MessageBox.Show("Désinstallation terminée, veuillez redémarrer Sketchup.", maRM.GetString("Info"));
                    }
                    else
                    {
                        MessageBox.Show("Désinstallation annulée, aucune version séléctionnée.", maRM.GetString("Info"));
                    }
                }
                else
                {
                    MessageBox.Show("Sketchup n'est pas installé sur votre poste.", maRM.GetString("AbsenceLogiciel"));
                }
            }
            catch (Exception err)
            {
                NoemiError errorHandler = new NoemiError(err, "FM_ParamPluginCAD.BT_uninstallRVT_Click()");
                errorHandler.ShowError();
                errorHandler.PushError();
            }
        }

        /// <summary>
        /// Copies the NAV plug-in folder for each chosen version. Unlike the other installs, no
        /// update run follows.
        /// </summary>
        private void BT_installNAV_Click(object sender, EventArgs e)
        {
            try
            {
                VersionNAV versionNAV = new VersionNAV();
                if (versionNAV.nbVersionInstalle > 0)
                {
                    if (versionNAV.nbVersionInstalle > 1)
                    {
                        FM_ChoixVersion frm = new FM_ChoixVersion(versionNAV, "Version NavisWorks :");
                        frm.ShowDialog();
                    }
                    if (versionNAV.getListeVersionCible().Count > 0)
                    {
                        foreach (string version in versionNAV.getListeVersionCible())
                        {
                            // Both the source and the destination come from VersionNAV for each
                            // version; a version without a source folder is skipped.
                            string sourcePath = versionNAV.getPathFileSource(version);
                            if (Directory.Exists(sourcePath))
                            {
                                string destinationPath = versionNAV.getPathFileInstallPlugin(version);
                                // The copy goes through xcopy and waits for it to finish, so the
                                // completion message appears only after copying.
                                copierFichiers(sourcePath, destinationPath);
                            }
                        }
                        MessageBox.Show(maRM.GetString("InfoFinInstallNav"), maRM.GetString("Info"));

                    }
                    else
                    {
                        MessageBox.Show("Installation annulée, aucune version séléctionnée.", maRM.GetString("Info"));
                    }
                }
                else
                {
                    MessageBox.Show("Navisworks n'est pas installé sur votre poste.", maRM.GetString("AbsenceLogiciel"));
                }

            }
            catch (Exception err)
            {
                // Errors here are shown only as a message box; they are not passed to NoemiError
                // as in the RVT and SKP handlers.
                MessageBox.Show(err.Message, "NOEMI Navisworks");
            }

        }

        /// <summary>
        /// Removes each chosen NAV version's plug-in install folder.
        /// </summary>
        private void BT_uninstallNAV_Click(object sender, EventArgs e)
        {
            try
            {
                VersionNAV versionNAV = new VersionNAV();

                if (versionNAV.nbVersionInstalle > 0)
                {
                    if (versionNAV.nbVersionInstalle > 1)
                    {
                        FM_ChoixVersion frm = new FM_ChoixVersion(versionNAV, "Version NavisWorks :");
                        frm.ShowDialog();
                    }

                    if (versionNAV.getListeVersionCible().Count > 0)
                    {
                        foreach (string version in versionNAV.getListeVersionCible())
                        {
                            string destinationPath = versionNAV.getPathFileInstallPlugin(version);
                            if (Directory.Exists(destinationPath))
                            {
                                // Deletes the whole destination folder tree through cmd, not just
                                // the plug-in's files.
                                supprimerDossier(destinationPath);
                            }
                        }
                        MessageBox.Show("Désinstallation terminée, veuillez redémarrer Navisworks.", maRM.GetString("Info"));
                    }
                    else
                    {
                        MessageBox.Show("Désinstallation annulée, aucune version séléctionnée.", maRM.GetString("Info"));
                    }
                }
                else
                {
                    MessageBox.Show("Navisworks n'est pas installé sur votre poste.", maRM.GetString("AbsenceLogiciel"));
                }
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, "NOEMI Navisworks");
            }

        }

        /// <summary>
        /// Copies a folder tree by running xcopy in a hidden window and blocking until it exits. /e
        /// includes all subfolders, including empty ones; /y overwrites without prompting; /I
        /// treats a missing destination as a folder.
        /// </summary>
        public static void copierFichiers(string source, string destination)
        {
            Process process = new Process();

            try
            {
                process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                process.StartInfo.FileName = "xcopy.exe";
                process.StartInfo.Verb = "runas"; // Pour exécuter en tant qu'administrateur
                // Both paths are quoted so that spaces in folder names survive argument parsing.
                process.StartInfo.Arguments = "\"" + source + "\" \"" + destination + "\" /e /y /I";

                // Start returns false when no new process was started; in that case the method
                // returns without waiting.
                if (process.Start())
                {
                    process.WaitForExit();
                }
            }
            catch (Exception ex)
            {
                throw ex; // Re-throw l'exception pour la gestion en amont
            }
            finally
            {
                // Close releases the Process object; by this point the copy has already been
                // waited for.
                process.Close();
            }
        }

        /// <summary>
        /// Deletes a folder tree by running "rd /S /Q" through a hidden cmd window and blocking
        /// until it exits.
        /// </summary>
        public static void supprimerDossier(string dossier)
        {
            // Paths containing a double quote, % or ! are refused silently, because these
            // characters could end the quoted argument or trigger cmd variable expansion. The
            // caller gets no sign that nothing was deleted.
            if (dossier != null && dossier.IndexOfAny(new char[] { '"', '%', '!' }) >= 0)
            {
                return;
            }

            Process process = new Process();

            try
            {
                process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                process.StartInfo.FileName = "cmd.exe";
                process.StartInfo.Verb = "runas"; // Pour exécuter en tant qu'administrateur
                // /S removes all files and subfolders, and /Q suppresses the confirmation prompt;
                // the closing quote sits directly before the switches.
                process.StartInfo.Arguments = "/C rd \"" + dossier + "\"/S/Q";

                if (process.Start())
                {
                    process.WaitForExit();
                }
            }
            catch (Exception ex)
            {
                throw ex; // Re-throw l'exception pour la gestion en amont
            }
            finally
            {
                process.Close();
            }
        }

        /// <summary>
        /// Releases the designer container before the base Form disposal.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets up the layout: four rows at 25% each, with logo, install and uninstall columns.
        /// Each button's Click is wired to its handler, and texts and sizes come from the form's
        /// resources.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ParamPluginCAD));
            this.BT_installACAD = new System.Windows.Forms.Button();
            this.BT_uninstallACAD = new System.Windows.Forms.Button();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.pictureBoxNAV = new System.Windows.Forms.PictureBox();
            this.BT_installNAV = new System.Windows.Forms.Button();
            this.BT_uninstallNAV = new System.Windows.Forms.Button();
            this.pictureBoxSKP = new System.Windows.Forms.PictureBox();
            this.pictureBoxACAD = new System.Windows.Forms.PictureBox();
            this.pictureBoxRVT = new System.Windows.Forms.PictureBox();
            this.BT_installSKP = new System.Windows.Forms.Button();
            this.BT_installRVT = new System.Windows.Forms.Button();
            this.BT_uninstallSKP = new System.Windows.Forms.Button();
            this.BT_uninstallRVT = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxNAV)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSKP)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxACAD)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxRVT)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // BT_installACAD
            // 
            resources.ApplyResources(this.BT_installACAD, "BT_installACAD");
            this.BT_installACAD.BackColor = System.Drawing.Color.White;
            this.BT_installACAD.Name = "BT_installACAD";
            this.BT_installACAD.UseVisualStyleBackColor = false;
            this.BT_installACAD.Click += new System.EventHandler(this.BT_install_Click);
            // 
            // BT_uninstallACAD
            // 
            resources.ApplyResources(this.BT_uninstallACAD, "BT_uninstallACAD");
            this.BT_uninstallACAD.BackColor = System.Drawing.Color.White;
            this.BT_uninstallACAD.Name = "BT_uninstallACAD";
            this.BT_uninstallACAD.UseVisualStyleBackColor = false;
            this.BT_uninstallACAD.Click += new System.EventHandler(this.BT_uninstall_Click);
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanel1.Controls.Add(this.pictureBoxNAV, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.BT_installNAV, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.BT_uninstallNAV, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.pictureBoxSKP, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.pictureBoxACAD, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.pictureBoxRVT, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.BT_installACAD, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.BT_installSKP, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.BT_installRVT, 1, 2);
            this.tableLayoutPanel1.Controls.Add(this.BT_uninstallACAD, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.BT_uninstallSKP, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.BT_uninstallRVT, 2, 2);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // pictureBoxNAV
            // 
            resources.ApplyResources(this.pictureBoxNAV, "pictureBoxNAV");
            this.pictureBoxNAV.BackColor = System.Drawing.Color.White;
            this.pictureBoxNAV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxNAV.Name = "pictureBoxNAV";
            this.pictureBoxNAV.TabStop = false;
            // 
            // BT_installNAV
            // 
            resources.ApplyResources(this.BT_installNAV, "BT_installNAV");
            this.BT_installNAV.BackColor = System.Drawing.Color.White;
            this.BT_installNAV.Name = "BT_installNAV";
            this.BT_installNAV.UseVisualStyleBackColor = false;
            this.BT_installNAV.Click += new System.EventHandler(this.BT_installNAV_Click);
            // 
            // BT_uninstallNAV
            // 
            resources.ApplyResources(this.BT_uninstallNAV, "BT_uninstallNAV");
            this.BT_uninstallNAV.BackColor = System.Drawing.Color.White;
            this.BT_uninstallNAV.Name = "BT_uninstallNAV";
            this.BT_uninstallNAV.UseVisualStyleBackColor = false;
            this.BT_uninstallNAV.Click += new System.EventHandler(this.BT_uninstallNAV_Click);
            // 
            // pictureBoxSKP
            // 
            resources.ApplyResources(this.pictureBoxSKP, "pictureBoxSKP");
            this.pictureBoxSKP.BackColor = System.Drawing.Color.White;
            this.pictureBoxSKP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxSKP.Name = "pictureBoxSKP";
            this.pictureBoxSKP.TabStop = false;
            // 
            // pictureBoxACAD
            // 
            resources.ApplyResources(this.pictureBoxACAD, "pictureBoxACAD");
            this.pictureBoxACAD.BackColor = System.Drawing.Color.White;
            this.pictureBoxACAD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxACAD.Name = "pictureBoxACAD";
            this.pictureBoxACAD.TabStop = false;
            // 
            // pictureBoxRVT
            // 
            resources.ApplyResources(this.pictureBoxRVT, "pictureBoxRVT");
            this.pictureBoxRVT.BackColor = System.Drawing.Color.White;
            this.pictureBoxRVT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxRVT.Name = "pictureBoxRVT";
            this.pictureBoxRVT.TabStop = false;
            // 
            // BT_installSKP
            // 
            resources.ApplyResources(this.BT_installSKP, "BT_installSKP");
            this.BT_installSKP.BackColor = System.Drawing.Color.White;
            this.BT_installSKP.Name = "BT_installSKP";
            this.BT_installSKP.UseVisualStyleBackColor = false;
            this.BT_installSKP.Click += new System.EventHandler(this.BT_installSKP_Click);
            // 
            // BT_installRVT
            // 
            resources.ApplyResources(this.BT_installRVT, "BT_installRVT");
            this.BT_installRVT.BackColor = System.Drawing.Color.White;
            this.BT_installRVT.Name = "BT_installRVT";
            this.BT_installRVT.UseVisualStyleBackColor = false;
            this.BT_installRVT.Click += new System.EventHandler(this.BT_installRVT_Click);
            // 
            // BT_uninstallSKP
            // 
            resources.ApplyResources(this.BT_uninstallSKP, "BT_uninstallSKP");
            this.BT_uninstallSKP.BackColor = System.Drawing.Color.White;
            this.BT_uninstallSKP.Name = "BT_uninstallSKP";
            this.BT_uninstallSKP.UseVisualStyleBackColor = false;
            this.BT_uninstallSKP.Click += new System.EventHandler(this.BT_uninstallSKP_Click);
            // 
            // BT_uninstallRVT
            // 
            resources.ApplyResources(this.BT_uninstallRVT, "BT_uninstallRVT");
            this.BT_uninstallRVT.BackColor = System.Drawing.Color.White;
            this.BT_uninstallRVT.Name = "BT_uninstallRVT";
            this.BT_uninstallRVT.UseVisualStyleBackColor = false;
            this.BT_uninstallRVT.Click += new System.EventHandler(this.BT_uninstallRVT_Click);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.tableLayoutPanel1);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // FM_ParamPluginCAD
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ParamPluginCAD";
            this.tableLayoutPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxNAV)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSKP)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxACAD)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxRVT)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}

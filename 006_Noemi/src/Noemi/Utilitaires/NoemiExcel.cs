using System;
using System.IO;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using Microsoft.Office.Interop.Excel;
using Noemi.Metier;
using System.Resources;
using System.Reflection;
using System.Windows.Threading;
using Application = Microsoft.Office.Interop.Excel.Application;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Opens the NoemiXls macro workbook in a running or new Excel and passes counts to it by a
    /// macro call.
    /// </summary>
    public class NoemiExcel
    {
        ResourceManager maRM;
        S_WinReg winReg;

        private const string RegKeyNoemiOpen = "O2D";

        // Chemin vers le classeur
        private string noemiXlsPath;

        public NoemiExcel()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            winReg = S_WinReg.Instance;

            // Les fichiers s'appellent ainsi
            noemiXlsPath = Constante.noemiPath + "\\NOEMI " + Constante.societe_nomNoemiV1 + " " + Constante.noemiVersion.VersionXls + ".xlsm";
            // The workbook path is written to the company registry key, where the workbook side
            // can read it.
            try
            {
                winReg.setSocieteReg("Chemin_Install", noemiXlsPath);
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError(maRM.GetString("Erreur"), "\nNoemi.NoemiExcel.NoemiExcel()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Lance NoemiXls
        /// </summary>
        /// <returns>true si NoemiXls lancé avec succès, false si sinon</returns>
        public Boolean startNOEMI()
        {
            Boolean res = false;
            // On vérifie que la version d'Excel est suffisamment élevée
            if (ToolBox.getVersionExcel() < 12)
            {
                MessageBox.Show("Excel version 2007 ou supérieur requis.", maRM.GetString("AbsenceLogiciel"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            Application objExelApp = null;
            try
            {
                objExelApp = getExcelApp();

                // On ouvre NoemiXLS
                try
                {
                    NoemiOpen(objExelApp, false);
                    res = true;
                }
                catch (Exception e)
                {
                    MessageBox.Show("L'application Excel semble occupée sur votre poste.\nMerci de fermer les fichiers en cours d'utilisation.\n" + e.Message,
                        "Excel verrouillé !", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
            }
            catch
            {
                // Merci d'installer Excel
                MessageBox.Show(maRM.GetString("InfoAbsenceExcel"), maRM.GetString("AbsenceLogiciel"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            finally
            {
                // Quits Excel only when no workbook is left open, so a user's own Excel session
                // survives a failure.
                if (objExelApp != null)
                {
                    if (objExelApp.Workbooks.Count == 0)
                        objExelApp.Quit();
                }
            }
            return res;
        }

        /// <summary>
        /// Transfère les données de la liste actuelle vers Excel
        /// </summary>
        /// <param name="maListe">Liste actuelle</param>
        /// <param name="Typ_Mat">Décompte type MAT_FOURN</param>
        /// <returns>true si les données ont été récupérées avec succès, false si sinon</returns>
        public Boolean startNOEMIDecompte(om_Liste maListe, string Typ_Mat)
        {
            Boolean res = false;

            // On vérifie que la version d'Excel est suffisamment élevée
            if (ToolBox.getVersionExcel() < 12)
            {
                MessageBox.Show("Excel version 2007 ou supérieur requis.", maRM.GetString("AbsenceLogiciel"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                return false;
            }

            // On prépare les informations d'entête
            // Variables Noemi
            winReg.setSocieteReg("NOEMI_Type_transfert", "NOEMI3D");
            // The header goes through company registry values rather than macro arguments.
            winReg.setSocieteReg("NOEMI_Client", maListe.nom_entreprise);
            winReg.setSocieteReg("NOEMI_Chantier", maListe.nom_chantier);
            winReg.setSocieteReg("NOEMI_NumPlan", maListe.ref_plan);
            winReg.setSocieteReg("NOEMI_Num_affaire", maListe.ref_dossier);
            winReg.setSocieteReg("NOEMI_TranspV", maListe.transportV);
            // With no L transport, the PT transport goes in its place.
            if (maListe.transportL != "")
            {
                winReg.setSocieteReg("NOEMI_TranspL", maListe.transportL);
            }
            else
            {
                winReg.setSocieteReg("NOEMI_TranspL", maListe.transportPT);
            }
            winReg.setSocieteReg("NOEMI_RemiseV", maListe.remiseV);
            winReg.setSocieteReg("NOEMI_RemiseL", maListe.remiseL);

            if (Constante.societe == "MI")
            {
                winReg.setSocieteReg("NOEMI_Ratio", maListe.ratioPT);
            }

            // On remplit les tableaux destinés à Excel
            CollectionPiece myPiece = maListe.MonDecompte;
            // The Récup_ACAD macro takes a fixed shape: 17 tables × 601 rows × 5 columns; only
            // table 1, columns 1 to 4 are filled. More than 599 parts are refused.
            string[, ,] stab = new string[17, 601, 5];
            int[] BasLigne = new int[17];
            int[] HautLigne = new int[17];
            int PasTab = 1;
            // On commence à 2 car on a une ligne d'en-tête
            int Ligne = 2;

            foreach (om_Piece Item in myPiece)
            {
                if (Ligne >= stab.GetLength(1))
                {
                    MessageBox.Show("Le décompte dépasse le nombre de lignes transmissibles à Excel.", maRM.GetString("Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
                // Parts with a zero total leave an empty row but still take a row number, so rows
                // follow the part order.
                if (Item.total != 0)
                {
                    stab[1, Ligne, 1] = Item.Reference;
                    stab[1, Ligne, 2] = Item.Designation;
                    stab[1, Ligne, 3] = Item.total.ToString();
                    stab[1, Ligne, 4] = Item.Poids.ToString();
                }
                Ligne = Ligne + 1;
            }

            // Table 1 runs from row 2 to the last row written; an empty count gives HautLigne 1,
            // below BasLigne.
            BasLigne[1] = 2;
            HautLigne[1] = Ligne - 1;
            
            Application objExelApp = null;
            try
            {
                objExelApp = getExcelApp();

                // On ouvre NoemiXLS
                try
                {
                    NoemiOpen(objExelApp, true);

                    // Run takes 30 arguments after the macro name; the unused ones are passed as
                    // Missing.
                    objExelApp.Run("Récup_ACAD",
                                stab, BasLigne, HautLigne, PasTab, Typ_Mat,
                                Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                Missing.Value, Missing.Value, Missing.Value, Missing.Value,
                                Missing.Value, Missing.Value, Missing.Value, Missing.Value);
                    res = true;
                }
                catch
                {
                    MessageBox.Show("L'application Excel semble occupée sur votre poste.\n\n" +
                                    "Merci de fermer les fichiers en cours d'utilisation.", "Excel verrouillé !",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
            }
            catch
            {
                // Merci d'installer Excel
                MessageBox.Show(maRM.GetString("InfoAbsenceExcel"), maRM.GetString("AbsenceLogiciel"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            finally
            {
                if (objExelApp != null)
                {
                    if (objExelApp.Workbooks.Count == 0)
                        objExelApp.Quit();
                }
            }
            return res;
        }

        /// <summary>
        /// Récupère l'instance de l'application Excel actuelle
        /// </summary>
        /// <returns>L'instance de l'application Excel</returns>
        private Application getExcelApp()
        {
            try
            {
                // Attaches to the running Excel; if there is none GetActiveObject throws and a new
                // instance is started.
                return Marshal.GetActiveObject("Excel.Application") as Application;
            }
            catch
            {
                return new ApplicationClass();
            }
        }

        /// <summary>
        /// Réalise l'ouverture du classeur Excel
        /// </summary>
        /// <param name="objExelApp">Instance des applications Excel</param>
        /// <param name="isDec">Pour création de décompte pour gérer le chemin pour NOEMI 3D</param>
        private void NoemiOpen(Application objExelApp, Boolean isDec)
        {
            // The path and name are matched exactly, case included, against noemiXlsPath.
            Boolean isNtf = false;

            // On liste les classeurs ouverts et si NoemiXLS est trouvé rien n'est fait juste prendre le focus
            for (int a = 1; a <= objExelApp.Workbooks.Count; a++)
            {
                string name = objExelApp.Workbooks[a].Path + "\\" + objExelApp.Workbooks[a].Name;

                if (name == noemiXlsPath)
                {
                    isNtf = true;
                    objExelApp.Workbooks[a].Activate();
                }
            }

            // NoemiXls n'a pas été trouvé
            if (!isNtf)
            {
                // On prépare les clés de communication
                if (isDec)
                {
                    // The registry keys are set before Open, so the workbook's startup code reads
                    // them.
                    winReg.setACADDWordReg("ACAD", 1);
                }
                winReg.setNoemiReg(RegKeyNoemiOpen, "0");

                // On ouvre le classeur
                objExelApp.Workbooks.Open(noemiXlsPath, Missing.Value,
                                        Missing.Value, Missing.Value, Missing.Value,
                                        Missing.Value, Missing.Value, Missing.Value,
                                        Missing.Value, Missing.Value, Missing.Value,
                                        Missing.Value, Missing.Value, Missing.Value,
                                        Missing.Value);
            }

            // Dans tous les cas on met au premier plan l'application Excel
            objExelApp.Visible = true;
            // Shows and maximises Excel even when the workbook was already open.
            objExelApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMaximized;
        }
    }
}

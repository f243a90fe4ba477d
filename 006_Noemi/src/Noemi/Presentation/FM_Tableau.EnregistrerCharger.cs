/*
 * Saves, loads, mails and exports the form's structure list, and prunes the rows of its two grids.
 * A list is saved by serializing MaListe to XML and then rewriting that file gzip-compressed in
 * place. readListe reverses this through a temporary file and checks the major file version;
 * chargerListe merges one or more read lists, clears the current structures with
 * RemoveAllStructures and rebuilds grids and buttons. sauve reports failure through the sauveEchec
 * field, which enregistrer and envoyerParMail read right after calling it. Plan exports fill each
 * structure's title block from the form fields before writing DXF, PDF, RVT or SKP files under
 * CheminTemp.
 */
using ClosedXML.Excel;
using MigraDocCore.Rendering;
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Presentation;
using Noemi.Properties;
using Noemi.Utilitaires;
using System.Resources;
using System.Diagnostics;

using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Removes plan rows that hold no data for the structures now in the list. The first pass
        /// handles mesh rows from index 6 on: it blanks the cells of structures without that mesh
        /// size and deletes the row when every cell was blanked. The second pass deletes rows
        /// tagged for a structure family that no structure in the list belongs to.
        /// </summary>
        private void nettoyezDgvPlans()
        {
            float[] mailleSizes = om_Alsazo.mailleSizes;
            for (int j = 6; j < dgv_Plans.Rows.Count; j++)
            {
                // Counts down from the number of structures; reaching zero means no structure
                // column kept a value in this row.
                int nbDePanne = MaListe.MesStructures.Count;
                // Stays 0 when no size in mailleSizes matches the header, so the first mesh size
                // is then the one checked.
                int indice = 0;

                //verifier si il n'a pas de 3.07 2.57... dans les MAILLES
                if (dgv_Plans.Rows[j].HeaderCell.Value.ToString().Contains(maRM.GetString("Mailles")))
                {
                    // Strips the localized prefix and the final character from the header to leave
                    // the size text; for a 14-character header and a 9-character prefix,
                    // Substring(9, 4) keeps the four characters between them.
                    int test = maRM.GetString("Mailles").Length;
                    string str = dgv_Plans.Rows[j].HeaderCell.Value.ToString();
                    str = str.Substring(test, str.Length - (test + 1)); // enlever les parentheses

                    //Recherche de l'indice dans mailleSizes
                    foreach (float maille in mailleSizes)
                    {
                        // The header may carry a decimal comma, so commas become points and the
                        // text is parsed with the invariant culture before the exact float
                        // comparison with each mesh size.
                        if ((str != null) && (float.Parse(str.Replace(',', '.'), CultureInfo.InvariantCulture) == maille))
                        {
                            indice = Array.IndexOf(mailleSizes, maille);
                            break;
                        }
                    }

                    // Column k of dgv_Plans belongs to structure k, so structures and cells are
                    // walked together.
                    for (int k = 0; k < MaListe.MesStructures.Count; k++)
                    {
                        if (MaListe.MesStructures[k] is om_Alsazo)
                        {
                            // An Alsazo structure keeps its cell only when it has at least one
                            // mesh of this size.
                            if (((om_Alsazo)MaListe.MesStructures[k]).NbMailles[indice] == 0)
                            {
                                dgv_Plans.Rows[j].Cells[k].Value = "";
                                nbDePanne--;
                            }
                        }
                        else
                        {
                            // Structures other than om_Alsazo have no mesh counts, so their
                            // cell is always blanked and they never keep the row.
                            dgv_Plans.Rows[j].Cells[k].Value = "";
                            nbDePanne--;
                        }
                    }
                    if (nbDePanne == 0)
                    {
                        // Removing the row shifts the following ones up, so j is stepped back to
                        // visit the row that took its place.
                        this.dgv_Plans.Rows.RemoveAt(j);
                        j--;
                    }
                }
            }

            // One flag per structure family, set below from the structures present; a flag still
            // false marks that family's rows for removal.
            Boolean isAlsazo = false;
            Boolean isAlsazoV2 = false;
            Boolean isVolume = false;
            Boolean isTourechaf = false;
            Boolean isTecVol = false;
            Boolean isTalsavik = false;
            Boolean isHelicrab = false;
            Boolean isBelrirel = false;
            Boolean isFacadier = false;
            Boolean isCalcul = false;
            Boolean isCirculaire = false;
            Boolean isElibHexa = false;
            Boolean isAfisl = false;
            Boolean isPylone = false;
            // The type tests form an else-if chain, so each structure sets at most one flag, the
            // first test it passes; the AFISL material name is looked at only for structures that
            // matched none of the earlier types.
            foreach (om_Structure structure in MaListe.MesStructures)
            {
                if (structure is om_Alsazo)
                {
                    isAlsazo = true;
                }
                else if (structure is om_Volume)
                {
                    isVolume = true;
                }
                else if (structure is om_AlsazoV2)
                {
                    isAlsazoV2 = true;
                }
                else if (structure is om_Tourechaf)
                {
                    isTourechaf = true;
                }
                else if (structure is om_TaldaNor)
                {
                    isTecVol = true;
                }
                else if (structure is om_Talsavik)
                {
                    isTalsavik = true;
                }
                else if (structure is om_Helicrab)
                {
                    isHelicrab = true;
                }
                else if (structure is om_BelrirelVolume)
                {
                    isBelrirel = true;
                }
                else if (structure is om_Facadier)
                {
                    isFacadier = true;
                }
                else if (structure is om_CalculStructure)
                {
                    isCalcul = true;
                }
                else if (structure is om_Circulaire)
                {
                    isCirculaire = true;
                }
                else if (structure is om_TalsavikHexa)
                {
                    isElibHexa = true;
                }
                else if (structure.NomMateriel == "AFISL")
                {
                    isAfisl = true;
                }
                else if (structure is om_Pylone)
                {
                    isPylone = true;
                }
            }
            // Each row is removed by at most one branch of the chain, and rows whose tag is null
            // escape every branch that reads the tag; j is stepped back after a removal so no row
            // is skipped.
            for (int j = 0; j < dgv_Plans.Rows.Count; j++)
            {
                //verifier si il ya un longeur largeur ou autre
                if (!isAlsazo && !isVolume && !isTourechaf && !isTecVol && !isTalsavik && !isHelicrab && !isCirculaire && !isBelrirel && !isFacadier && !isElibHexa && !isAlsazoV2 && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString() == "LongLarg")
                {
                    // A LongLarg row stays while any of eleven families is present; Pylone, Calcul
                    // or AFISL structures alone do not keep it.
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isAlsazo && !isVolume && !isTecVol && !isHelicrab && !isCirculaire && !isBelrirel && !isFacadier && !isAlsazoV2 && !isPylone && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString() == "Hauteur")
                {
                    // A Hauteur row is kept by nine families; unlike LongLarg rows, Pylone keeps
                    // it, while Tourechaf, Talsavik and ElibHexa do not.
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isTourechaf && !isTecVol && !isPylone && !isTalsavik && !isElibHexa && dgv_Plans.Rows[j].HeaderCell.Value != null && dgv_Plans.Rows[j].HeaderCell.Value.ToString() == maRM.GetString("HtMinMax"))
                {
                    // This branch matches the header text, not the tag, against the localized
                    // HtMinMax label; the row survives only with a Tourechaf, TecVol, Pylone,
                    // Talsavik or ElibHexa structure.
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isAlsazo && !isAlsazoV2 && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Alsazo"))
                {
                    // A tag containing Alsazo is kept by either Alsazo kind.
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isTourechaf && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Tourechaf"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isTalsavik && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Talsavik"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isTecVol && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("TecVol"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isBelrirel && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("BelrirelVol"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isCirculaire && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Circulaire"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isFacadier && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Façade"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isElibHexa && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("ElibHexa"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isCalcul && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Calcul"))
                {
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isAfisl && dgv_Plans.Rows[j].HeaderCell.Tag != null && (dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains(maRM.GetString("NumAffaire")) || dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains(maRM.GetString("DateSolde"))))
                {
                    // AFISL rows are recognized by tags containing the localized NumAffaire or
                    // DateSolde labels and are kept only when some structure's material is AFISL.
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
                else if (!isPylone && dgv_Plans.Rows[j].HeaderCell.Tag != null && dgv_Plans.Rows[j].HeaderCell.Tag.ToString() == "Type Pylone")
                {
                    // Type Pylone must match the whole tag, whereas the family branches above only
                    // need the name somewhere in it.
                    this.dgv_Plans.Rows.RemoveAt(j);
                    j--;
                }
            }
        }

        #region Masquer les lignes vides de dgv_Pieces...
        /// <summary>
        /// Re-applies the current LigneVideMasque state rather than toggling it, for example after
        /// the grid has been refilled.
        /// </summary>
        private void filterRows()
        {
            if (!LigneVideMasque)
                afficherLigneVide();
            else
                masquerLigneVide();
        }
        /// <summary>
        /// Hides every dgv_Pieces row in which no structure has a quantity, then recolors the grid
        /// and switches the button image to the show action.
        /// </summary>
        public void masquerLigneVide()
        {
            // Columns after Total come in pairs, one pair per structure, so structure j uses
            // columns indexStruct + 2j and indexStruct + 2j + 1; with Total at index 5, structure
            // 1 reads columns 8 and 9.
            int indexStruct = dgv_Pieces.Columns["Total"].Index + 1;
            for (int i = 0; i < dgv_Pieces.Rows.Count; i++)
            {
                int nbMoinsZero = MaListe.MesStructures.Count;            //compteur de cellules vides sur une ligne

                for (int j = 0; j < MaListe.MesStructures.Count; j++)
                {
                    DataGridViewCell cell1 = dgv_Pieces.Rows[i].Cells[j * 2 + indexStruct];         //couleur cells dans colonne nbx           
                    DataGridViewCell cell2 = dgv_Pieces.Rows[i].Cells[j * 2 + indexStruct + 1];     //couleur cells dans colonne nby

                    // A structure counts as empty when both cells are null, or when both hold zero
                    // and the first cell is not colored colorModif; a quantity edited down to zero
                    // therefore keeps its row visible.
                    if ((cell1.Value == null && cell2.Value == null) || (int.Parse(cell1.Value.ToString()) == 0 && int.Parse(cell2.Value.ToString()) == 0 && cell1.Style.BackColor != colorModif))
                    {
                        nbMoinsZero--;
                    }
                }
                if (nbMoinsZero == 0)
                {
                    // The current cell is cleared first because DataGridView does not allow the
                    // row holding the current cell to be made invisible; Mono's refuses the row at
                    // the CurrencyManager's position as well, which clearing the cell leaves there.
                    dgv_Pieces.CurrentCell = null;
                    if (Type.GetType("Mono.Runtime") != null) typeof(CurrencyManager).GetField("listposition", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).SetValue(dgv_Pieces.BindingContext[dgv_Pieces.DataSource], -1);
                    dgv_Pieces.Rows[i].Visible = false;
                }
            }
            // The three coloring passes run after every visibility change, here and in
            // afficherLigneVide.
            ColorerColonneEdition();
            ColorerRouge();
            ColorerLignes();
            pb_MasquerDGR.Image = global::Noemi.Properties.Resources.afficherLigne;
            // filterRows reads this flag to re-apply the hidden state.
            LigneVideMasque = true;
        }
        /// <summary>
        /// Shows every row again, recolors, and sets the button image and flag back to the hiding
        /// action.
        /// </summary>
        public void afficherLigneVide()
        {
            foreach (DataGridViewRow o in dgv_Pieces.Rows)
            {
                o.Visible = true;
            }
            ColorerColonneEdition();
            ColorerRouge();
            ColorerLignes();
            pb_MasquerDGR.Image = global::Noemi.Properties.Resources.masquerLigne;
            LigneVideMasque = false;
        }
        #endregion
        #region General
        /// <summary>
        /// Removes every structure from both grids and from the list and clears the piece counters,
        /// so that another list can be loaded in its place.
        /// </summary>
        void RemoveAllStructures()
        {

            int indexStruct = dgv_Pieces.Columns["Total"].Index + 1;
            // Removing twice at the same index drops a structure's pair of columns because the
            // next column shifts into place; the loop uses the structure count, so it has to run
            // before MesStructures is cleared.
            for (int i = 0; i < MaListe.MesStructures.Count; i++)
            {
                dgv_Pieces.Columns.RemoveAt(indexStruct);
                dgv_Pieces.Columns.RemoveAt(indexStruct);
                // Plan columns have no fixed leading columns, so the first one is removed once per
                // structure.
                dgv_Plans.Columns.RemoveAt(0);
            }

            MaListe.MesStructures.Clear();

            // Pour chaqune des listes de pièces du décompte
            foreach (om_Piece ma in MaListe.MonDecompte)
            {
                // Each piece's counters are cleared before the decompte itself is emptied.
                ma.mesCompteurs.Clear();
            }
            MaListe.MonDecompte.Clear();
            copyStruct = null;
            // colisage is set back to null for chargerListe, which keeps a colisage only while
            // this field is empty.
            colisage = null;
        }
        #endregion

        #region Envoyer par mail
        /// <summary>
        /// Collects up to three kinds of attachments chosen in FM_Mail (the saved list file, plan
        /// files and a priced PDF list) and hands them, with the list name, to MailOutlook.
        /// </summary>
        private void envoyerParMail()
        {
            if (MaListe.isStructure)
            {
                FM_Mail frmMail = new FM_Mail();
                if (frmMail.ShowDialog() == DialogResult.OK)
                {
                    // getInfo supplies the file and mail name; when it is blank or whitespace,
                    // fallback names are used for the temp files.
                    String nomFichier = MaListe.getInfo();
                    List<String> fichiers = new List<String>(3);
                    if (frmMail.isFichierNoemi)
                    {
                        String cheminFichierNoemi = Constante.tempPath + "\\" + (String.IsNullOrWhiteSpace(nomFichier) ? "FichierNoemi" : nomFichier) + Constante.societe_extension;
                        // sauve reports failure through sauveEchec instead of throwing, so the
                        // file is attached only when that flag stayed false.
                        sauve(cheminFichierNoemi);
                        if (!sauveEchec)
                            fichiers.Add(cheminFichierNoemi);
                    }

                    if (frmMail.isPlan)
                    {
                        // Itérer sur la liste des structures, même si ce sont des colisages
                        foreach (om_Structure s in MaListe.MesStructures)
                        {
                            // Only loaded structures get a plan; colisages sit in MesStructures
                            // too and are skipped.
                            if (s.loaded && !(s is om_Colisage))
                            {
                                // The title block is filled from the current form fields before
                                // each file is written, so the attachment reflects unsaved edits
                                // to them.
                                s.InitCartouche(tb_Plan.Text, dtp_Date.Value.Date.ToShortDateString(), tb_client.Text, tb_Chantier.Text);
                                // Talsavik plans are sent as PDF; every other structure is sent as
                                // a DXF drawing.
                                if (s is om_Talsavik)
                                {
                                    String cheminPdf = CheminTemp + s.NomStructure + ".pdf";
                                    ((om_Talsavik)s).EcrireFichierPDF(cheminPdf);
                                    fichiers.Add(cheminPdf);
                                }
                                else
                                {
                                    // Création du fichier Dxf
                                    if (stat is StatEE)
                                    {
                                        // StatEE statistics count each DXF plan produced, as the
                                        // other DXF exports below do.
                                        stat.nb3dPlanACAD++;
                                    }

                                    String cheminDxf = CheminTemp + s.NomStructure + "-tmp.dxf";
                                    s.EcrireFichierDxf(cheminDxf);

                                    fichiers.Add(cheminDxf);
                                }
                            }
                        }
                    }

                    if (frmMail.isListe)
                    {
                        // The print options dialog edits SavePrintParameters, which CreateDocument
                        // then reads; the reduced-price and ratio options are offered only when
                        // those labels or the ratio box hold text.
                        MajPrintParameters();
                        Boolean remiseExist = (lb_PrixVenteReduit.Text != "" || lb_PrixlocReduit.Text != "");
                        Boolean ratioPTExist = tb_Ratio.Text != "";
                        FM_ImprimerTarif frmPrint = new FM_ImprimerTarif(this.SavePrintParameters, remiseExist, ratioPTExist);
                        // Cancelling here returns before the mail is built, so nothing is sent
                        // even though the list file and plans may already be written to temp.
                        if (frmPrint.ShowDialog() == DialogResult.Cancel)
                        {
                            // Pas de liste envoyée : termine
                            return;
                        }
                        // génération de la liste après saisie des options d'impression
                        String cheminListe = Constante.tempPath + "\\" + (String.IsNullOrWhiteSpace(nomFichier) ? "Liste" : nomFichier) + ".pdf";
                        CreateDocument(cheminListe, this.SavePrintParameters);
                        fichiers.Add(cheminListe);
                    }

                    MailOutlook mail = new MailOutlook();
                    mail.envoiMail(nomFichier, fichiers.ToArray());
                }
            }
            else
            {
                // With no structure there is nothing to send, so only a notice is shown.
                MessageBox.Show(maRM.GetString("ImprimerAnnuler"), maRM.GetString("Attention"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        #endregion

        #region Enregistrer liste, structure et plan
        /// <summary>
        /// Asks for a target path and saves the list there. It returns true and sets isSave only
        /// when sauve succeeded, and returns false on cancel or when an exception reaches the
        /// catch.
        /// </summary>
        private bool enregistrer()
        {
            Boolean res = false;
            try
            {
                sfdNOEMI.Title = maRM.GetString("Enregistrement");
                // The EE company uses its own file filter; any other value of Constante.societe
                // gets the MLS filter.
                if (Constante.societe == "EE")
                    sfdNOEMI.Filter = maRM.GetString("FilterENT");
                else
                    sfdNOEMI.Filter = maRM.GetString("FilterMLS");
                sfdNOEMI.FilterIndex = 1;
                sfdNOEMI.FileName = getSaveFileName();

                // Fenêtre système d'enregistrement sous
                if (sfdNOEMI.ShowDialog(this) == DialogResult.OK)
                {
                    String cheminFichier = sfdNOEMI.FileName;
                    //ajouter l'extension si elle est absente
                    if (cheminFichier.Substring(cheminFichier.Length - 4) != Constante.societe_extension)
                    {
                        // The last four characters of the path were compared with the company
                        // extension and differed, so a name typed without extension still gets
                        // one.
                        cheminFichier += Constante.societe_extension;
                    }
                    // The window title is updated before saving, so it shows the new name even if
                    // the save then fails.
                    this.Text = $"{Constante.societe_app3DVersion}  -  {Path.GetFileNameWithoutExtension(cheminFichier)}";

                    sauve(cheminFichier);

                    isSave = !sauveEchec;
                    res = !sauveEchec;
                }
                else
                {
                    isSave = false;
                    res = false;
                }
            }
            catch (Exception e)
            {
                // un problème.
                NoemiError monErreur = new NoemiError(maRM.GetString("Erreur3"),
                   "\nNoemi.FM_Tableau.enregistrer()", e.Message);
                monErreur.ShowError();
                monErreur.PushError();
            }
            return res;
        }
        /// <summary>
        /// Reset and set by sauve on each call and read by callers right after it, since sauve
        /// itself returns nothing.
        /// </summary>
        private bool sauveEchec = false;
        /// <summary>
        /// Copies the form's header fields into MaListe, stamps the current 3D version and
        /// serializes the list to XML at fileName, then rewrites the same file gzip-compressed;
        /// readListe expects exactly this gzip-of-XML layout.
        /// </summary>
        public void sauve(String fileName)
        {
            sauveEchec = false;
            try
            {
                //on enregistre les informations du dgv
                MaListe.nom_entreprise = tb_client.Text;
                MaListe.nom_chantier = tb_Chantier.Text;
                MaListe.ref_dossier = tb_Dossier.Text;
                MaListe.ref_plan = tb_Plan.Text;
                MaListe.observations = tb_Observations.Text;
                MaListe.date = dtp_Date.Value.Date;
                MaListe.dateLivraison = tb_DatePrevueLivraison.Text;
                MaListe.auteur = tb_Auteur.Text;
                MaListe.ouvrage = tb_Ouvrage.Text;
                // readListe refuses files whose major version differs from the running one, so
                // this stamp decides which builds can reopen the file.
                MaListe.fileVersion = Constante.noemiVersion.Version3D;
                MaListe.isScaff = ToolBox.isELMERODomain();
                MaListe.GAE2 = true;
                // Counters are serialized into the list before the XmlSerializer runs, the
                // counterpart of deserializeCompteur on load.
                MaListe.serializeCompteur();

                // écriture dans le fichier .ent
                using (TextWriter writer = new StreamWriter(fileName))
                {
                    XmlSerializer s = new XmlSerializer(MaListe.GetType());
                    s.Serialize(writer, MaListe);
                }

                // The plain XML is read back whole into memory, then the file is recreated and
                // overwritten with its compressed form.
                FileStream fileIn = new FileStream(fileName, FileMode.Open);
                Byte[] by = new Byte[fileIn.Length];
                fileIn.Read(by, 0, Convert.ToInt32(fileIn.Length));
                fileIn.Close();

                FileStream fileOut = new FileStream(fileName, FileMode.Create);
                // Closing the GZipStream writes the gzip trailer and, with leaveOpen false, closes
                // fileOut too.
                GZipStream zipping = new GZipStream(fileOut, CompressionMode.Compress, false);
                zipping.Write(by, 0, by.Length);
                zipping.Close();
            }
            catch (Exception e)
            {
                // un problème.
                sauveEchec = true;
                // This message also carries the inner exception and stack trace, unlike the other
                // handlers here.
                NoemiError monErreur = new NoemiError(maRM.GetString("Erreur3"),
                   "\nNoemi.FM_Tableau.sauve()", e.Message + e.InnerException + e.StackTrace);
                monErreur.ShowError();
                monErreur.PushError();
            }
        }
        /// <summary>
        /// Writes the structure's DXF to a temp file named after the structure, then copies it over
        /// fileName, replacing any existing file.
        /// </summary>
        public void enregistrerSousPlan(om_Structure myStructure, String fileName)
        {
            if (stat is StatEE)
            {
                stat.nb3dPlanACAD++;
            }
            myStructure.InitCartouche(tb_Plan.Text, dtp_Date.Value.Date.ToShortDateString(), tb_client.Text, tb_Chantier.Text);
            string tempFile = CheminTemp + myStructure.NomStructure + "-tmp.dxf";
            myStructure.EcrireFichierDxf(tempFile);
            System.IO.File.Copy(tempFile, fileName, true);
        }
        /// <summary>
        /// Same DXF generation as enregistrerSousPlan, but the temp file is handed to Lancement_3D
        /// instead of being copied.
        /// </summary>
        public void ouvrirPlan(om_Structure myStructure)
        {
            if (stat is StatEE)
            {
                stat.nb3dPlanACAD++;
            }
            myStructure.InitCartouche(tb_Plan.Text, dtp_Date.Value.Date.ToShortDateString(), tb_client.Text, tb_Chantier.Text);
            String tempFile = CheminTemp + myStructure.NomStructure + "-tmp.dxf";
            myStructure.EcrireFichierDxf(tempFile);
            Lancement_3D(tempFile);
        }
        /// <summary>
        /// Writes the structure's plan as a PDF under CheminTemp and opens it; any failure is
        /// reported and not rethrown.
        /// </summary>
        void ouvrirPlanPDF(om_Structure myStructure)
        {
            String fichierTemporaire = CheminTemp + myStructure.NomStructure + ".pdf";
            try
            {
                myStructure.InitCartouche(tb_Plan.Text, dtp_Date.Value.Date.ToShortDateString(), tb_client.Text, tb_Chantier.Text);

                myStructure.EcrireFichierPDF(fichierTemporaire);
                ToolBox.openNoemiPdf(fichierTemporaire, this);
            }
            catch (Exception e)
            {
                NoemiError monErreur = new NoemiError(maRM.GetString("ErreurChargementFichier"),
                "\nNoemi.FM_Tableau.Plan3D_Realiste()", e.Message);
                monErreur.ShowError();
                monErreur.PushError();
            }
        }
        /// <summary>
        /// fileName is appended to CheminTemp, so it is a name inside the temp folder rather than a
        /// full path.
        /// </summary>
        public void enregistrerPlanRvt(om_Structure myStructure, String fileName)
        {
            if (stat is StatEE)
            {
                stat.nb3dPlanRVT++;
            }
            myStructure.InitCartouche(tb_Plan.Text, dtp_Date.Value.Date.ToShortDateString(), tb_client.Text, tb_Chantier.Text);
            string tempFile = CheminTemp + fileName;
            myStructure.mesPlans.docRvt.writeDocument(tempFile);
        }
        /// <summary>
        /// As for the RVT export, the SKP document goes under CheminTemp with fileName as a plain
        /// name and is counted in the SKP statistic.
        /// </summary>
        public void enregistrerPlanSkp(om_Structure myStructure, String fileName)
        {
            if (stat is StatEE)
            {
                stat.nb3dPlanSKP++;
            }
            myStructure.InitCartouche(tb_Plan.Text, dtp_Date.Value.Date.ToShortDateString(), tb_client.Text, tb_Chantier.Text);
            string tempFile = CheminTemp + fileName;
            myStructure.mesPlans.docSkp.writeDocument(tempFile);
        }
        #endregion
        #region Ouvrir et charger la liste
        /// <summary>
        /// Shows the open dialog and loads every file it returns; the window title uses only the
        /// first file name.
        /// </summary>
        public void ouvrireListe()
        {
            try
            {
                ofdNOEMI.Title = maRM.GetString("Ouvrir");
                ofdNOEMI.DefaultExt = "ent";

                if (Constante.societe == "EE")
                    ofdNOEMI.Filter = maRM.GetString("FilterENT");
                else
                    ofdNOEMI.Filter = maRM.GetString("FilterMLS");
                ofdNOEMI.FilterIndex = 1;
                if (ofdNOEMI.ShowDialog(this) == DialogResult.OK)
                {
                    this.Text = $"{Constante.societe_app3DVersion}  -  {Path.GetFileNameWithoutExtension(ofdNOEMI.FileNames[0])}";
                    chargerListe(ofdNOEMI.FileNames);
                    // A freshly opened list counts as saved, so overwriteList will not prompt for
                    // it.
                    isSave = true;
                }
            }
            catch (Exception e)
            {
                // un problème.
                NoemiError monErreur = new NoemiError(maRM.GetString("Erreur4"),
                   "\nNoemi.FM_Tableau.OuvrireListe()", e.Message + "\n" + e.InnerException);
                monErreur.ShowError();
                monErreur.PushError();
            }
        }
        /// <summary>
        /// Single-file entry point that goes through the same merge path as a multi-file open.
        /// </summary>
        public void chargerListe(String filePath)
        {
            chargerListe(new String[] { filePath });
        }
        /// <summary>
        /// Reads each file, merges the readable ones into the first, replaces MaListe with the
        /// result and rebuilds grids, buttons and plan documents.
        /// </summary>
        public void chargerListe(String[] filePaths)
        {
            try
            {
                List<om_Liste> listeLues = new List<om_Liste>();
                foreach (String filePath in filePaths)
                {
                    om_Liste lueListe = readListe(filePath);
                    // Unreadable or rejected files come back null and are skipped; readListe has
                    // already shown their error.
                    if (lueListe != null)
                    {
                        // transcoGAE2 runs on each list as it is read, before any merging.
                        lueListe.transcoGAE2();
                        listeLues.Add(lueListe);
                    }
                }

                // When no file could be read, the current list is left untouched. Otherwise the
                // old structures are dropped here, while MaListe still holds them, because
                // RemoveAllStructures sizes its column removal on that list.
                if (listeLues.Count > 0)
                    RemoveAllStructures();
                else
                    return;

                om_Liste newListe = listeLues[0];

                for (int i = 1; i < listeLues.Count; i++)
                {
                    foreach (om_Structure s in listeLues[i].MesStructures)
                    {
                        // Structures with no piece counters are left out of the merge.
                        if (s.mesCompteursPiece.Count > 0)
                        {
                            // Inserts before the base list's last structure: with 3 structures the
                            // insert goes to index 2, so the last one stays last.
                            newListe.MesStructures.Insert(newListe.MesStructures.Count - 1, s);
                            // The source list's decompte is merged once for each structure taken
                            // from it.
                            newListe.MonDecompte.mergeListeCollecPieces(listeLues[i].MonDecompte);
                        }
                    }
                }
                //renuméroter les structures
                for (int i = 0; i < newListe.MesStructures.Count; i++)
                {
                    // indexStruct is rewritten from position; after a removal i steps back, so the
                    // next structure gets the same index and the numbering stays contiguous.
                    newListe.MesStructures[i].indexStruct = i;

                    // Enlever des structures les colisages (maximum un seul colisage par liste)
                    if (newListe.MesStructures[i] is om_Colisage)
                    {
                        // The first colisage found across all merged lists is kept, both in the
                        // list and in the colisage field; later ones are removed.
                        if (colisage == null)
                        {
                            colisage = (om_Colisage)newListe.MesStructures[i];
                        }
                        else
                        {
                            newListe.MesStructures.RemoveAt(i--);
                        }
                    }
                }


                MaListe = newListe;
                // Pieces of the loaded decompte are merged into Piece_collec_All first, then the
                // counters are restored against that shared collection.
                Piece_collec_All.mergeListeCollecPieces(MaListe.MonDecompte);
                MaListe.deserializeCompteur(Piece_collec_All);

                // Grid columns and plan rows are built first, then one button and one DXF document
                // per structure, in structure order.
                chargerMaListe();

                pan_boutons.Controls.Clear();//on efface les boutons crees precedemment
                for (int i = 0; i < MaListe.MesStructures.Count; i++)
                {
                    AjoutBouton(i);
                    MaListe.MesStructures[i].CreerDocumentDxf();

                }
                reatribuerStructureCalcul();

                majTableau();
            }
            catch (Exception e)
            {
                // un problème.
                NoemiError monErreur = new NoemiError(maRM.GetString("Erreur4"),
                      "\nNoemi.FM_Tableau.ChargerListe()", e.Message + "\n" + e.InnerException);
                monErreur.ShowError();
                monErreur.PushError();
            }
        }
        /// <summary>
        /// Reads a list file and adds to structure s the total count of every piece held by the
        /// file's structures flagged isOnTotalStruct; s takes the file name as its comment.
        /// </summary>
        public void chargerTotalListe(String filePath, om_Structure s)
        {
            try
            {
                om_Liste file = readListe(filePath);
                Piece_collec_All.mergeListeCollecPieces(file.MonDecompte);
                file.deserializeCompteur(Piece_collec_All);
                s.Commentaire = Path.GetFileNameWithoutExtension(filePath);

                foreach (om_Structure s1 in file.MesStructures)
                {
                    foreach (om_Structure.CompteurPiece cp in s1.mesCompteursPiece)
                    {
                        if (s1.isOnTotalStruct)
                        {
                            // Each counted piece is added with 0 for the first quantity and the
                            // piece's nombreTotal for the second.
                            s.addPieceCompteurs(cp.piece, 0, cp.nombreTotal);
                        }
                    }
                    // Each read structure's counters are removed once its totals are copied,
                    // whether or not it was flagged.
                    s1.suppCompteur();
                }
            }
            catch (Exception e)
            {
                // un problème.
                NoemiError monErreur = new NoemiError(maRM.GetString("Erreur4"),
                      "\nNoemi.FM_Tableau.chargerTotalListe()", e.Message + "\n" + e.InnerException);
                monErreur.ShowError();
                monErreur.PushError();
            }
        }

        #region Lecture de fichier liste
        /// <summary>
        /// /C'est ici qu'on detecte le fichier d'erreur : zip
        /// </summary>
        /// <param name="filePath"></param>
        /// <returns></returns>
        private om_Liste readListe(string filePath)
        {
            // The same temp file name is reused by every call and deleted at the end.
            String cheminTemp = CheminTemp + "noemi.tmp";
            om_Liste maListe = null;
            try
            {
                using (FileStream fileIn = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                using (GZipStream zip = new GZipStream(fileIn, CompressionMode.Decompress))
                using (FileStream fileOut = new FileStream(cheminTemp, FileMode.Create))
                {
                    zip.CopyTo(fileOut);
                    fileOut.Flush();
                }

                String version = null;
                // Only the first fileVersion element is looked for, with a forward-only reader,
                // before any full deserialization; XmlResolver is null so no external resources
                // are resolved.
                XmlTextReader t = new XmlTextReader(cheminTemp);
                t.XmlResolver = null;

                while (t.Read())
                {
                    if (t.NodeType == XmlNodeType.Element
                        && t.Name.Equals("fileVersion"))
                    {
                        // The node after the element has to be text; an empty element leaves
                        // version null.
                        t.Read();
                        if (t.NodeType != XmlNodeType.Text)
                            break;
                        version = t.Value;
                        break;
                    }
                }
                t.Close();
                // A file without a readable version is treated as coming from version 1 and
                // rejected.
                if (string.IsNullOrEmpty(version))
                {
                    MessageBox.Show(
                        maRM.GetString("Erreur5") + "\n\n-" + Path.GetFileName(filePath) + "\n\n" +
                        maRM.GetString("OpenSoft") + " NOEMI 3D Version 1",
                        maRM.GetString("ErreurChargementFichier"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Stop);
                    maListe = null;
                }
                else
                {
                    // Only the major part, the text before the first dot, is compared: a file
                    // stamped 3.4 opens in a 3.1 build, one stamped 2.9 does not.
                    version = version.Substring(0, version.IndexOf("."));
                    string app3DVersion = Constante.noemiVersion.Version3D.Substring(0, Constante.noemiVersion.Version3D.IndexOf("."));
                    if (version != app3DVersion)
                    {
                        MessageBox.Show(
                            maRM.GetString("Erreur5") + "\n\n-" + Path.GetFileName(filePath) + "\n\n" +
                            maRM.GetString("OpenSoft") + " NOEMI 3D Version " + version,
                            maRM.GetString("ErreurChargementFichier"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Stop);
                        maListe = null;
                    }
                    else
                    {
                        // récupération de la liste
                        XmlSerializer readerliste = new XmlSerializer(typeof(om_Liste));
                        using (StreamReader reader = new StreamReader(cheminTemp))
                        {
                            maListe = ((om_Liste)readerliste.Deserialize(reader));
                        }
                    }
                }
            }
            catch (InvalidDataException)
            {
                // GZipStream throws InvalidDataException when the file is not gzip data, and the
                // message points to the Excel edition in that case.
                MessageBox.Show(
                        maRM.GetString("Erreur5") + "\n\n-" + Path.GetFileName(filePath) + "\n\n" +
                        maRM.GetString("OpenSoft") + " NOEMI (EXCEL).",
                        maRM.GetString("ErreurChargementFichier"),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Stop);
                maListe = null;
            }
            catch (IOException f)
            {
                // Other I/O failures, such as a missing or locked file, are reported and yield
                // null.
                NoemiError monErreur = new NoemiError(maRM.GetString("Erreur4"),
                 "\nNoemi.lectureCollection()", f.Message);
                monErreur.ShowError();
                monErreur.PushError();
                maListe = null;
            }
            // Cleanup runs after both handled error cases, and a failed delete is ignored.
            try
            {
                // Suppression du fichier temporaire
                if (File.Exists(cheminTemp))
                {
                    File.Delete(cheminTemp);
                }
            }
            catch
            {
            }
            return maListe;
        }
        #endregion

        /// <summary>
        /// Builds one column set per structure with the panels hidden, then adds the four fixed
        /// plan rows and fills the form fields from MaListe.
        /// </summary>
        private void chargerMaListe()
        {

            // Panels stay hidden while columns are added and are shown again afterwards.
            pan_boutons.Visible = false;
            panel2.Visible = false;
            splitContainer1.Visible = false;

            for (int i = 0; i < MaListe.MesStructures.Count; i++)
            {
                AjoutColonnesDecpte(i);
            }
            pan_boutons.Visible = true;
            panel2.Visible = true;
            splitContainer1.Visible = true;

            // Rows 0 to 3 are fixed, each with a localized label and a tag; rows 0 and 2 take the
            // edit color and rows 1 and 3 stay white.
            dgv_Plans.Rows.Add(4);
            dgv_Plans.Rows[0].HeaderCell.Value = maRM.GetString("Commentaire");
            dgv_Plans.Rows[0].DefaultCellStyle.BackColor = colorEdition;
            dgv_Plans.Rows[0].HeaderCell.Tag = "Commentaire";

            dgv_Plans.Rows[1].HeaderCell.Value = maRM.GetString("Materiel");
            dgv_Plans.Rows[1].DefaultCellStyle.BackColor = Color.White;
            dgv_Plans.Rows[1].HeaderCell.Tag = "Materiel";

            dgv_Plans.Rows[2].HeaderCell.Value = maRM.GetString("Nb");
            dgv_Plans.Rows[2].DefaultCellStyle.BackColor = colorEdition;
            dgv_Plans.Rows[2].HeaderCell.Tag = "Nb";

            dgv_Plans.Rows[3].HeaderCell.Value = maRM.GetString("Poids");
            dgv_Plans.Rows[3].DefaultCellStyle.BackColor = Color.White;
            dgv_Plans.Rows[3].HeaderCell.Tag = "Poids";

            for (int i = 0; i < MaListe.MesStructures.Count; i++)
            {
                // Only the comment row is filled here, from each structure's Commentaire.
                dgv_Plans.Rows[0].Cells[i].Value = MaListe.MesStructures[i].Commentaire;
            }

            tb_Plan.Text = MaListe.ref_plan;
            tb_Dossier.Text = MaListe.ref_dossier;
            tb_client.Text = MaListe.nom_entreprise;
            tb_Chantier.Text = MaListe.nom_chantier;
            // XML reading leaves bare line feeds, so they are turned into CR LF for the text box
            // to show the line breaks.
            tb_Observations.Text = MaListe.observations.Replace("\n", "\r\n");
            dtp_Date.Value = MaListe.date;

            tb_Ouvrage.Text = MaListe.ouvrage;
            tb_Auteur.Text = MaListe.auteur;
            tb_DatePrevueLivraison.Text = MaListe.dateLivraison;

            //remise
            tb_RemiseLoc.Text = MaListe.remiseL;
            tb_RemiseVente.Text = MaListe.remiseV;
            //transport
            tb_TransportLoc.Text = MaListe.transportL;
            tb_TransportVente.Text = MaListe.transportV;
            tb_TransportPrixTonne.Text = MaListe.transportPT;
            // One of the two transport radio buttons is checked from the saved flag.
            if (MaListe.transportParNosSoins)
            {
                rbLivraisonNosSoins.Checked = true;
            }
            else
            {
                rbTransportClient.Checked = true;
            }
            //ratio PT
            if (ToolBox.isELMERODomain() || !MaListe.isScaff)
            {
                // The PT ratio is restored only in the ELMERO domain or for a list not marked
                // isScaff; otherwise tb_Ratio keeps its text.
                tb_Ratio.Text = MaListe.ratioPT;

            }
        }

        /// <summary>
        /// Returns true when the current list may be replaced: when there is no structure or it is
        /// already saved, after a successful save on Yes, or on No; Cancel, or a save that fails or
        /// is cancelled, returns false.
        /// </summary>
        private Boolean overwriteList()
        {
            Boolean res = false;
            if (MaListe.isStructure && !isSave)
            {
                DialogResult dr = MessageBox.Show(maRM.GetString("OuvertureListe"), maRM.GetString("Attention"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);
                // enregistrer runs only for Yes, and a Yes whose save does not succeed falls
                // through to false.
                if (dr == DialogResult.Yes && enregistrer())
                {
                    res = true;
                }
                else if (dr == DialogResult.No)
                    res = true;
                else
                    res = false;
            }
            else
                res = true;
            return res;
        }
        #endregion
    }
}

/*
 * Shows the counts, lengths, weights and surface held in the list's infoPoutrelle, turns unit
 * prices typed by the user into price results, and either exports everything to an Excel workbook
 * or appends it as text to the list's observations. The constructor fills the result labels
 * through remplirTableau, then loads the stored prices from RatioPrix into the price text boxes.
 * Every later text change calls changementValeurRes, which recomputes the price labels and, once
 * isLoading is false, saves the prices through SavePrix. The export and observation handlers read
 * the label and text box texts rather than infoPoutrelle, so their output matches exactly what the
 * form shows.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using ClosedXML.Excel;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class FM_Informations : Form
    {
        /// <summary>
        /// Used only to fetch the save dialog's title and file filter strings.
        /// </summary>
        ResourceManager maRM;

        /// <summary>
        /// Supplies infoPoutrelle for the figures shown and receives the text appended to
        /// observations; it must be set before remplirTableau runs.
        /// </summary>
        private om_Liste maListe;
        /// <summary>
        /// True while the constructor fills the controls, so the TextChanged events raised by those
        /// assignments recompute the results without writing the prices back to storage.
        /// </summary>
        private bool isLoading;

        // Constructeur
        public FM_Informations(om_Liste _maListe)
        {
            isLoading = true;
            InitializeComponent();
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            ToolBox.initSocieteForm(this);

            maListe = _maListe;
            // Runs before the stored prices are loaded, while isLoading is still true, so its own
            // call to changementValeurRes cannot save anything.
            remplirTableau();

            // Charger les prix enregistrés au démarrage
            RatioPrix r = RatioPrix.Load();
            // Each assignment raises TextChanged and so a recomputation; "F2" writes two decimals
            // using the current culture's separator, which is the form that float.Parse and
            // double.TryParse later read back.
            textBox_prix_M20.Text = r.PrixM20.ToString("F2");
            textBox_prix_P1.Text = r.PrixP1.ToString("F2");
            textBox_prix_P3.Text = r.PrixP3.ToString("F2");
            textBox_prix_MP1.Text = r.PrixMP1.ToString("F2");
            textBox_prix_MP3.Text = r.PrixMP3.ToString("F2");
            textBox_prix_P11.Text = r.PrixP11.ToString("F2");
            textBox_prix_surfacepanneaux.Text = r.PrixSurfacePanneaux.ToString("F2");
            textBox_prix_poidsmatériel.Text = r.PrixPoidsMateriel.ToString("F2");
            textBox_prix_poidscolisage.Text = r.PrixPoidsColisage.ToString("F2");

            // From here on, every recomputation caused by a text change also saves all nine
            // prices.
            isLoading = false;
        }

        // REMPLIR LE TABLEAU
        private void remplirTableau()
        {
            // Calcul des informations sur les poutrelles
            maListe.infoPoutrelle.calculerInfoPoutrelle(maListe);

            // Affichage des résultats
            nbM20.Text = maListe.infoPoutrelle.nbM20.ToString();
            nbMP3.Text = maListe.infoPoutrelle.nbMp3.ToString();
            nbMP1.Text = maListe.infoPoutrelle.nbMp1.ToString();
            nbP1.Text = maListe.infoPoutrelle.nbP1.ToString();
            nbP3.Text = maListe.infoPoutrelle.nbP3.ToString();
            nbP11.Text = maListe.infoPoutrelle.nbP11.ToString();
            nbTotal.Text = maListe.infoPoutrelle.nbTotal.ToString();

            longueurM20.Text = maListe.infoPoutrelle.longueurM20.ToString();
            longueurMP3.Text = maListe.infoPoutrelle.longueurMp3.ToString();
            longueurMP1.Text = maListe.infoPoutrelle.longueurMp1.ToString();
            longueurP1.Text = maListe.infoPoutrelle.longueurP1.ToString();
            longueurP3.Text = maListe.infoPoutrelle.longueurP3.ToString();
            longueurP11.Text = maListe.infoPoutrelle.longueurP11.ToString();
            longueurTotale.Text = maListe.infoPoutrelle.longueurTotal.ToString();

            // Weights and surface use the "F" fixed-point format, whereas counts and lengths use
            // the default ToString.
            labelPoidsPoutrelles.Text = maListe.infoPoutrelle.poidsPoutrelles.ToString("F");
            labelPoidsMateriel.Text = maListe.infoPoutrelle.poidsMateriel.ToString("F");
            labelPoidsPanneaux.Text = maListe.infoPoutrelle.poidsPanneaux.ToString("F");
            labelSurfacePanneaux.Text = maListe.infoPoutrelle.surfacePanneaux.ToString("F");
            labelPoidsColisage.Text = maListe.infoPoutrelle.poidsColisage.ToString("F");
            // Effectuer les calculs avec les prix pour les résultes en € 
            changementValeurRes();
        }

        // CREER LE FICHIER EXCEL
        private void creerFichierExcel(string nomFich)
        {
            // Any failure while building, saving or opening the workbook is reported in a message
            // box, and no file is opened.
            try
            {
                using (XLWorkbook workbook = new XLWorkbook())
                {
                    IXLWorksheet ws = workbook.Worksheets.Add("Longueur poutrelles");

                    // Style pour les cases des en-têtes (bold, center)
                    IXLStyle headerStyle = workbook.Style;
                    headerStyle.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                    headerStyle.Alignment.Vertical = XLAlignmentVerticalValues.Center;
                    headerStyle.Font.Bold = true;

                    // Ligne 1 : Titre
                    ws.Range("A1:E1").Merge().Value = "Longueur des poutrelles";
                    // The title cell spans columns A to E, matching the five columns of the table
                    // below it.
                    ws.Range("A1:E1").Style = headerStyle;

                    // Style pour les autres cases (normal, create borders, center)
                    IXLStyle normalStyle = workbook.Style;
                    normalStyle.Font.Bold = false;
                    normalStyle.Border.TopBorder = XLBorderStyleValues.Thin;
                    normalStyle.Border.BottomBorder = XLBorderStyleValues.Thin;
                    normalStyle.Border.LeftBorder = XLBorderStyleValues.Thin;
                    normalStyle.Border.RightBorder = XLBorderStyleValues.Thin;
                    normalStyle.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                    normalStyle.Alignment.Vertical = XLAlignmentVerticalValues.Center;

                    // Ligne 3 : En-têtes principaux
                    string[] headers = { "Type", "Longueur (m)", "Quantité", "Prix au ml", "Prix (€)" };
                    for (int i = 0; i < headers.Length; i++)
                    {
                        ws.Cell(3, i + 1).Value = headers[i];
                        ws.Cell(3, i + 1).Style = normalStyle;
                        ws.Cell(3, i + 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                        ws.Cell(3, i + 1).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center;
                    }


                    // The order of types matches the layout of the other three arrays, so index i
                    // always refers to the same type in each; the last entry is the total row.
                    string[] types = { "M20", "P1", "P3", "MP1", "MP3", "P11", "Total" };
                    string[] longueurs = { longueurM20.Text, longueurP1.Text, longueurP3.Text, longueurMP1.Text, longueurMP3.Text, longueurP11.Text, longueurTotale.Text };
                    string[] quantites = { nbM20.Text, nbP1.Text, nbP3.Text, nbMP1.Text, nbMP3.Text, nbP11.Text, nbTotal.Text };
                    // The total row has no unit price of its own, so "0" is used here and its cell
                    // is blanked after the loop.
                    string[] prix = { textBox_prix_M20.Text, textBox_prix_P1.Text, textBox_prix_P3.Text, textBox_prix_MP1.Text, textBox_prix_MP3.Text, textBox_prix_P11.Text, "0" };

                    for (int i = 0; i < types.Length; i++)
                    {
                        int row = 4 + i;
                        ws.Cell(row, 1).Value = types[i];
                        double longueur;
                        // Texts that cannot be parsed in the current culture become 0 instead of
                        // aborting the export.
                        ws.Cell(row, 2).Value = double.TryParse(longueurs[i], out longueur) ? longueur : 0;
                        int quantite;
                        ws.Cell(row, 3).Value = int.TryParse(quantites[i], out quantite) ? quantite : 0;
                        double prixVal;
                        ws.Cell(row, 4).Value = double.TryParse(prix[i], out prixVal) ? prixVal : 0;
                        // Each type row gets length times price, so with length 10 and price 4.5
                        // the cell shows 45; the last row instead sums E4 to E9.
                        if (i < types.Length - 1)
                            ws.Cell(row, 5).FormulaA1 = $"=B{row}*D{row}";
                        else
                            ws.Cell(row, 5).FormulaA1 = $"=SUM(E4:E{row - 1})";

                        // Style for borders and alignment
                        for (int col = 1; col <= 5; col++)
                        {
                            ws.Cell(row, col).Style = normalStyle;
                            ws.Cell(row, col).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                            ws.Cell(row, col).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center;
                        }
                    }
                    // Ligne total quantité
                    int totalRow = 4 + types.Length - 1;
                    ws.Cell(totalRow, 4).Value = ""; // Prix au ml vide pour le total
                    // These formulas replace the parsed total values written in the loop, so B10
                    // and C10 always equal the sums of rows 4 to 9.
                    ws.Cell(totalRow, 2).FormulaA1 = $"=SUM(B4:B{totalRow - 1})";
                    ws.Cell(totalRow, 3).FormulaA1 = $"=SUM(C4:C{totalRow - 1})";

                    // With the total on row 10 the detail block starts at row 12, one row lower.
                    int dataRow = totalRow + 2; // leave an empty row
                    // The formulas use fixed offsets from dataRow that match each entry's position
                    // in this list, so B13*D13 is the surface row; reordering entries requires
                    // updating those offsets. Material and packing weights are in kg and divided
                    // by 1000, so 2500 kg at 80 per tonne gives 200.
                    var infosData = new List<(string description, string quantite, string prixUnitaire, string prixTotal)>
        {
            ("Poids poutrelles (kg)", labelPoidsPoutrelles.Text, "", ""),
            ("Surface panneaux (m²)", labelSurfacePanneaux.Text, textBox_prix_surfacepanneaux.Text, $"=B{dataRow + 1}*D{dataRow + 1}"),
            ("Poids matériel (kg)", labelPoidsMateriel.Text, textBox_prix_poidsmatériel.Text, $"=(B{dataRow + 2}/1000)*D{dataRow + 2}"),
            ("Poids panneaux (kg)", labelPoidsPanneaux.Text, "", ""),
            ("Colisage (kg)", labelPoidsColisage.Text, textBox_prix_poidscolisage.Text, $"=(B{dataRow + 4}/1000)*D{dataRow + 4}")
        };

                    for (int i = 0; i < infosData.Count; i++)
                    {
                        int row = dataRow + i;
                        ws.Cell(row, 1).Value = infosData[i].description;
                        ws.Cell(row, 2).Value = infosData[i].quantite;

                        // Entries with no unit price, the two weight-only rows, keep columns D and
                        // E empty.
                        if (!string.IsNullOrWhiteSpace(infosData[i].prixUnitaire))
                            ws.Cell(row, 4).Value = infosData[i].prixUnitaire;

                        if (!string.IsNullOrWhiteSpace(infosData[i].prixTotal))
                            ws.Cell(row, 5).FormulaA1 = infosData[i].prixTotal;

                        for (int j = 1; j <= 5; j++)
                        {
                            ws.Cell(row, j).Style = normalStyle;
                            ws.Cell(row, j).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
                            ws.Cell(row, j).Style.Alignment.Vertical = XLAlignmentVerticalValues.Center;
                        }
                    }

                    //Largeur des colonnes
                    ws.Column(1).Width = 20;
                    ws.Column(2).Width = 12;
                    ws.Column(3).Width = 12;
                    ws.Column(4).Width = 18;
                    ws.Column(5).Width = 15;

                    // The workbook is saved before ToolBox.openFile, which opens the file just
                    // written.
                    workbook.SaveAs(nomFich);
                }
                ToolBox.openFile(nomFich);
            }
            catch (Exception a)
            {
                MessageBox.Show(a.Message, "Erreur lors de l'export", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }

        }

        // EVENT BUTTON EXPORTER VERS EXCEL
        private void buttonExport_Click(object sender, EventArgs e)
        {
            sfdEnregistrer.Title = maRM.GetString("Enregistrement");
            sfdEnregistrer.Filter = maRM.GetString("FilterXLSX");
            sfdEnregistrer.FilterIndex = 1;

            // Nothing is written unless the user confirms a file name.
            if (sfdEnregistrer.ShowDialog(this) == DialogResult.OK)
            {
                string nomFich = sfdEnregistrer.FileName;
                creerFichierExcel(nomFich);
            }
        }

        // EVENT BUTTON AJOUTER AUX OBSERVATIONS
        private void buttonObservation_Click(object sender, EventArgs e)
        {
            // Two newlines separate the new block from any text already in the observations; when
            // observations are empty nothing is added in front.
            if (maListe.observations != "")
                maListe.observations += "\n\n";

            // The header is appended without a trailing newline; each row below starts with its
            // own "\n".
            maListe.observations += "                               Longueur des poutrelles\n\n" + "                           Longueur (m)                                Nombre";

            // The padding width counts the leading newline and is shortened by half the length
            // text, using integer division, so longer values start further left. For "12.5" (4
            // characters) the label part is padded to 30 characters.
            maListe.observations += "\nM20".PadRight(32 - (longueurM20.Text.Length / 2));
            // This width moves the count column by half the difference between the two texts; with
            // length "12.5" and count "3" it is 43 - 0 + 2 = 45 characters.
            maListe.observations += longueurM20.Text.PadRight(43 - nbM20.Text.Length / 2 + longueurM20.Text.Length/2);
            maListe.observations += nbM20.Text;

            maListe.observations += "\nP1".PadRight(32 - longueurP1.Text.Length / 2);
            maListe.observations += longueurP1.Text.PadRight(43 - nbP1.Text.Length/2 + longueurP1.Text.Length / 2);
            maListe.observations += nbP1.Text;

            maListe.observations += "\nP3".PadRight(32 - (longueurP3.Text.Length / 2));
            maListe.observations += longueurP3.Text.PadRight(43 - nbP3.Text.Length/2 + longueurP3.Text.Length / 2);
            maListe.observations += nbP3.Text;

            maListe.observations += "\nMP3".PadRight(32 - (longueurMP3.Text.Length / 2));
            maListe.observations += longueurMP3.Text.PadRight(43 - nbMP3.Text.Length/2 + longueurMP3.Text.Length / 2);
            maListe.observations += nbMP3.Text;

            maListe.observations += "\nMP1".PadRight(32 - (longueurMP1.Text.Length / 2));
            maListe.observations += longueurMP1.Text.PadRight(43 - nbMP1.Text.Length / 2 + longueurMP1.Text.Length / 2);
            maListe.observations += nbMP1.Text;

            maListe.observations += "\nP11".PadRight(32 - (longueurP11.Text.Length / 2));
            maListe.observations += longueurP11.Text.PadRight(43 - nbP11.Text.Length / 2 + longueurP11.Text.Length / 2);
            maListe.observations += nbP11.Text;

            maListe.observations += "\nTotal".PadRight(32 - (longueurTotale.Text.Length / 2));
            maListe.observations += longueurTotale.Text.PadRight(43 - nbTotal.Text.Length/2 + longueurTotale.Text.Length/2);
            maListe.observations += nbTotal.Text;

            // --- Totaux ---
            maListe.observations += "\n\nPoids poutrelles (kg) :   " + labelPoidsPoutrelles.Text;
            maListe.observations += "\n\nPoids matériel (kg) :   " + labelPoidsMateriel.Text;
            maListe.observations += "\n\nSurface panneaux (m²) :   " + labelSurfacePanneaux.Text;
            maListe.observations += "\n\nPoids panneaux (kg) :   " + labelPoidsPanneaux.Text;
            maListe.observations += "\n\nColisage (kg) :   " + labelPoidsColisage.Text;

        }

        // BLOQUER LE SAISIE DE CARACTERES POUR LES TEXTBOX LES CALCULS SE FONT AVEC LA VIRGULE UNIQUEMENT
        private void whenTextBoxKeypress(object sender, KeyPressEventArgs e)
        {
            // A typed point is turned into a comma, so "12.5" is entered as "12,5" and the parsing
            // here only has to deal with the comma.
            if (e.KeyChar == '.') { e.KeyChar = ','; }
            // Control characters stay allowed so that Backspace and similar keys still work; every
            // other character that is not a digit or a comma is dropped.
            if ((!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)) && (e.KeyChar != ','))
                e.Handled = true;
            // A second comma is refused, so each box holds at most one decimal separator.
            if (e.KeyChar == ',' && (sender as TextBox).Text.Contains(","))
                e.Handled = true;
        }
        /// <summary>
        /// Each KeyPress handler forwards to the shared filter above so that every price box keeps
        /// the same input rules.
        /// </summary>
        private void textBox_prix_M20_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_P1_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_P3_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_MP3_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_MP1_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_P11_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_total_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_poidspoutrelles_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_surfacepanneaux_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_poidsmatériel_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_poidspanneaux_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        private void textBox_prix_poidscolisage_KeyPress(object sender, KeyPressEventArgs e)
        {
            whenTextBoxKeypress(sender, e);
        }

        // CHANGEMENT DE VALEUR LORS DE L'ECRITURE DANS LES TEXTBOX
        private void changementValeurRes()
        {
            // A parse failure anywhere in this block, for example an empty price box after the
            // user deletes all its digits, skips the remaining labels and the save, and shows a
            // message instead.
            try
            {
                // Calcul des prix (prix au ml ou au m²/kg * quantité ou longueur)
                label_prixRes_M20.Text = (float.Parse(longueurM20.Text) * float.Parse(textBox_prix_M20.Text)).ToString();
                label_prixRes_MP1.Text = (float.Parse(longueurMP1.Text) * float.Parse(textBox_prix_MP1.Text)).ToString();
                label_prixRes_MP3.Text = (float.Parse(longueurMP3.Text) * float.Parse(textBox_prix_MP3.Text)).ToString();
                label_prixRes_P1.Text = (float.Parse(longueurP1.Text) * float.Parse(textBox_prix_P1.Text)).ToString();
                label_prixRes_P3.Text = (float.Parse(longueurP3.Text) * float.Parse(textBox_prix_P3.Text)).ToString();
                label_prixRes_P11.Text = (float.Parse(longueurP11.Text) * float.Parse(textBox_prix_P11.Text)).ToString();

                // The total parses back the six labels just written; those were produced by
                // ToString in the same culture, so they parse again. The sum is then written with
                // "F".
                label_prixRes_total.Text = (float.Parse(label_prixRes_M20.Text) +
                                           float.Parse(label_prixRes_MP1.Text) +
                                           float.Parse(label_prixRes_MP3.Text) +
                                           float.Parse(label_prixRes_P1.Text) +
                                           float.Parse(label_prixRes_P3.Text) +
                                           float.Parse(label_prixRes_P11.Text)).ToString("F");

                // Surface times price per m², for example 12,5 m² at 30 gives 375,00.
                label_prixRes_surfacepanneaux.Text = (float.Parse(labelSurfacePanneaux.Text) * float.Parse(textBox_prix_surfacepanneaux.Text)).ToString("F");
                // The weight label is in kg and the price is per tonne, hence the division by
                // 1000: 2500 kg at 80 gives 200,00.
                label_prixRes_poidsmateriel.Text = (float.Parse((labelPoidsMateriel.Text)) / 1000 * float.Parse(textBox_prix_poidsmatériel.Text)).ToString("F");

                label_prixRes_colisage.Text = (float.Parse((labelPoidsColisage.Text)) / 1000 * float.Parse(textBox_prix_poidscolisage.Text)).ToString("F");

                // Sauvegarder les prix uniquement si l'utilisateur modifie quelque chose (pas au chargement)
                if (!isLoading) SavePrix();
            }
            catch (Exception err)
            {
                MessageBox.Show("Erreur lors du calcul : " + err.Message, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Each price box's TextChanged handler triggers a full recomputation, not just of its own
        /// row.
        /// </summary>
        private void textBox_prix_M20_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_P1_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_P3_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_MP3_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_MP1_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_P11_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_surfacepanneaux_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        private void textBox_prix_poidsmatériel_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }


        private void textBox_prix_poidscolisage_TextChanged(object sender, EventArgs e)
        {
            changementValeurRes();
        }

        /// <summary>
        /// Sauvegarde les prix actuels.
        /// </summary>
        private void SavePrix()
        {
            try
            {
                // A price that cannot be parsed in the current culture is stored as 0 rather than
                // stopping the save of the others.
                RatioPrix ratio = new RatioPrix
                {
                    PrixM20 = double.TryParse(textBox_prix_M20.Text, out double m20) ? m20 : 0,
                    PrixP1 = double.TryParse(textBox_prix_P1.Text, out double p1) ? p1 : 0,
                    PrixP3 = double.TryParse(textBox_prix_P3.Text, out double p3) ? p3 : 0,
                    PrixMP1 = double.TryParse(textBox_prix_MP1.Text, out double mp1) ? mp1 : 0,
                    PrixMP3 = double.TryParse(textBox_prix_MP3.Text, out double mp3) ? mp3 : 0,
                    PrixP11 = double.TryParse(textBox_prix_P11.Text, out double p11) ? p11 : 0,
                    PrixSurfacePanneaux = double.TryParse(textBox_prix_surfacepanneaux.Text, out double surf) ? surf : 0,
                    PrixPoidsMateriel = double.TryParse(textBox_prix_poidsmatériel.Text, out double mat) ? mat : 0,
                    PrixPoidsColisage = double.TryParse(textBox_prix_poidscolisage.Text, out double col) ? col : 0
                };

                // RatioPrix.Save stores the values that RatioPrix.Load returns the next time the
                // constructor runs.
                RatioPrix.Save(ratio);
            }
            catch (Exception ex)
            {
                // A failed save is only reported to the user; the values already shown on the form
                // are left as they are.
                MessageBox.Show("Erreur lors de la sauvegarde des prix : " + ex.Message, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
    }
}

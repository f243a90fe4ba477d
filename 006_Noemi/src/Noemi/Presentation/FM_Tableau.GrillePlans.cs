/*
 * Fills the dgv_Plans grid so that each column shows one structure of MaListe.MesStructures and
 * each row shows one property. ChargerDgvPlans walks the structures in order and writes the shared
 * top rows: comment, material name with its colours, and structure count. It then adds or reuses
 * the height and length/width rows near index 4, and hands the column to RemplirStructDgvPlans for
 * the rows specific to the structure's type. Rows are found again by their HeaderCell.Tag string,
 * so columns of one family share a set of rows that other columns leave alone or blank. Both
 * methods catch every exception and report it through NoemiError.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using Noemi.Metier;
using Noemi.Utilitaires;
using System.Linq;

namespace Noemi.Presentation
{
    /// <summary>
    /// Form principale de Noemi, représente le tableau
    /// </summary>
    /// <remarks>Permet d'accéder aux différentes fonctionalitées de Noemi</remarks>
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// Permet de remplir le Tableau des plans avec les contenus des matériels composant une liste
        /// </summary>
        /// <param name="tmpStruct"></param>
        /// <param name="cpt"></param>
        private void RemplirStructDgvPlans(om_Structure tmpStruct, int cpt)
        {
            // Writes column cpt for one structure, choosing the branch by runtime type; each
            // branch either updates an existing group of rows found by tag or appends a new group
            // at the bottom. The type tests are tried in order, so a structure matching an earlier
            // test never reaches a later branch. Every exception is caught below, so a failure
            // here does not stop ChargerDgvPlans from going on to the next column.
            try
            {
                if (tmpStruct is om_Alsazo)
                {
                    // mailleSizes and the NbMailles and NbAcces arrays are read at indices 0 to 8,
                    // so each is expected to hold at least nine entries.
                    float[] mailleSize = om_Alsazo.mailleSizes;
                    om_Alsazo tmpCrab = (om_Alsazo)tmpStruct;
                    // Each of the nine sizes has its own grid row; a size whose count is zero for
                    // this structure adds no row and writes nothing in this column.
                    for (int i = 0; i < 9; i++)
                    {
                        if (tmpCrab.NbMailles[i] != 0)
                        {
                            // With at most six rows the size row is simply appended below;
                            // otherwise an existing row for this size is searched from index 5.
                            if (dgv_Plans.Rows.Count > 6)
                            {
                                int rowCpt = 5;
                                bool dansLaBoucle = false;
                                while (rowCpt < dgv_Plans.Rows.Count)
                                {
                                    // A size row is matched when its tag equals the size's
                                    // ToString, the same text stored in the tag when the row was
                                    // created.
                                    if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString() == mailleSize[i].ToString())
                                    {
                                        dansLaBoucle = true;
                                        break;
                                    }
                                    rowCpt++;
                                }

                                if (dansLaBoucle)
                                {
                                    // The cell text is the mesh count, the abbreviation resource,
                                    // the access count and "A"; for 3 meshes and 1 access it reads
                                    // 3, then the abbreviation, then 1A.
                                    dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpCrab.NbMailles[i] + maRM.GetString("MailleAbrege") + tmpCrab.NbAcces[i] + "A";
                                    dgv_Plans.Rows[rowCpt].Cells[cpt].Style.BackColor = Color.White;
                                }
                                else
                                {
                                    // on doit determiner la position d'insertion
                                    // on part de la premiere position des mailles ou on essaie de comparer les tailles.
                                    rowCpt = 6;
                                    // No row exists for this size yet: the scan below walks the
                                    // mesh rows from index 6 and stops at the first row that is
                                    // either not a mesh row or holds a larger size, so inserting
                                    // there keeps mesh rows in ascending size order.
                                    bool sorti = false;
                                    bool next = false;
                                    while (rowCpt < dgv_Plans.Rows.Count && !sorti && !next)
                                    {
                                        // HeaderCell.Value must be non-null for every scanned row,
                                        // since ToString is called on it.
                                        string nomLigne = dgv_Plans.Rows[rowCpt].HeaderCell.Value.ToString();

                                        // A header without the localized mesh label ends the mesh
                                        // block, and the new row goes just before it.
                                        if (!nomLigne.Contains(maRM.GetString("Mailles")))
                                        {
                                            // on a atteint la fin des lignes de mailles, l'emplacement est trouvé
                                            next = true;
                                            break;
                                        }
                                        else
                                        {
                                            // The size is cut out of headers built as label,
                                            // space, size and "m". For a 7-character label and
                                            // size text 2.5 (12 characters in all), taille is 8
                                            // and Substring(7, 4) gives " 2.5", whose leading
                                            // space float.Parse accepts.
                                            int taille = maRM.GetString("Mailles").Length + 1;
                                            if (nomLigne.Length >= 7)
                                            {
                                                nomLigne = nomLigne.Substring(taille - 1, nomLigne.Length - taille);
                                            }
                                            else
                                            {
                                                nomLigne = nomLigne.Substring(0, nomLigne.Length - taille);
                                            }

                                            // Stopping at the first larger size places, for
                                            // example, a 2 m row between existing 1.5 m and 3 m
                                            // rows.
                                            if (float.Parse(nomLigne) > (mailleSize[i]))
                                            {
                                                sorti = true;
                                                break;
                                            }
                                        }


                                        rowCpt++;
                                    }

                                    // If the scan ran off the end, rowCpt equals Rows.Count and
                                    // Insert appends at the bottom. The tag receives the bare size
                                    // so the lookup above finds this row for later columns.
                                    dgv_Plans.Rows.Insert(rowCpt, new DataGridViewRow());
                                    dgv_Plans.Rows[rowCpt].HeaderCell.Tag = mailleSize[i].ToString();
                                    dgv_Plans.Rows[rowCpt].HeaderCell.Value = maRM.GetString("Mailles") + " " + mailleSize[i].ToString() + "m";
                                    dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpCrab.NbMailles[i] + maRM.GetString("MailleAbrege") + tmpCrab.NbAcces[i] + "A";
                                    dgv_Plans.Rows[rowCpt].Cells[cpt].Style.BackColor = Color.White;
                                }
                            }
                            else
                            {
                                // The appended row is built like the inserted one: the tag holds
                                // the bare size, and the header holds the localized label followed
                                // by the size and "m".
                                dgv_Plans.Rows.Add();
                                dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = mailleSize[i].ToString();
                                dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("Mailles") + " " + mailleSize[i].ToString() + "m";
                                dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpCrab.NbMailles[i] + maRM.GetString("MailleAbrege") + tmpCrab.NbAcces[i] + "A";
                                dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                            }
                        }
                    }
                    //check
                    for (int j = 0; j < dgv_Plans.Rows.Count; j++)
                    {
                        // Rows of another column's Tourechaf group are emptied in this Alsazo
                        // column; rows whose tag is null are skipped.
                        if (dgv_Plans.Rows[j].HeaderCell.Tag != null)
                        {
                            if (dgv_Plans.Rows[j].HeaderCell.Tag.ToString().Contains("Tourechaf"))
                            {
                                dgv_Plans.Rows[j].Cells[cpt].Value = "";
                            }
                        }
                    }
                }
                else if (tmpStruct is om_Tourechaf)
                {
                    // The three lookup arrays turn index fields into display text, so nbPieds must
                    // be 0 to 2, tailleClavetage 0 to 2 and TypeFourche 0 to 3. An index outside
                    // these ranges throws and is reported by the catch below, and the rest of this
                    // column stays unfilled.
                    om_Tourechaf tmpTour = (om_Tourechaf)tmpStruct;
                    string[] clavetage = { "sans", "1m00", "1m50" };
                    string[] pied = { "4", "6", "8" };
                    string[] fourche = { "à vérin", "4 entrées", "TOEC 2 entrées", "triple" };

                    // The search for an existing group starts at row 5, so the fixed top rows are
                    // never taken for it.
                    int rowCpt = 5;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains("Tourechaf"))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        // The group's rows are written by offset from the first one. The level
                        // shown is nbNiveauCadre plus one, so a stored 3 appears as 4.
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpTour.nbNiveauCadre + 1;
                        dgv_Plans.Rows[rowCpt + 1].Cells[cpt].Value = pied[tmpTour.nbPieds];
                        dgv_Plans.Rows[rowCpt + 2].Cells[cpt].Value = tmpTour.hauteurMini.ToString() + "m" + "/" + tmpTour.hauteurMaxi.ToString() + "m";
                        dgv_Plans.Rows[rowCpt + 3].Cells[cpt].Value = clavetage[tmpTour.tailleClavetage];
                        dgv_Plans.Rows[rowCpt + 4].Cells[cpt].Value = fourche[tmpTour.TypeFourche];
                    }
                    else
                    {
                        // The five rows are appended together, so later columns can find them by
                        // offset from the first one. The tag prefix "Tourechaf" is what that
                        // search and the blanking in the Alsazo branch rely on.
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("NbNiveau1");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Tourechaf NbNiveau";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTour.nbNiveauCadre + 1;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("NbPieds");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Tourechaf Pieds";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = pied[tmpTour.nbPieds];
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("HtMinMax");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Tourechaf Hauteur";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTour.hauteurMini.ToString() + "m" + "/" + tmpTour.hauteurMaxi.ToString() + "m";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("Clavetage");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Tourechaf Clavetage";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = clavetage[tmpTour.tailleClavetage];
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("Fourches");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Tourechaf Fourche";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = fourche[tmpTour.TypeFourche];
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }
                    // The shared height row that ChargerDgvPlans puts at index 4 is emptied for
                    // this column, which shows its min/max range instead. Only index 4 is checked,
                    // so a Hauteur row sitting elsewhere keeps its value.
                    if (dgv_Plans.Rows[4].HeaderCell.Tag.ToString() == "Hauteur")
                    {
                        dgv_Plans.Rows[4].Cells[cpt].Value = "";
                    }
                }
                else if (tmpStruct is om_TaldaNor)
                {
                    // TaldaNor rows use the tag prefix TecVol and are searched from row 5 like the
                    // other families.
                    om_TaldaNor tmpTV = (om_TaldaNor)tmpStruct;

                    int rowCpt = 5;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains("TecVol"))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        // isNiv50 appends ",5" to the level count, so 3 levels with the flag set
                        // show as 3,5; the same rule is repeated when the row is created below.
                        if (tmpTV.isNiv50)
                        {
                            dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpTV.nbNiv + ",5";
                        }
                        else
                        {
                            dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpTV.nbNiv;
                        }

                        dgv_Plans.Rows[rowCpt + 1].Cells[cpt].Value = tmpTV.HauteurMin + "m/" + tmpTV.HauteurMax + "m";
                    }
                    else
                    {
                        //niveau et hauteurminimax
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("NbNiveau1");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "TecVol NbNiveau";
                        if (tmpTV.isNiv50)
                        {
                            dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTV.nbNiv + ",5";
                        }
                        else
                        {
                            dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTV.nbNiv;
                        }

                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("HtMinMax");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "TecVol HtMinMax";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTV.HauteurMin + "m/" + tmpTV.HauteurMax + "m";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                    }
                }
                else if (tmpStruct is om_Pylone)
                {
                    // Pylone rows are searched over the whole grid rather than from row 5. The two
                    // flags record whether an existing row was updated, so that any missing row is
                    // appended afterwards.
                    om_Pylone p = (om_Pylone)tmpStruct;
                    bool foncExt = false;
                    bool htMinMax = false;
                    foreach (DataGridViewRow row in dgv_Plans.Rows)
                    {
                        if (row.HeaderCell.Tag == "Type Pylone")
                        {
                            foncExt = true;
                            row.Cells[cpt].Value = p.configurationComplete;
                        }
                        else if (row.HeaderCell.Value == maRM.GetString("HtMinMax"))
                        {
                            htMinMax = true;
                            row.Cells[cpt].Value = p.HauteurMin + "m/" +p.HauteurMax + "m";
                        }
                    }
                    // A row is added only when the loop set no flag; the type row is tagged "Type
                    // Pylone" and the height row "HtMinMax".
                    if (!foncExt)
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("TypePylone");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Type Pylone";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = p.configurationComplete;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }
                    if (!htMinMax)
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("HtMinMax");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "HtMinMax";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = p.HauteurMin + "m/" + p.HauteurMax + "m";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }
                }
                else if (tmpStruct is om_Volume)
                {
                    // Volume columns have no specific rows: every row from index 6 down is emptied
                    // for this column, and rows 0 to 5, including the height row at index 4, keep
                    // their values.
                    for (int i = 6; i < dgv_Plans.RowCount; i++)
                    {
                        dgv_Plans.Rows[i].Cells[cpt].Value = "";
                    }
                }
                else if (tmpStruct is om_Talsavik)
                {
                    om_Talsavik tmpTalsavik = (om_Talsavik)tmpStruct;

                    // Same find-or-append pattern as Tourechaf, with three rows instead of five.
                    int rowCpt = 5;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        // The three Talsavik rows are found through the first row tagged "Talsavik".
                        // They are expected to be contiguous, in modules, face, height order.
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains("Talsavik"))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        // Values go to the row found and the next two, relying on the order in
                        // which the else branch appended them.
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpTalsavik.nbNiveauModule;
                        dgv_Plans.Rows[rowCpt + 1].Cells[cpt].Value = tmpTalsavik.getStrFace;
                        dgv_Plans.Rows[rowCpt + 2].Cells[cpt].Value = tmpTalsavik.hauteurMini.ToString() + "m" + "/" + tmpTalsavik.hauteurMaxi.ToString() + "m";
                    }
                    else
                    {
                        dgv_Plans.Rows.Add();
                        // This header is a literal rather than a resource string, so it is not
                        // read from maRM.
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = "Nb. Modules";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Talsavik NbNiveau";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTalsavik.nbNiveauModule;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("Face");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Talsavik Face";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTalsavik.getStrFace;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("HtMinMax");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Talsavik Hauteur";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTalsavik.hauteurMini.ToString() + "m" + "/" + tmpTalsavik.hauteurMaxi.ToString() + "m";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }

                    // As for Tourechaf, the shared height row at index 4 is emptied for this
                    // column.
                    if (dgv_Plans.Rows[4].HeaderCell.Tag.ToString() == "Hauteur")
                    {
                        dgv_Plans.Rows[4].Cells[cpt].Value = "";
                    }
                }
                else if (tmpStruct is om_AlsazoV2)
                {
                    // AlsazoV2 columns show no type-specific rows; everything from row 6 is
                    // emptied, as for Volume.
                    for (int i = 6; i < dgv_Plans.RowCount; i++)
                    {
                        dgv_Plans.Rows[i].Cells[cpt].Value = "";
                    }

                }
                else if (tmpStruct is om_TalsavikHexa)
                {
                    om_TalsavikHexa tmpTalsavik = (om_TalsavikHexa)tmpStruct;

                    // Hexa rows are found by the ElibHexa prefix and hold a kit count and a height
                    // range.
                    int rowCpt = 5;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        // The tag prefix is "ElibHexa", which is distinct from "Talsavik", so the
                        // two families never share rows.
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains("ElibHexa"))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        // nbKitStr is written as it is, while the height range is built as min,
                        // "m/", max and "m", for example 2m/6m.
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpTalsavik.nbKitStr;
                        dgv_Plans.Rows[rowCpt + 1].Cells[cpt].Value = tmpTalsavik.HauteurMin + "m/" + tmpTalsavik.HauteurMax + "m";
                    }
                    else
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = "Nb. kit";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "ElibHexa NbKit";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTalsavik.nbKitStr;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("HtMinMax");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "ElibHexa Hauteur";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpTalsavik.HauteurMin + "m/" + tmpTalsavik.HauteurMax + "m";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }

                    if (dgv_Plans.Rows[4].HeaderCell.Tag.ToString() == "Hauteur")
                    {
                        dgv_Plans.Rows[4].Cells[cpt].Value = "";
                    }

                }
                else if (tmpStruct is om_Helicrab)
                {
                }
                else if (tmpStruct is om_BelrirelVolume)
                {
                    // BelrirelVolume is handled like Volume, with rows from index 6 emptied.
                    // Helicrab, just above, changes nothing in its column.
                    for (int i = 6; i < dgv_Plans.RowCount; i++)
                    {
                        dgv_Plans.Rows[i].Cells[cpt].Value = "";
                    }
                }
                else if (tmpStruct is om_Facadier)
                {
                    // Façade rows are found by the tag prefix Façade, with its cedilla, and hold
                    // the structure length and the mesh count. Both headers are literals, not
                    // resource strings.
                    om_Facadier tmpFac = (om_Facadier)tmpStruct;
                    int rowCpt = 5;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains("Façade"))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpFac.LongueurStructure;
                        dgv_Plans.Rows[rowCpt + 1].Cells[cpt].Value = tmpFac.nbMaille;
                    }
                    else
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = "Longueur";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Façade Long";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpFac.LongueurStructure;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;

                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = "Nb. maille";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Façade NbMaille";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpFac.nbMaille;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }
                }
                else if (tmpStruct is om_CalculStructure)
                {
                    // Rien a remplir dans DgvPlans ICI
                    for (int i = 6; i < dgv_Plans.RowCount; i++)
                    {
                        // CalculStructure empties rows from index 6 in its column, as the Volume
                        // branch does.
                        dgv_Plans.Rows[i].Cells[cpt].Value = "";
                    }
                }
                else if (tmpStruct is om_Circulaire)
                {
                    // Circulaire uses a single row, so only the row found is updated, with the
                    // layout diameter.
                    om_Circulaire tmpFac = (om_Circulaire)tmpStruct;
                    int rowCpt = 5;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains("Circulaire"))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpFac.diametreImplentation;

                    }
                    else
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("Diametre");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = "Circulaire Diametre";
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpFac.diametreImplentation;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }
                }
                else if (tmpStruct is om_Colisage)
                {
                    // Colisage clears from row 4, one row higher than the other clearing branches,
                    // so the height and length/width rows are emptied too.
                    for (int i = 4; i < dgv_Plans.RowCount; i++)
                    {
                        dgv_Plans.Rows[i].Cells[cpt].Value = "";
                    }
                }
                else if (tmpStruct.NomMateriel == "AFISL")
                {
                    // Only structures that match none of the type tests and are named AFISL reach
                    // this branch. Two rows, business number and date, are each searched from row
                    // 4 by their localized resource text. That text serves as both header and tag,
                    // so the tag follows the resource strings.
                    int rowCpt = 4;
                    bool dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains(maRM.GetString("NumAffaire")))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        // numAffaire and dateAffaire are read from the base om_Structure, so no
                        // cast is needed here.
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpStruct.numAffaire;
                    }
                    else
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("NumAffaire");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = maRM.GetString("NumAffaire");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpStruct.numAffaire;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }

                    // The second search restarts from row 4, because the first search may have
                    // appended a row.
                    rowCpt = 4;
                    dansLaBoucle = false;
                    while (rowCpt < dgv_Plans.Rows.Count)
                    {
                        if (dgv_Plans.Rows[rowCpt].HeaderCell.Tag.ToString().Contains(maRM.GetString("DateSolde")))
                        {
                            dansLaBoucle = true;
                            break;
                        }
                        rowCpt++;
                    }

                    if (dansLaBoucle)
                    {
                        dgv_Plans.Rows[rowCpt].Cells[cpt].Value = tmpStruct.dateAffaire;
                    }
                    else
                    {
                        dgv_Plans.Rows.Add();
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Value = maRM.GetString("DateSolde");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].HeaderCell.Tag = maRM.GetString("DateSolde");
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Value = tmpStruct.dateAffaire;
                        dgv_Plans.Rows[dgv_Plans.Rows.Count - 1].Cells[cpt].Style.BackColor = Color.White;
                    }
                }
                else
                {
                    // Any other structure shows no specific data: every row from index 4 on is
                    // emptied in its column.
                    for (int i = 4; i < dgv_Plans.RowCount; i++)
                    {
                        dgv_Plans.Rows[i].Cells[cpt].Value = "";
                    }
                }
                //check readonly
                for (int i = 0; i < dgv_Plans.Rows.Count; i++)
                {
                    // Only the comment row (0) and the structure count row (2) stay editable;
                    // every other cell of this column, including rows added above, is set
                    // read-only.
                    if (i == 0 || i == 2)
                    {
                        dgv_Plans.Rows[i].Cells[cpt].ReadOnly = false;
                    }
                    else
                    {
                        dgv_Plans.Rows[i].Cells[cpt].ReadOnly = true;
                    }
                }

                // Colisage columns also lock the count row, so only the comment can be edited.
                if (tmpStruct is om_Colisage)
                {
                    dgv_Plans.Rows[2].Cells[cpt].ReadOnly = true;
                }

            }
            catch (Exception ex)
            {
                // The report carries the message, the inner exception and the stack trace; it is
                // shown first, then passed to PushError.
                NoemiError err = new NoemiError(maRM.GetString("Erreur2"), "\nNoemi.FM_Tableau.RemplirStructDgvPlans()", ex.Message + "\n" + ex.InnerException + "\n" + ex.StackTrace);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Permet de charger le contenu d'un matériel dans sa case
        /// </summary>
        private void ChargerDgvPlans()
        {
            // Fills the grid column by column, one per structure in MaListe.MesStructures, so
            // dgv_Plans must already have at least that many columns and at least four rows. An
            // exception in the shared rows here ends the whole load and is reported below.
            // Failures inside RemplirStructDgvPlans are caught there, and the loop goes on.
            try
            {
                for (int i = 0; i < MaListe.MesStructures.Count; i++)
                {


                    //Titre
                    dgv_Plans.Rows[0].Cells[i].Value = this.MaListe.MesStructures[i].Commentaire;


                    //Capacité
                    dgv_Plans.Rows[1].Cells[i].Value = this.MaListe.MesStructures[i].NomMateriel.ToString();
                    // The material name row receives a centred bold 8-point Arial font and the
                    // structure's own fore and back colours.
                    dgv_Plans.Rows[1].Cells[i].Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    dgv_Plans.Rows[1].Cells[i].Style.Font = new Font("Arial", 8, FontStyle.Bold);
                    dgv_Plans.Rows[1].Cells[i].Style.ForeColor = MaListe.MesStructures[i].ForeColor;
                    dgv_Plans.Rows[1].Cells[i].Style.BackColor = MaListe.MesStructures[i].BackColor;
                    //Nb Structures
                    dgv_Plans.Rows[2].Cells[i].Value = MaListe.MesStructures[i].NbStructures.ToString();

                    // afficher hauteur
                    bool dejaCharger = false;
                    // When the structure asks for a height, the value goes to the row tagged
                    // Hauteur, which every column shares; that row is inserted at index 4 the
                    // first time any column needs it.
                    if (MaListe.MesStructures[i].AfficherHauteur == true)
                    {
                        string hauteurAffi;
                        if (MaListe.MesStructures[i] is om_TaldaNor)
                        {
                            // The height source depends on type: the fork height for TaldaNor,
                            // the plain height for Pylone, and the floor height for every other
                            // type. Each value is rounded to two decimals, so 2.456 shows as
                            // "2.46m".
                            hauteurAffi = (Math.Round(((om_TaldaNor)MaListe.MesStructures[i]).HauteurFFourche, 2)) + "m";
                        }
                        else if (MaListe.MesStructures[i] is om_Pylone)
                        {
                            hauteurAffi = (Math.Round((double)((om_Pylone)MaListe.MesStructures[i]).hauteur, 2)) + "m";
                        }
                        else
                        {
                            hauteurAffi = Math.Round((double)MaListe.MesStructures[i].HauteurPlancher, 2) + "m";
                        }


                        // Every row visited before the match must carry a tag, since ToString is
                        // called on it; a null tag throws and ends the load.
                        foreach (DataGridViewRow row in dgv_Plans.Rows)
                        {
                            if (row.HeaderCell.Tag.ToString() == "Hauteur")
                            {
                                row.Cells[i].Value = hauteurAffi;
                                dejaCharger = true;
                                break;
                            }
                        }

                        if (!dejaCharger)
                        {
                            // Inserting at 4 pushes every lower row down by one, including
                            // type-specific groups; those groups are found again by tag, so their
                            // internal offsets still hold.
                            dgv_Plans.Rows.Insert(4, new DataGridViewRow());
                            dgv_Plans.Rows[4].HeaderCell.Value = maRM.GetString("Hauteur");
                            dgv_Plans.Rows[4].HeaderCell.Tag = "Hauteur";
                            dgv_Plans.Rows[4].DefaultCellStyle.BackColor = Color.White;
                            dgv_Plans.Rows[4].Cells[i].Value = hauteurAffi;
                            dejaCharger = true;
                        }
                    }

                    // Affciher longueur Largeur
                    if (MaListe.MesStructures[i].AfficherLongueurLargeur == true)
                    {
                        // The length/width row is shared the same way as the height row, through
                        // the tag LongLarg.
                        bool dead = false;
                        foreach (DataGridViewRow row in dgv_Plans.Rows)
                        {
                            if (row.HeaderCell.Tag.ToString() == "LongLarg")
                            {
                                row.Cells[i].Value = MaListe.MesStructures[i].getStrLongLarg();
                                dead = true;
                                break;
                            }
                        }
                        // A new length/width row goes at index 4, or at 5 when this structure
                        // showed a height. For example, with Hauteur at 4, LongLarg lands at 5 and
                        // the former row 5 moves to 6.
                        int rowCpt = 4;
                        if (dejaCharger)
                            rowCpt++;

                        if (!dead)
                        {
                            dgv_Plans.Rows.Insert(rowCpt, new DataGridViewRow());
                            dgv_Plans.Rows[rowCpt].HeaderCell.Value = maRM.GetString("LongLarg");
                            dgv_Plans.Rows[rowCpt].HeaderCell.Tag = "LongLarg";
                            dgv_Plans.Rows[rowCpt].DefaultCellStyle.BackColor = Color.White;
                            dgv_Plans.Rows[rowCpt].Cells[i].Value = MaListe.MesStructures[i].getStrLongLarg();
                        }


                    }


                    // Type-specific rows are filled after the shared ones, so blanking the height
                    // row at index 4 there overrides the value written above.
                    RemplirStructDgvPlans(MaListe.MesStructures[i], i);
                }

                // Runs once, after every column has been filled.
                nettoyezDgvPlans();
            }
            catch (Exception ex)
            {
                // Unlike the report in RemplirStructDgvPlans, only the exception message is passed
                // on.
                NoemiError err = new NoemiError(maRM.GetString("Erreur3"), "\nNoemi.FM_Tableau.ChargerDgvPlans()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }
    }
}

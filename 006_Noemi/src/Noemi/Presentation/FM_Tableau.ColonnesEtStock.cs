/*
 * Builds the summary panel of the main form, manages one grid column with its three buttons per
 * structure, and writes the user's prices, references and pieces back to disk when asked.
 * Structures live in MaListe.MesStructures, and their order must match both the dgv_Plans columns
 * and the groups of three buttons in pan_boutons. Stock and site-balance imports overwrite the
 * trailing empty structure and then append a new one, so the list keeps ending with an empty
 * column. Most edits end with a refresh such as RemplirResume or majTableau. WndProc lets another
 * process ask the form to load a list or a file.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Resources;
using System.IO;
using Noemi.Presentation;
using Noemi.Presentation.Activ;
using Noemi.Utilitaires;
using Noemi.Persistance;
using Noemi.Metier;
using static Noemi.Utilitaires.Culture;
using System.Drawing;

namespace Noemi.Presentation
{
    /// <summary>
    /// form principal page d'accueil
    /// </summary>
    public partial class FM_Tableau : Form
    {
        /// <summary>
        /// raffraichit les prix / poids du formulaire
        /// </summary>
        private void RemplirResume()
        {
            // Any failure while parsing the text boxes or filling the labels is reported through
            // NoemiError, which is both shown and pushed. The labels then keep whatever values
            // were already written.
            try
            {
                // update total
                if (MaListe.MesStructures.Count != 0)
                {
                    // Under the EN culture the euro sign is written by hand after an N2 number.
                    // Under every other culture the C format uses that culture's currency symbol.
                    bool sys = CurrentIsEN();
                    // The total weight is rounded to whole kilograms, and the price-per-tonne
                    // estimate further down also uses this rounded value.
                    int poidsTotal = ((int)(Math.Round(MaListe.PoidsTotal())));
                    if (poidsTotal < 1000)
                    {
                        this.lb_PoidsTotal.Text = poidsTotal.ToString() + " kg";
                    }
                    else
                    {
                        // Example: 1234 kg gives 1234 / 1000 = 1.234, rounded to 1.23, and is
                        // shown as "1.23 t" with the current culture's decimal separator.
                        this.lb_PoidsTotal.Text = Math.Round((decimal)poidsTotal / 1000, 2).ToString() + " t";
                    }
                    decimal prixVenteHT = MaListe.PrixVente();
                    // Prefixing "0" turns an empty box into "0". Both '.' and ',' are mapped to
                    // the culture separator, so "12.5" and "12,5" both give 12.5, and "012.5"
                    // still gives 12.5.
                    decimal transportVenteHT = Convert.ToDecimal("0" + tb_TransportVente.Text.Replace(".", Separateur).Replace(",", Separateur));
                    decimal prixTotalVenteHT = prixVenteHT + transportVenteHT;
                    if (sys)
                        this.lb_Vente.Text = string.Format("{0:N2} €", prixTotalVenteHT);
                    else
                        this.lb_Vente.Text = string.Format("{0:C}", prixTotalVenteHT);
                    // The discount line is only recomputed when the total is non-zero. On a zero
                    // total the reduced-price label and the font keep their previous state.
                    if (prixTotalVenteHT != 0)
                    {
                        decimal remiseVente = Convert.ToDecimal("0" + tb_RemiseVente.Text.Replace(".", Separateur).Replace(",", Separateur));
                        if (remiseVente != 0)
                        {
                            // The discount is a percentage of the goods price only, and transport
                            // is added after it. Example: price 1000, discount 10 and transport 50
                            // give 1000 × 0.9 + 50 = 950.
                            decimal prixVenteReduit = ((prixVenteHT * ((decimal.One - (remiseVente / 100)))) + transportVenteHT);
                            if (sys)
                                this.lb_PrixVenteReduit.Text = string.Format("{0:N2} €", Math.Round(prixVenteReduit, 2));
                            else
                                this.lb_PrixVenteReduit.Text = string.Format("{0:C}", Math.Round(prixVenteReduit, 2));
                            // When a discounted price is shown, the gross total returns to regular
                            // weight. With no discount the gross total is shown in bold as the
                            // figure that applies.
                            this.lb_Vente.Font = new System.Drawing.Font(this.lb_Vente.Font, System.Drawing.FontStyle.Regular);
                        }
                        else
                        {
                            this.lb_PrixVenteReduit.Text = "";
                            this.lb_Vente.Font = new System.Drawing.Font(this.lb_Vente.Font, System.Drawing.FontStyle.Bold);
                        }
                    }

                    // The rental block repeats the sale logic using the rental price, the rental
                    // transport box and the rental discount box.
                    decimal prixLocHT = MaListe.PrixLocation();
                    decimal transportLocHT = Convert.ToDecimal("0" + tb_TransportLoc.Text.Replace(".", Separateur).Replace(",", Separateur));
                    decimal prixTotalLocHT = prixLocHT + transportLocHT;
                    if (sys)
                        this.lb_Location.Text = string.Format("{0:N2} €", prixTotalLocHT);
                    else
                        this.lb_Location.Text = string.Format("{0:C}", prixTotalLocHT);
                    if (prixTotalLocHT != 0)
                    {
                        decimal remiseLoc = Convert.ToDecimal("0" + tb_RemiseLoc.Text.Replace(".", Separateur).Replace(",", Separateur));
                        if (remiseLoc != 0)
                        {
                            // Example: rental 400, discount 25 and transport 30 give 400 × 0.75 +
                            // 30 = 330.
                            decimal prixLocReduit = ((prixLocHT * ((decimal.One - (remiseLoc / 100)))) + transportLocHT);
                            if (sys)
                                this.lb_PrixlocReduit.Text = string.Format("{0:N2} €", Math.Round(prixLocReduit, 2));
                            else
                                this.lb_PrixlocReduit.Text = string.Format("{0:C}", Math.Round(prixLocReduit, 2));
                            this.lb_Location.Font = new System.Drawing.Font(lb_Location.Font, System.Drawing.FontStyle.Regular);
                        }
                        else
                        {
                            this.lb_PrixlocReduit.Text = "";
                            this.lb_Location.Font = new System.Drawing.Font(lb_Location.Font, System.Drawing.FontStyle.Bold);
                        }
                    }

                    decimal ratio = Convert.ToDecimal("0" + tb_Ratio.Text.Replace(".", Separateur).Replace(",", Separateur));
                    decimal prixTransportTonne = Convert.ToDecimal("0" + tb_TransportPrixTonne.Text.Replace(".", Separateur).Replace(",", Separateur));
                    // Example: a rounded weight of 2500 kg, a ratio of 300 and a transport cost of
                    // 20 per tonne give 2.5 × 300 + 20 = 770.
                    decimal prixTonneEstime = ((decimal)poidsTotal / 1000) * ratio + prixTransportTonne;
                    if (sys)
                        this.lb_PrixTonne.Text = string.Format("{0:N2} €", prixTonneEstime);
                    else
                        this.lb_PrixTonne.Text = string.Format("{0:C}", prixTonneEstime);
                }
                else
                {
                    // With no structures, the labels and both discount boxes are cleared. The
                    // price-per-tonne label is left as it was.
                    this.lb_PoidsTotal.Text = "";
                    this.lb_Vente.Text = "";
                    this.lb_Location.Text = "";
                    this.lb_PrixlocReduit.Text = "";
                    this.tb_RemiseLoc.Text = "";
                    this.lb_PrixVenteReduit.Text = "";
                    this.tb_RemiseVente.Text = "";
                }

                // isFacadier becomes true as soon as any structure is an om_Facadier. hasCompoOnly
                // stays true only if each structure is an om_Colisage, an om_Facadier or has
                // ListeVide set.
                bool isFacadier = false;
                bool hasCompoOnly = true;
                for (int i = 0; i < MaListe.MesStructures.Count; i++)
                {
                    decimal poidsUnitaire = MaListe.MesStructures[i].PoidsStructure;
                    decimal poidsTotalStructure = MaListe.MesStructures[i].PoidsTotalStructure;

                    string poidsMailleUnit = "";
                    string poidsMailleLambda = "";
                    if (poidsUnitaire < 1000)
                    {
                        poidsMailleUnit = Math.Round(poidsUnitaire).ToString() + "kg" + " / ";
                    }
                    else
                    {
                        poidsMailleUnit = Math.Round(poidsUnitaire / 1000, 2).ToString() + "t" + " / ";
                    }
                    if (poidsTotalStructure < 1000)
                    {
                        poidsMailleLambda = Math.Round(poidsTotalStructure).ToString() + "kg";
                    }
                    else
                    {
                        poidsMailleLambda = Math.Round(poidsTotalStructure / 1000, 2).ToString() + "t";
                    }
                    // Row 3 of dgv_Plans holds each column's weight as "unit / total", for example
                    // "850kg / 1.7t". Column i must exist for every structure i.
                    dgv_Plans.Rows[3].Cells[i].Value = poidsMailleUnit + poidsMailleLambda;

                    if (MaListe.MesStructures[i] is om_Facadier)
                        isFacadier = true;
                    if (!(MaListe.MesStructures[i] is om_Colisage) && !(MaListe.MesStructures[i] is om_Facadier) && !(MaListe.MesStructures[i].ListeVide))
                        hasCompoOnly = false;
                }
                // The rental controls are hidden only when at least one façade structure exists
                // and nothing else carries pieces. An empty list leaves isFacadier false, so the
                // controls stay visible.
                lb_Location.Visible = !(isFacadier && hasCompoOnly);
                tb_TransportLoc.Visible = !(isFacadier && hasCompoOnly);
                lb_PrixlocReduit.Visible = !(isFacadier && hasCompoOnly);
                tb_RemiseLoc.Visible = !(isFacadier && hasCompoOnly);
                label5.Visible = !(isFacadier && hasCompoOnly);
                label10.Visible = !(isFacadier && hasCompoOnly);
            }
            catch (Exception e)
            {
                // The message, inner exception and stack trace are joined into the detail text of
                // the error.
                NoemiError err = new NoemiError(maRM.GetString("ErreurMajPoidTarif"), "\nNoemi.Présentation.FM_Tableau.RemplirResume()", e.Message + "\n" + e.InnerException + "\n" + e.StackTrace);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Ajout les 2 boutons nouveau et suppr
        /// </summary>
        /// <param name="index">index de la colonne a créée, de la structure</param>
        private void AjouterColonneVide(int index)
        {
            // ajout les 3 case décomptes de pièces par structures
            AjoutColonnesDecpte(index);

            // création des boutons
            AjoutBouton(MaListe.MesStructures.Count);

            // The new structure counts once and has an empty material name. It shares the form's
            // piece collection and the list's counter object.
            om_Structure uneStruct = new om_Structure(index, this.Piece_collec_All, this.MaListe.MonDecompte);
            uneStruct.NbStructures = decimal.One;
            uneStruct.NomMateriel = "";
            // Inserting in the middle shifts the later structures, so majNomStructures is run to
            // rename them for their new positions. Appending at the end needs no renaming.
            if (index < MaListe.MesStructures.Count)
            {
                this.MaListe.MesStructures.Insert(index, uneStruct);
                this.MaListe.majNomStructures();
            }
            else
                this.MaListe.MesStructures.Add(uneStruct);
        }

        /// <summary>
        /// s'occupent d'afficher les boutons de ventiliation des plans en 2D/3D
        /// </summary>
        /// <param name="index">index de la colonne</param>
        private void AjoutBouton(int index)
        {
            #region Variable
            // The first button group sits at x = 0. Each later group is placed 80 px to the right
            // of the previous group's green button.
            int pos_left = 0;
            #endregion

            if (index > 0)
            {
                // calcul position = position boutons adjacent (index -1) + 80 px
                foreach (Control ctrl in pan_boutons.Controls)
                {
                    // Only the bt_Vert button of the previous group is used as the anchor. Its Tag
                    // holds the column index as an int.
                    if (ctrl.Tag != null && (int)ctrl.Tag == (index - 1) && ctrl.Name.Contains("bt_Vert"))
                    {
                        pos_left = ctrl.Location.X + 80;
                        break;
                    }
                }
            }

            Button newbtn = new Button();
            // Button names and labels come from incrementLetter(index + 1), so the index-th column
            // gets the label that incrementLetter gives for index + 1.
            newbtn.Name = "bt_Vert" + ToolBox.incrementLetter(index + 1);
            tt_BT.SetToolTip(newbtn, maRM.GetString("InfoClicDroit"));
            newbtn.TextAlign = ContentAlignment.BottomRight;
            newbtn.Text = ToolBox.incrementLetter(index + 1);
            // The first 25 columns (index 0 to 24) use a 12 pt label, and later columns use 10 pt.
            newbtn.Font = new System.Drawing.Font(newbtn.Font.FontFamily, index < 25 ? 12 : 10, System.Drawing.FontStyle.Bold);
            newbtn.Image = global::Noemi.Properties.Resources.plus;
            newbtn.ImageAlign = ContentAlignment.TopLeft;
            newbtn.ContextMenuStrip = CM_Options;
            newbtn.Size = new System.Drawing.Size(40, 35);
            newbtn.FlatStyle = FlatStyle.Flat;
            // Tag stores the column index, and the click handlers and the positioning loop above
            // read it back as an int.
            newbtn.Tag = index;
            newbtn.ForeColor = System.Drawing.Color.Green;
            newbtn.BackColor = System.Drawing.Color.White;
            newbtn.Location = new Point(pos_left, 0);
            newbtn.Click += new EventHandler(bt_nouveau_Click);
            newbtn.MouseDown += new MouseEventHandler(bt_nouveau_MouseDown);
            pan_boutons.Controls.Add(newbtn);

            // The remove button sits right beside the add/edit button at pos_left + 40. Together
            // the two fill the 80 px slot of one column.
            Button newbtn2 = new Button();
            newbtn2.Name = "bt_Suppr" + ToolBox.incrementLetter(index + 1);
            newbtn2.Size = new System.Drawing.Size(40, 35);
            newbtn2.Location = new Point(pos_left + 40, 0);
            newbtn2.FlatStyle = FlatStyle.Flat;
            newbtn2.Tag = index;
            newbtn2.BackColor = System.Drawing.Color.White;
            newbtn2.Image = global::Noemi.Properties.Resources.moins;
            newbtn2.ImageAlign = ContentAlignment.MiddleCenter;
            newbtn2.Click += new EventHandler(bt_Suppr_Click);
            pan_boutons.Controls.Add(newbtn2);

            // The plan-type button sits on a second row at y = 35. It spans the full 80 px width
            // and starts hidden.
            Button newbtn3 = new Button();
            newbtn3.Name = "bt_Plan3D" + ToolBox.incrementLetter(index + 1);
            newbtn3.Size = new System.Drawing.Size(80, 28);
            newbtn3.Text = maRM.GetString("TypePlan");
            newbtn3.FlatStyle = FlatStyle.Flat;
            newbtn3.Tag = index;
            newbtn3.ContextMenuStrip = CM_Options;
            newbtn3.BackColor = System.Drawing.Color.White;
            newbtn3.Location = new Point(pos_left, 35);
            newbtn3.Click += new EventHandler(bt_Plan3D_Click);
            newbtn3.MouseDown += new MouseEventHandler(bt_Plan3D_MouseDown);
            newbtn3.Visible = false;
            pan_boutons.Controls.Add(newbtn3);
        }

        /// <summary>
        /// Maj des images des boutons nouveaux
        /// </summary>
        private void majImageBoutonPlans()
        {
            // This relies on pan_boutons holding only Buttons, added three per structure in the
            // order green, remove, plan. The first button of each group is then at a position that
            // is a multiple of 3, and a / 3 gives its structure index.
            int a = 0;
            foreach (Button ctrl in pan_boutons.Controls)
            {
                if (a % 3 == 0)//on modfie les images que chaque 3 boutons (il y en a 3 par structure)
                {
                    // A loaded structure shows the edit image and an empty one shows the plus
                    // image. A locked structure turns its button IndianRed, and all others get a
                    // white background.
                    if (MaListe.MesStructures[(a / 3)].loaded)
                        ctrl.Image = global::Noemi.Properties.Resources.modifStructure;
                    else
                        ctrl.Image = global::Noemi.Properties.Resources.plus;
                    if (MaListe.MesStructures[(a / 3)].isLock)
                        ctrl.BackColor = System.Drawing.Color.IndianRed;
                    else
                        ctrl.BackColor = System.Drawing.Color.White;
                }
                a += 1;
            }
        }

        private void copier(int index)
        {
            // Only a copy is kept as copyStruct, so later edits to the source column do not change
            // what gets pasted.
            this.copyStruct = MaListe.MesStructures[index].copier();
        }
        private void coller(int index, om_Structure uneStructure)
        {
            //cas spécial de la structure de colisage on dit qu'elle n'est plus la structure de colisage
            if (MaListe.MesStructures[index] == @colisage)
                @colisage = null;

            // A further copy of the held structure is what goes into the list. The same copyStruct
            // can therefore be pasted again.
            om_Structure ova_StructuretoAdd = uneStructure.copier();
            // The list's remplacerStructure method puts the copy into the target slot, and
            // majCompteur then updates the counters from it.
            MaListe.remplacerStructure(index, ova_StructuretoAdd);
            ova_StructuretoAdd.majCompteur();

            // Pasting into the last column fills the trailing empty column, so a new empty column
            // is appended to take its place.
            if (index == (MaListe.MesStructures.Count - 1))
            {
                AjouterColonneVide((index + 1));
            }
        }
        private void collerListePieces(int index, om_Structure uneStructure)
        {
            //cas spécial de la structure de colisage on dit qu'elle n'est plus la structure de colisage
            if (MaListe.MesStructures[index] == @colisage)
                @colisage = null;

            // Same as coller, except that copierListePieces is called on the source instead of
            // copier.
            om_Structure ova_StructuretoAdd = uneStructure.copierListePieces();
            MaListe.remplacerStructure(index, ova_StructuretoAdd);
            ova_StructuretoAdd.majCompteur();

            if (index == (MaListe.MesStructures.Count - 1))
            {
                AjouterColonneVide((index + 1));
            }
        }

        /// <summary>
        /// refresh row somme des structures
        /// </summary>
        private void majTotalPiece()
        {
            // The Total column is looked up by name, so it must exist in dgv_Pieces.
            int indexGvr_PiecesStructureTotal = this.dgv_Pieces.Columns["Total"].Index;
            foreach (DataGridViewRow row in dgv_Pieces.Rows)
            {
                // Rows with no bound om_Piece are skipped.
                om_Piece cell = (om_Piece)row.DataBoundItem;
                if (cell != null)
                {
                    // A zero total is shown as an empty cell, not as 0.
                    if (cell.total == 0)
                        row.Cells[indexGvr_PiecesStructureTotal].Value = null;
                    else
                        row.Cells[indexGvr_PiecesStructureTotal].Value = cell.total;
                }
            }
        }

        /// <summary>
        /// maj de la structure colisage
        /// </summary>
        private void majColisage()
        {
            if (@colisage != null)
            {
                // The packing structure recounts its content from every structure in the list. An
                // open transport form is then refreshed from that new count.
                @colisage.decompteColisage(MaListe.MesStructures);
                if (this.fmTransport != null)
                {
                    this.fmTransport.majTransport();
                }
            }
        }

        /// <summary>
        /// maj des structures a isOnTotalStruct et calcul des structures
        /// </summary>
        private void majCalculatrice()
        {
            // Each structure whose material name is not "STOCK" is flagged isOnTotalStruct. STOCK
            // structures are not changed here.
            foreach (om_Structure uneStructure in MaListe.MesStructures)
            {
                if (uneStructure.NomMateriel != "STOCK")
                    uneStructure.isOnTotalStruct = true;
            }

            foreach (om_Structure uneStructure in MaListe.MesStructures)
            {
                if (uneStructure is om_CalculStructure)
                {
                    om_CalculStructure calculatrice = (om_CalculStructure)uneStructure;
                    // For a loaded calculator, its own counters are removed and the list's
                    // counters are cleaned before the operation is rebuilt from MaListe and
                    // recomputed.
                    if (calculatrice.loaded)
                    {
                        calculatrice.suppCompteur();
                        MaListe.cleanCompteur();
                    }
                    calculatrice.majOperation(this.MaListe);
                    calculatrice.calculerOperation();
                }
            }
        }

        /// <summary>
        /// remet les structures dans calcul structure
        /// </summary>
        private void reatribuerStructureCalcul()
        {
            foreach (om_Structure uneStructure in MaListe.MesStructures)
            {
                if (uneStructure is om_CalculStructure)
                {
                    om_CalculStructure calculatrice = (om_CalculStructure)uneStructure;
                    // operationChoisi decides which of the two calculation objects is pointed back
                    // at the current structures of MaListe. The other object is left unchanged.
                    if (calculatrice.operationChoisi == om_CalculStructure.typeOperation.operation)
                        calculatrice.operation.reatribuerStructure(MaListe);
                    else
                        calculatrice.maxCalcul.reatribuerStructure(MaListe);
                }
            }
        }

        /// <summary>
        /// supprimer dxf tempdu sous-dossier du dossier 'Temp' de NOEMI
        /// </summary>
        private void SupprimerDXFTemp()
        {
            // Only files directly inside Constante.tempPath are scanned, and only an exact ".dxf"
            // extension matches.
            var dir = Directory.GetFiles(Constante.tempPath);
            foreach (string file in dir)
            {
                if (Path.GetExtension(file) == ".dxf")
                {
                    // A file that cannot be deleted is skipped silently, and the loop goes on with
                    // the next one.
                    try
                    {
                        File.Delete(file);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
        }
        /// <summary>
        /// sauvegarde les prix reglé pendant la sessions
        /// </summary>
        private void SavePrixUser()
        {
            // The user is asked only while isSaveTarif is false. A "No" answer writes nothing.
            if (!isSaveTarif)
            {
                if (MessageBox.Show(maRM.GetString("EnregistrementTarifs"), maRM.GetString("Quitter"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    try
                    {
                        bd_Tarif tDatabaseWriter = new bd_Tarif();
                        // With isTarif set, the user prices are saved for pieces that carry a user
                        // sale or rental price. Otherwise the HT prices are saved for pieces with
                        // a positive sale or rental price.
                        if (this.isTarif) //sauvegarde PrixLocUser & PrixVenteUser
                        {
                            foreach (om_Piece uneP in Piece_collec_All)
                            {
                                if (uneP.isPrixLocUser || uneP.isPrixVenteUser)
                                {
                                    TarifPiece tPiece = new TarifPiece(uneP.Reference, uneP.PrixVenteUser, uneP.PrixLocUser);
                                    tDatabaseWriter.listTarifPiece.Add(tPiece);
                                }
                            }
                        }
                        else //sauvegarde PrixLocHT & PrixVenteHT
                        {
                            foreach (om_Piece uneP in Piece_collec_All)
                            {
                                if (uneP.PrixLocHT > 0 || uneP.PrixVenteHT > 0) //pieces non à zero à sauvegarder (default prix)
                                {
                                    TarifPiece tPiece = new TarifPiece(uneP.Reference, uneP.PrixVenteHT, uneP.PrixLocHT);
                                    tDatabaseWriter.listTarifPiece.Add(tPiece);
                                }
                            }
                        }
                        // Every collected piece price is written in one call to the user tariff
                        // file named by nomBddTarifUser.
                        bd_Tarif.ecrireTarif(nomBddTarifUser, tDatabaseWriter);
                    }
                    catch (Exception e)
                    {
                        NoemiError nErr = new NoemiError(e, "\nNoemi.Présentation.FM_Tableau.SavePrixUser()");
                        nErr.ShowError();
                        nErr.PushError();
                    }
                }
            }
        }
        /// <summary>
        /// sauvegarde les ref GAE sur le poste en cours dans le fichier refuser.xml
        /// </summary>
        private void SaveRefUser()
        {
            // This follows the same pattern as SavePrixUser. Only pieces flagged isRefUser are
            // written, each as a pair of its reference and its user reference.
            if (!isSaveRef)
            {
                if (MessageBox.Show(maRM.GetString("EnregistrementRef"), maRM.GetString("Quitter"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    try
                    {
                        bd_Ref dataBase = new bd_Ref();
                        foreach (om_Piece uneP in Piece_collec_All)
                        {
                            if (uneP.isRefUser)
                            {
                                RefPiece refPiece = new RefPiece(uneP.Reference, uneP.RefUser);
                                dataBase.listRefPiece.Add(refPiece);
                            }
                        }
                        bd_Ref.ecrireRef(nomBddRefUser, dataBase);
                    }
                    catch (Exception ex)
                    {
                        NoemiError nErr = new NoemiError(ex, "\nNoemi.Présentation.FM_Tableau.SaveRefUser()");
                        nErr.ShowError();
                        nErr.PushError();
                    }
                }
            }
        }

        /// <summary>
        /// affiche le formulaire formGestionPiece et regénère les sources de données inferier
        /// </summary>
        private void ajouterPiece()
        {
            FM_GestionPieces formGestionPieces = new FM_GestionPieces(Piece_collec_All, Piece_collec_defaut, Piece_collec_user);
            // The dialog is modal, so the wait cursor and the rebuild below start only after it
            // closes.
            formGestionPieces.ShowDialog();
            Cursor = Cursors.WaitCursor;
            // Steps in order: refresh the piece combo box, then the grid's data source, then the
            // rows, then the filter. This lets the lookup below find the piece in the filtered,
            // sorted source.
            majCbbPieceCollec();
            majSourceDgvPieces();
            RemplirDgvPieces();
            filterRows();
            //update selection dgv_pieces
            if (formGestionPieces.SelectedPiece != null)
            {
                // The piece chosen in the dialog is found in SourceTrie by its reference, and the
                // grid then scrolls to it.
                int indexPiece = SourceTrie.Index(formGestionPieces.SelectedPiece.Reference);
                FocusPieceAjoutee(indexPiece);
            }
            dgv_Pieces.Focus();
            // User pieces are written to disk after every visit to the dialog, whether or not
            // anything was added.
            SavePieceUser();
            Cursor = Cursors.Default;

        }

        /// <summary>
        /// ecrit les Piece_collec_user sur le poste
        /// </summary>
        private void SavePieceUser()
        {
            try
            {
                // The full Piece_collec_user collection overwrites the file named by nomBddUser. A
                // failure is shown and pushed as a NoemiError.
                bd_Pieces.WritePieceUser(nomBddUser, Piece_collec_user);
            }
            catch (Exception ex)
            {
                NoemiError nErr = new NoemiError(ex, "\nNoemi.Présentation.FM_Tableau.SavePieceUser()");
                nErr.ShowError();
                nErr.PushError();
            }
        }



        /// <summary>
        /// force vérification nouvelle maj + mise en attente de vérification
        /// </summary>
        public void forcerMaj()
        {
            // Builds the target list with all five flags set to true and sets SetMajDispoReg to
            // false before the update is launched.
            update.creerListeTargets(true, true, true, true, true);
            update.SetMajDispoReg(false);
            update.lancerMaj();
        }

        /// <summary>
        /// Returns true when the form may close. The user is asked only when the list has
        /// structures and has not been saved.
        /// </summary>
        private bool isExit()
        {
            if (MaListe.isStructure)
            {
                if (!isSave)
                {
                    switch (MessageBox.Show(maRM.GetString("EnregistrementListe"), maRM.GetString("Quitter"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
                    {
                        case DialogResult.Cancel:
                            return false;
                        case DialogResult.Yes:
                            // The save handler is called directly with null arguments. If isSave
                            // is still false afterwards, the question is asked again through
                            // recursion, until the user saves, refuses or cancels.
                            menu_enregistrer_Click(null, null);
                            if (this.isSave)
                                return true;
                            else
                                return isExit();
                        case DialogResult.No:
                            return true;
                        // Any other dialog result is treated like "No" and lets the form close.
                        default:
                            return true;
                    }
                }
                else
                    return true;
            }
            else
                return true;
        }
        /// <summary>
        /// affichage de la form des licences
        /// </summary>
        private void showInfoLicence()
        {
            // The license dialog receives the activ object and is shown modally.
            FM_InfoLicence formInfolicence = new FM_InfoLicence(activ);
            formInfolicence.ShowDialog();
        }

        /// <summary>
        /// get le nom de fichier a exporter
        /// </summary>
        /// <returns></returns>
        private string getSaveFileName()
        {
            #region Variable
            string CheminExport = "";
            #endregion

            // The name joins client, site, file and plan, keeping only the non-empty fields, with
            // "-" before every part after the client. Example: client "A", site "B" and plan "D"
            // give "A-B-D". An empty client with site "B" gives "-B".
            if (!String.IsNullOrEmpty(this.tb_client.Text))
                CheminExport = CheminExport + this.tb_client.Text;
            if (!String.IsNullOrEmpty(this.tb_Chantier.Text))
                CheminExport = CheminExport + "-" + this.tb_Chantier.Text;
            if (!String.IsNullOrEmpty(this.tb_Dossier.Text))
                CheminExport = CheminExport + "-" + this.tb_Dossier.Text;
            if (!String.IsNullOrEmpty(this.tb_Plan.Text))
                CheminExport = CheminExport + "-" + this.tb_Plan.Text;
            return CheminExport;
        }

        /// <param name="message">message reçu d'un autre appli</param>
        [System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand,
             Flags = System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)]
        protected override unsafe void WndProc(ref Message message)
        {
            if (message.Msg == 0x004A) // WM_COPYDATA
            {
                Noemi.Utilitaires.MessageWin32.COPYDATASTRUCT cds = (Noemi.Utilitaires.MessageWin32.COPYDATASTRUCT)
                message.GetLParam(typeof(Noemi.Utilitaires.MessageWin32.COPYDATASTRUCT));
                // cbData is a byte count, so it is halved to get the number of UTF-16 characters
                // read from lpData.
                string strData = new string((char*)(void*)cds.lpData, 0, cds.cbData / 2);
                // The payload is split on ';' and empty entries are dropped, so ";;x" yields the
                // single argument "x".
                string[] arg = strData.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

                //Restaure window and bring it to front
                if (this.WindowState == FormWindowState.Maximized)
                {
                    // Switching to Minimized and straight back restores the window to its previous
                    // state and brings it to the front. A minimized window is opened maximized.
                    this.WindowState = FormWindowState.Minimized;
                    this.WindowState = FormWindowState.Maximized;
                }
                else if (this.WindowState == FormWindowState.Normal)
                {
                    this.WindowState = FormWindowState.Minimized;
                    this.WindowState = FormWindowState.Normal;
                }
                else
                {
                    this.WindowState = FormWindowState.Maximized;
                }

                // "dec" and "sync" are commands whose second argument is handed to the matching
                // loader. Any other first argument is taken as a list to open.
                if (arg[0] == "dec")
                {
                    ChargerScaffCadDec(arg[1]);
                }
                else if (arg[0] == "sync")
                {
                    ChargerScaffCadSync(arg[1]);
                }
                else
                {
                    // The list is loaded only if overwriteList agrees. It is then marked as saved,
                    // because it matches what was just read.
                    if (overwriteList())//demande de sauvegarde
                    {
                        chargerListe(arg[0]);
                        isSave = true;
                    }
                }

            }

            // Every message, including WM_COPYDATA, is still passed to the base form handler.
            base.WndProc(ref message);
        }


        #region Event

        /// <summary>
        /// ouvre le form de exigence globales
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void notificationsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Opens the notification consultation of the notifications object.
            notifications.consultationListeNotif();
        }

        /// <summary>
        /// invoke au thread de mise a jour de invoquer la methode de maj des 
        /// notfifications une fois le template maj
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void NotificationsListeChanged(object sender, EventArgs e)
        {
            // Invoke runs refreshNotifications on the UI thread and waits for it to finish,
            // because menu items must not be changed from the thread that raised the event.
            Invoke(new Action(refreshNotifications));
        }

        /// <summary>
        /// delegate de invokation depuis thread, maj le texte du menu notif
        /// </summary>
        private void refreshNotifications()
        {
            // With unseen notifications, the menu text shows their count in red. With none, the
            // text becomes a single space and only the text is changed.
            var count = notifications.nbNotifNonVue();
            if (count > 0)
            {
                this.notificationsToolStripMenuItem.Text = count.ToString();
                this.notificationsToolStripMenuItem.ForeColor = Color.Red;
            }
            else
            {
                this.notificationsToolStripMenuItem.Text = " ";
            }
            // The notifications object then fills the menu item's drop-down entries.
            notifications.completerListeTools(this.notificationsToolStripMenuItem);
        }

        private void maj_listes_pieces_defaut()
        {
            // The order matters. Profiles are reloaded from cheminBddProfil, menageDePrintemps
            // runs on the default pieces against the full collection, the defaults are merged into
            // the full collection, and the user references are added to the defaults last.
            majListePieceProfil(cheminBddProfil);
            Piece_collec_defaut.menageDePrintemps(Piece_collec_All);
            Piece_collec_All.mergeListeCollecPieces(Piece_collec_defaut);
            Piece_collec_defaut.addRefUserList(Piece_collec_user);
        }

        private string GetBasePays()
        {
            // Maps the current culture to a file suffix, checking EN, then BR, then NL. Example:
            // BR gives "-BR.xml", and any other culture gives plain ".xml".
            if (CurrentIsEN())
                return "-EN.xml";
            if (CurrentIsBR())
                return "-BR.xml";
            if (CurrentIsNL())
                return "-NL.xml";
            return ".xml";
        }
        #endregion

        #region Functions

        /// <summary>
        /// affiche le form des profils
        /// </summary>
        private void ParametrerProfil()
        {
            try
            {
                // The profile dialog is modal. Afterwards the default piece lists and the piece
                // grid are rebuilt in the same order as in ajouterPiece.
                FM_ListeProfils listeProfils = new FM_ListeProfils(cheminBddProfil, this.Piece_collec_All);
                listeProfils.ShowDialog();
                maj_listes_pieces_defaut();
                majSourceDgvPieces();
                RemplirDgvPieces();
                filterRows();
            }
            catch (Exception ex)
            {
                // Any failure, in the dialog or in the rebuild, is reported with its message,
                // inner exception and stack trace.
                NoemiError nErr = new NoemiError(maRM.GetString("Erreur2"), "\nNoemi.ParametrerProfil()",
                                                ex.Message + "\n" + ex.InnerException + "\n" + ex.StackTrace);
                nErr.ShowError();
                nErr.PushError();
            }
        }


        /// <summary>
        /// demarre l'excel noemi
        /// </summary>
        private void OuvrirNoemiExcel()
        {
            this.Cursor = Cursors.WaitCursor;
            // The wait cursor stays on while startNOEMI runs, and the form is minimized
            // afterwards.
            NoemiExcel xl = new NoemiExcel();
            xl.startNOEMI();
            this.Cursor = Cursors.Default;
            WindowState = FormWindowState.Minimized;
        }

        private void showExportGAE2(bool isPrepa)
        {
            // Export needs pingAlaska to succeed and the list to hold structures. Otherwise a
            // message is shown and nothing is opened.
            if (ToolBox.pingAlaska())
            {
                if (!MaListe.isStructure)
                {
                    MessageBox.Show(maRM.GetString("InfoGAE"), maRM.GetString("AucuneListeSélectionnee"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return;
                }
                GAE2_ChoixStruct GAE2ChoixStructForm = new GAE2_ChoixStruct(MaListe, isPrepa);
                // The discount box texts are passed unparsed, before initCbStruct runs and before
                // the dialog is shown modally.
                GAE2ChoixStructForm.remiseVente = this.tb_RemiseVente.Text;
                GAE2ChoixStructForm.remiseLoc = this.tb_RemiseLoc.Text;
                GAE2ChoixStructForm.initCbStruct();
                GAE2ChoixStructForm.isPrepa = isPrepa;
                GAE2ChoixStructForm.ShowDialog();
                // After the dialog closes, the observations box is reloaded from MaListe, because
                // the dialog works on the same list object.
                this.tb_Observations.Text = MaListe.observations;
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionSCAFF"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
        }

        // Méthode pour obtenir la MaListe mise à jour au moment de l'appel du lambda.
        private om_Liste GetUpdatedOmListe()
        {
            return MaListe; // MaListe sera évalué au moment de l'appel
        }

        /// <summary>
        /// affiche le stock gae2
        /// </summary>
        private void showStockGAE2()
        {
            if (ToolBox.pingAlaska())
            {
                try
                {
                    if (!MaListe.isStructure)
                    {
                        MessageBox.Show(maRM.GetString("InfoGAE"), maRM.GetString("AucuneListeSélectionnee"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        return;
                    }
                    // The stock form gets a copy of SourceTrie and a delegate to
                    // GetUpdatedOmListe. It is shown non-modally, so the list it reads may change
                    // while it stays open.
                    var fMstock = new FM_Stock(this.SourceTrie.Copie(), GetUpdatedOmListe);
                    fMstock.OnStockUpdated += (isLoc, listStock, listeMagasinsSelectionnes, isVente, isLocChantier) =>
                    {
                        // On each stock update, the chosen stock columns are inserted and the
                        // whole table is refreshed.
                        insererStock(listeMagasinsSelectionnes, listStock, isLoc, isVente, isLocChantier);
                        majTableau();
                    };
                    fMstock.Show();

                }
                catch (Exception e)
                {
                    MessageBox.Show(e.Message);
                }

            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionSCAFF"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

        }

        private void insererStructureVide()
        {
            // A new column is appended only when the last structure is not empty, so repeated
            // calls add at most one trailing empty column. At least one structure must exist.
            if (!this.MaListe.MesStructures[this.MaListe.MesStructures.Count - 1].ListeVide)
            {
                AjouterColonneVide(this.MaListe.MesStructures.Count);
            }
        }

        private void insererStock(List<InfoMagasin> listeMagasins, List<PieceStock> listeQuantiteTotale, bool isLoc, bool isVente, bool isLocChantier)
        {
            // Insertion starts at the last structure, which is expected to be the trailing empty
            // column. Each insert overwrites that slot, a fresh empty column is appended, and the
            // index moves onto it.
            int index = MaListe.MesStructures.Count()-1;
            if(isLoc || isLocChantier)
            {
                // isLocChantier also creates the total rental column, because that call passes
                // isLoc = true.
                insererStructureStock(listeQuantiteTotale,null, index,true,true,false, false);
                insererStructureVide();
                index++;
            }
            if(isVente)
            {
                insererStructureStock(listeQuantiteTotale,null, index,true,false,true, false);
                insererStructureVide();
                index++;
            }
            if(isLocChantier)
            {
                insererStructureStock(listeQuantiteTotale,null, index,true,false,false, true);
                insererStructureVide();
                index++;
            }

            // Per-store columns are added only when more than one store was chosen. Example:
            // rental and sale over two stores give total rental, total sale, store 1 rental, store
            // 1 sale, store 2 rental and store 2 sale, followed by an empty column.
            if(listeMagasins.Count > 1)
            {
                foreach(var magasin in listeMagasins)
                {
                    if (isLoc||isLocChantier)
                    {
                        insererStructureStock(null, magasin, index, false, true, false , false);
                        insererStructureVide();
                        index++;
                    }
                    if (isVente)
                    {
                        insererStructureStock(null, magasin, index, false, false, true, false);
                        insererStructureVide();
                        index++;
                    }
                    if (isLocChantier)
                    {
                        insererStructureStock(null, magasin, index, false, false, false, true);
                        insererStructureVide();
                        index++;
                    }
                }
            }
        }

        private void insererStructureSoldeChantier(AffaireSoldeChantier affaireSoldeChantier, int index)
        {
            List<PieceSoldeChantier> listePieceSoldeChantier = affaireSoldeChantier.listePieceSoldeChantier;
            // The site-balance structure replaces the structure at index and is marked non-empty
            // so that insererStructureVide appends after it.
            var structure = new om_Structure(index, this.Piece_collec_All, this.MaListe.MonDecompte);
            structure.NomMateriel = "AFISL";
            structure.Commentaire = maRM.GetString("SoldeAffaire");
            structure.numAffaire = affaireSoldeChantier.numAffaire;
            structure.dateAffaire = affaireSoldeChantier.date;
            structure.ListeVide = false;
            
            
            this.MaListe.remplacerStructure(index, structure);
            foreach (var pieceSoldeChantier in listePieceSoldeChantier)// qte soldé
            {
                // The balance quantity is parsed as a double and cut to an int, so "3.0" gives 3.
                // Double.Parse follows the current culture.
                var qteSolde = (int)Double.Parse(pieceSoldeChantier.pieceSolde);
                decimal poidsSolde =  new decimal();
                // A weight is taken from the data only for references starting with "NC". Every
                // other piece is added with a weight of zero.
                if (pieceSoldeChantier.pieceReference.Substring(0,2) == "NC")
                {
                    poidsSolde = decimal.Parse(pieceSoldeChantier.piecePoids);
                }
                structure.addPieceCompteurs(pieceSoldeChantier.pieceReference, pieceSoldeChantier.pieceLibelle, poidsSolde, 0, qteSolde);
            }
            insererStructureVide();
        }
   
        private void insererStructureStock(List<PieceStock> listeQuantiteTotale, InfoMagasin infoMag , int index, bool isTotal,bool isLoc,bool isVente, bool isChantier)
        {

            // isTotal picks the combined quantities, and infoMag is then not used. Otherwise the
            // store's own list is used, and listeQuantiteTotale may be null.
            List<PieceStock> pieceStockAInserer = new List<PieceStock>();
            if(isTotal)
            {
                pieceStockAInserer = listeQuantiteTotale;
            }
            else
            {
                pieceStockAInserer = infoMag.listePieceStock;
            }

            var structure = new om_Structure(index, this.Piece_collec_All, this.MaListe.MonDecompte);
            // NbStructures is zero and NomMateriel is "STOCK". majCalculatrice checks that name
            // and leaves such structures out when it sets isOnTotalStruct.
            structure.NbStructures = decimal.Zero;
            structure.NomMateriel = "STOCK";
            // The comment line records the kind of stock, the store name when one is used, and the
            // time of insertion. The flags are tested in the order rental, sale, site.
            if (isTotal)
            {
                if(isLoc)
                {
                    structure.Commentaire = "STD Loc Total " + DateTime.Now.ToString();
                }
                else if(isVente)
                {
                    structure.Commentaire = "STD Vente Total " + DateTime.Now.ToString();
                }
                else if(isChantier)
                {
                    structure.Commentaire = "STD Chantier Total " + DateTime.Now.ToString();
                }
            }
            else
            {
                if(isLoc)
                {
                    structure.Commentaire = "STD Loc " + infoMag.nomMagasin + " " + DateTime.Now.ToString();
                }
                else if (isVente)
                {
                    structure.Commentaire = "STD Vente " + infoMag.nomMagasin + " " + DateTime.Now.ToString();
                }
                else if(isChantier)
                {
                    structure.Commentaire = "STD Chantier " + infoMag.nomMagasin + " " + DateTime.Now.ToString();
                }
                
            }
            
            structure.ListeVide = false;
            // The structure is put in the list before its pieces are added, so the counters are
            // filled through the structure already placed at index.
            this.MaListe.remplacerStructure(index, structure);

            // Each piece is added with zero weight, and its quantity is the stock figure for the
            // chosen kind. Only the first true flag among rental, sale and site is used.
            foreach (var pieceSto in pieceStockAInserer)
            {
                if(isLoc)
                {
                    structure.addPieceCompteurs(pieceSto.pieceReference, pieceSto.pieceLibelle, 0.0M, 0, pieceSto.pieceStockLoc);
                }
                else if (isVente)
                {
                    structure.addPieceCompteurs(pieceSto.pieceReference, pieceSto.pieceLibelle, 0.0M, 0, pieceSto.pieceStockVente);
                }
                else if (isChantier)
                {
                    structure.addPieceCompteurs(pieceSto.pieceReference, pieceSto.pieceLibelle, 0.0M, 0, pieceSto.pieceStockChantier);
                }

            }
        }




        private void changerTarifsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Changing tariffs needs pingAlaska to succeed. If it fails, an information message is
            // shown instead.
            if (ToolBox.pingAlaska())
            {
                try
                {
                    FM_MajTarif formPrixDate = new FM_MajTarif(this.datePrix, this.tarifsGae);
                    // The tariffs are reloaded and the table refreshed only when the dialog
                    // returns OK. An exception is shown as a plain message box.
                    if (formPrixDate.ShowDialog() == DialogResult.OK)
                    {
                        maj_tarif();
                        majTableau();
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionSCAFF"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

        }
        #endregion
    }
}

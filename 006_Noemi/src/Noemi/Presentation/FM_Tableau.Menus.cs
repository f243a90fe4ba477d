/*
 * Holds the part of the main table form that answers the toolbar pictures, the main menu and the
 * grid's context menu, plus loading and saving the user logo. Most handlers hand off to other
 * methods of the form, such as exporterPDF, enregistrer, ajouterPiece or the Documentations
 * openers, so several entry points share one action. Context-menu handlers read the clicked column
 * index from CM_Options.Tag, index MaListe.MesStructures with it, honour the structure's isLock
 * flag, and end with majTableau to redraw. Price handlers change om_Piece price fields, then
 * refresh the grid and the summary and clear isSaveTarif or isSaveRef. Optional features are gated
 * through the activ licence object, with showInfoLicence shown when an option is missing.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Resources;
using System.Globalization;
using Noemi.Utilitaires;
using Noemi.Activation;
using Noemi.Metier;



namespace Noemi.Presentation
{
    public partial class FM_Tableau : System.Windows.Forms.Form
    {

        #region methodes privées

        /// <summary>
        /// Whichever branch runs, a chosen logo is stored in Constante.logoPath, shown through
        /// setLogo and written under the registry key "LogoPath". A load failure falls back to
        /// Constante.societe_logo. The wait cursor set here is put back at the end only when no
        /// exception leaves the method, because the EMI tariff steps are outside any try.
        /// </summary>
        public void setUserLogo()
        {
            Cursor = Cursors.WaitCursor;
            // On the branch where ToolBox.isELMERODomain() holds, the logo comes from a chooser
            // dialog and no licence check is made; the other branch requires the logo licence
            // option and imports a file chosen by the user.
            if (ToolBox.isELMERODomain()) 
            {
                FM_ChoixLogo f_cl = new FM_ChoixLogo();
                if (f_cl.ShowDialog() == DialogResult.OK)
                {
                    // A null logoPath from the chooser selects the company's default logo, and ""
                    // is written to the registry in place of a path.
                    if (f_cl.logoPath == null)
                    {
                        Constante.logoPath = Constante.societe_logo;
                        setLogo(Constante.logoPath);
                        // By this point the default logo is already shown, so a registry failure
                        // only loses the saved setting; it is reported through NoemiError's
                        // ShowError and PushError and the method goes on.
                        try
                        {
                            winReg.setParamReg("LogoPath", "");
                        }
                        catch (Exception except)
                        {
                            Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(maRM.GetString("Erreur"), "\nNoemi.FM_Accueil.setUserLogo()", except.Message);
                            ne.ShowError();
                            ne.PushError();
                        }   
                    }
                    else
                    {
                        try
                        {
                            // The path is assigned before setLogo so that the catch can reset it
                            // if loading throws. The registry is written only after a successful
                            // load, so a file that fails to load is not saved as the user's logo.
                            Constante.logoPath = f_cl.logoPath;
                            setLogo(Constante.logoPath);
                            winReg.setParamReg("LogoPath", Constante.logoPath);
                        }
                        catch (Exception except)
                        {
                            Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurChargementFichier"), "\nNoemi.FM_Tableau.logoToolStripMenuItem_Click()", except.Message);
                            ne.ShowError();
                            ne.PushError();
                            Constante.logoPath = Constante.societe_logo;
                            setLogo(Constante.logoPath);
                        }
                    }
                    // The summary is rebuilt after any logo change made through the chooser. This
                    // runs only when the chooser returned OK.
                    RemplirResume();
                }

                // This block runs whether or not the chooser was confirmed. It reloads the company
                // info and reapplies tariffs under the current nomSocieteTarif, passing true as
                // the second argument when no Tarif.xml exists for codeSocieteTarif, then
                // refreshes tariffs and the table.
                if (ToolBox.isEMI())
                {

                    tarifsGae.getInfosSociete();
                    // Read right after getInfosSociete, so the name comes from the freshly loaded
                    // company info.
                    string s_oldSoc = tarifsGae.nomSocieteTarif;
                    if (fichierExiste())
                    {
                        tarifsGae.changerTarifs(s_oldSoc, false);
                    }
                    else
                    {
                        tarifsGae.changerTarifs(s_oldSoc, true);
                    }

                    maj_tarif();
                    majTableau();
                }

                // The tariff menu entry's visibility is recomputed on each call from the same
                // isEMI test.
                changerTarifsToolStripMenuItem.Visible = ToolBox.isEMI();

            }
            else
            {

                // isLogo is asked again after the licence dialog rather than reusing the first
                // answer, so the import can still go ahead in this same call if the second check
                // passes.
                if (!activ.isLogo())
                {
                    showInfoLicence();
                }
                if (activ.isLogo())
                {
                    System.Windows.Forms.OpenFileDialog f_selectFile = new System.Windows.Forms.OpenFileDialog();
                    f_selectFile.Title = maRM.GetString("ImporterLogo");
                    // A dialog filter is "label|patterns"; here the label from resources gets the
                    // patterns appended for display, and png, jpeg and jpg files are offered.
                    f_selectFile.Filter = maRM.GetString("FichierImage") + " (*.png;*.jpeg;*.jpg)|*.png;*.jpeg;*.jpg";
                    f_selectFile.FilterIndex = 0;
                    if (f_selectFile.ShowDialog() == DialogResult.OK)
                    {
                        try
                        {
                            // The displayed image is disposed before File.Copy overwrites the same
                            // userLogo path, which the current picture may have been loaded from.
                            // If pb_Logo has no image, the call throws inside this try and lands
                            // in the catch, which restores the default logo.
                            disposLogo();
                            // The destination is fixed and has no extension, and File.Copy is
                            // called with overwrite true, so each import replaces the previous
                            // user logo.
                            string s_userLogoPath = Constante.noemiAppDataPath + ("\\userLogo");
                            File.Copy(f_selectFile.FileName, s_userLogoPath, true);
                            Constante.logoPath = s_userLogoPath;
                            setLogo(Constante.logoPath);

                            winReg.setParamReg("LogoPath", s_userLogoPath);
                        }
                        catch (Exception except)
                        {
                            // setParamReg comes after setLogo, so when the copy or the load fails
                            // the registry keeps its previous value while the screen falls back to
                            // the default logo.
                            Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurChargementFichier"), "\nNoemi.FM_Tableau.logoToolStripMenuItem_Click()", except.Message);
                            ne.ShowError();
                            ne.PushError();
                            Constante.logoPath = Constante.societe_logo;
                            setLogo(Constante.logoPath);
                        }
                    }
                }
            }
            Cursor = Cursors.Default;
        }

        bool fichierExiste()
        {
            
            // No separator is added between communAppDataPath and "DATA\", so that path must end
            // with one. With codeSocieteTarif "X" the file tested is communAppDataPath +
            // "DATA\X\Tarif.xml".
            return File.Exists(Constante.communAppDataPath + @"DATA\" + tarifsGae.codeSocieteTarif + @"\Tarif.xml");
        }

        /// <summary>
        /// All logo changes in this file go through here, so how a path is loaded is decided only
        /// by ToolBox.loadPictureBox.
        /// </summary>
        public void setLogo(string logoPath)
        {
            ToolBox.loadPictureBox(pb_Logo, logoPath);
        }

        public void disposLogo()
        {
            pb_Logo.Image.Dispose();
            // Mono paints a picture box with no guard: the disposed image is not left in it while a load error shows.
            if (Type.GetType("Mono.Runtime") != null) pb_Logo.Image = null;
        }
        
        private void pb_Logo_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://" + Constante.societe_web);
            }
            catch (Exception except)
            {
                Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurLien"), "\nNoemi.FM_Tableau.pb_Logo_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void pb_pdf_Click(object sender, EventArgs e)
        {
            exporterPDF();
        }

        private void pb_Imprimer_Click(object sender, EventArgs e)
        {
            imprimerPDF();
        }

        /// <summary>
        /// overwriteList gates the open so that the current list can be kept; the menu entry for
        /// opening uses the same gate.
        /// </summary>
        private void pb_ouvrir_Click(object sender, EventArgs e)
        {
            if (overwriteList())
            {
                ouvrireListe();
            }
        }

        private void pb_enregistrer_Click(object sender, EventArgs e)
        {
            enregistrer();
        }

        /// <summary>
        /// LigneVideMasque records whether empty rows are hidden, so each click flips between the
        /// two states.
        /// </summary>
        private void bt_MasquerDGR_Click(object sender, EventArgs e)
        {
            if (LigneVideMasque == false)
            {
                masquerLigneVide();
            }
            else
            {
                afficherLigneVide();
            }
        }

        private void pb_paramProfil_Click(object sender, EventArgs e)
        {
            ParametrerProfil();
        }

        private void pb_addPiece_Click(object sender, EventArgs e)
        {
            ajouterPiece();
        }

        private void lb_addPiece_Click(object sender, EventArgs e)
        {
            ajouterPiece();
        }

        #region Menu

        private void longueurPoutrelles_Click(object sender, EventArgs e)
        {
            // The dialog gets MaListe itself, and on OK the observations it holds are copied back
            // into the text box. Line feeds become CR LF because a multi-line TextBox breaks lines
            // on "\r\n"; "a\nb" is shown as "a\r\nb".
            FM_Informations f_i = new FM_Informations(MaListe);
            if (f_i.ShowDialog() == DialogResult.OK)
            {
                tb_Observations.Text = MaListe.observations.Replace("\n", "\r\n");
            }
        }

        /// <summary>
        /// After the overwrite check, the form is rebuilt around a fresh om_Liste holding one
        /// structure at index 0 named "Structure A" with a count of 1. The structure is added
        /// before chargerMaListe so the load sees exactly one column; the button panel is then
        /// cleared and a single button for column 0 is added before the table is redrawn.
        /// </summary>
        private void nouvelleListeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (overwriteList())
            {
                RemoveAllStructures();

                //Retour à une liste vide
                MaListe = new om_Liste();
                om_Structure newOm_Structure = new om_Structure(0, Piece_collec_All, MaListe.MonDecompte);
                newOm_Structure.NomStructure = "Structure A";
                newOm_Structure.NbStructures = 1;
                MaListe.MesStructures.Add(newOm_Structure);
                chargerMaListe();
                pan_boutons.Controls.Clear();
                AjoutBouton(0);
                majTableau();
            }
        }

        private void menu_ouvrir_Click(object sender, EventArgs e)
        {
            if (overwriteList())
            {
                ouvrireListe();
            }
        }

        public void menu_enregistrer_Click(object sender, EventArgs e)
        {
            enregistrer();
        }

        private void imprimerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            imprimerPDF();
        }

        private void m_envoyerParMailToolStripMenuItem_Click(object sender, EventArgs e)
        {
            envoyerParMail();
        }

        /// <summary>
        /// Every piece in Piece_collec_All is reset, not only the selected rows. After the change
        /// the grid, the summary and the row colouring are refreshed, and isSaveTarif is cleared;
        /// the next two handlers follow the same sequence.
        /// </summary>
        private void supprTarifVenteToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // réécrire les prix
            foreach (om_Piece p in Piece_collec_All)
            {
                p.PrixVenteHT = 0;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            ColorerLignes();
            isSaveTarif = false;
        }

        private void supprTarifLocToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // réécrire les prix
            foreach (om_Piece p in Piece_collec_All)
            {
                p.PrixLocHT = 0;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            ColorerLignes();
            isSaveTarif = false;
        }
        /// <summary>
        /// Both sale and rental prices are set to -1 rather than 0, which is what separates this
        /// entry from the two delete entries above.
        /// </summary>
        private void restaurerTarifToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // réécrire les prix
            foreach (om_Piece p in Piece_collec_All)
            {
                p.PrixVenteHT = -1;
                p.PrixLocHT = -1;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            ColorerLignes();
            isSaveTarif = false;
        }

        private void menu_Quitter_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// GetClipboardContent returns null when no cell is selected, and SetDataObject throws on
        /// null, so an empty selection ends in the error message as well as any clipboard failure.
        /// </summary>
        private void menu_copier_Click(object sender, EventArgs e)
        {
            try
            {
                Clipboard.SetDataObject(dgv_Pieces.GetClipboardContent());
            }
            catch
            {
                MessageBox.Show(maRM.GetString("ErreurCopie"), maRM.GetString("CopieImpossible"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void exporterLaListeEnPDFToolStripMenuItem_Click(object sender, EventArgs e)
        {
            exporterPDF();
        }

        private void exporterEnExcelToolStripMenuItem_Click(object sender, EventArgs e)
        {
            exportExcel();
        }

        private void exporterNOEMI2DToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The wait cursor covers the whole export, since exportNOEMI2D runs on the UI thread;
            // the context-menu copy of this handler does the same.
            Cursor = Cursors.WaitCursor;
            exportNOEMI2D();    
            Cursor = Cursors.Default;
        }

        private void noemi2dToolStripMenuItem_Click(object sender, EventArgs e)
        {
            OuvrirNoemiExcel();
        }

        private void langueToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // One handler serves all language entries, so the choice is made from the sender's
            // Name; a name not listed falls to default and changes nothing. The Portuguese
            // (Brazil) entry needs the isBR licence option, with the same ask-again pattern as the
            // logo import.
            switch (((ToolStripMenuItem)sender).Name)
            {
                case "francaisToolStripMenuItem":
                    afficherTexte(new CultureInfo("fr-FR"));
                    break;
                case "bresilienToolStripMenuItem":
                    {
                        Cursor = Cursors.WaitCursor;
                        if (!activ.isBR())
                        {
                            showInfoLicence();
                        }
                        if (activ.isBR())
                        {
                            afficherTexte(new CultureInfo("pt-BR"));
                        }
                        Cursor = Cursors.Default;
                    }
                    break;
                case "anglaisToolStripMenuItem":
                    afficherTexte(new CultureInfo("en-US"));
                    break;
                case "neerlandaisToolStripMenuItem":
                    afficherTexte(new CultureInfo("nl-NL"));
                    break;
                default:


                    break;
            }

        }

        private void logoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Cursor = Cursors.WaitCursor;
            setUserLogo();
            Cursor = Cursors.Default;
        }

        private void parametresNOEMIToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FM_Parametres f_p = new FM_Parametres(this.activ);
            f_p.ShowDialog();
        }

        /// <summary>
        /// Only when Constante.societe equals "EE" does the plugin setup require the isVolume
        /// option; for any other value the dialog opens without a licence check.
        /// </summary>
        private void installerACADToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (Constante.societe == "EE")
            {
                if (!activ.isVolume())
                {
                    showInfoLicence();
                }

                if (!activ.isVolume())
                {
                    return;
                }
            }



            FM_ParamPluginCAD f_param = new FM_ParamPluginCAD(activ, update);
            f_param.ShowDialog();

        }



        private void profilToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ParametrerProfil();
        }

        private void alsazoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocMulti();
        }

        private void helicrabToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocHelicrab();
        }

        /// <summary>
        /// This entry opens the same document as the helicrab entry.
        /// </summary>
        private void FacadeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocHelicrab();
        }

        private void circulaireToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocCirculaire();
        }

        /// <summary>
        /// The document opened depends on Constante.societe: one variant for "EE", another for
        /// every other value.
        /// </summary>
        private void tourechafToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (Constante.societe == "EE")
            {
                Documentations.ouvrireDocToecEE();
            }
            else
            {
                Documentations.ouvrireDocToecMI();
            }
        }

        private void crabetaiToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocCrabetai();
        }

        private void crabtourToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocCrabtour();
        }

        private void belrirelToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocBelrirel();
        }

        private void millsTourToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocMillsTour();
        }

        private void tourechelleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocTourechelle();
        }

        private void touretaiToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocTouretai();
        }

        private void millsPlatoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocMillsPlato();
        }

        private void tiroirMillsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocTiroir();
        }

        private void millsCoffrageToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocMillsCoffrage();
        }

        private void talsavikMillsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocTalsavikMDS();
        }

        private void escalierDeChantierToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocEscalChantier();
        }

        private void escalierPublicToolStripMenuItem_Click(object sender, EventArgs e)
        {
             Documentations.ouvrireDocEscalPublic();
        }

        private void pyloneEtCintreToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireDocPylone();
        }

        private void GAEToolStripMenuItem_Click(object sender, EventArgs e)
        {

        
        }

        private void stockGAE2ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showStockGAE2();
        }

        /// <summary>
        /// A network check gates the whole action. The dialog is seeded with tb_Dossier.Text.
        /// nbAffaires starts at the last column's index and rises by one per affair, so with 3
        /// structures, two affairs are inserted at indexes 2 and 3. An empty result shows a message
        /// worded for a client or for an affair number, depending on isClient. Any exception is
        /// shown as its bare message.
        /// </summary>
        private void afislToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (ToolBox.pingAlaska())
            {
                try
                {
                    FM_SoldeChantier f_soldeConstr = new FM_SoldeChantier(tb_Dossier.Text);
                    if (f_soldeConstr.ShowDialog() == DialogResult.OK)
                    {
                        List<AffaireSoldeChantier> affaireSoldeChantier = f_soldeConstr.getListeAffaireSoldeChantier();
                        int nbAffaires = MaListe.MesStructures.Count - 1;
                        if (affaireSoldeChantier.Count == 0)
                        {
                            string s_TBAffaire = f_soldeConstr.getTbAffaireClient();
                            if (f_soldeConstr.isClient())
                            {
                                MessageBox.Show(maRM.GetString("AucunSoldeAffaireClient") + " " + s_TBAffaire);
                            }
                            else
                            {
                                MessageBox.Show(maRM.GetString("AucunSoldeAffaire") + " N° " + s_TBAffaire);
                            }
                        }
                        else
                        {
                            foreach (AffaireSoldeChantier asc in affaireSoldeChantier)
                            {
                                insererStructureSoldeChantier(asc, nbAffaires);
                                nbAffaires++;
                            }
                            majTableau();
                        }

                    }
                }
                catch (Exception except)
                {
                    MessageBox.Show(except.Message);
                }
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionELMERO"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// The window needs a list with structures and a non-empty MonDecompte. It receives
        /// SourceTrie.Copie() and the GetUpdatedOmListe method as a callback, and it opens with
        /// Show, so it is modeless and the main form stays usable while it is open.
        /// </summary>
        private void rotationStockToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (ToolBox.pingAlaska())
            {
                try
                {
                    if (!MaListe.isStructure || MaListe.MonDecompte.Count == 0)
                    {
                        MessageBox.Show(maRM.GetString("InfoGAE"), maRM.GetString("AucuneListeSélectionnee"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                    FM_RotationStock f_rs = new FM_RotationStock(SourceTrie.Copie(), GetUpdatedOmListe);
                    f_rs.Show();
                }
                catch (Exception except)
                {
                    MessageBox.Show(except.Message);
                }
            }
            else
            {
                MessageBox.Show(maRM.GetString("InfoConnexionELMERO"), maRM.GetString("ConnexionGAE2"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void noteDeVersionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToolBox.openNoemiPdf(Constante.CheminNotesVersion, this);
        }

        /// <summary>
        /// isExit must confirm first; the environment is saved before forcerMaj starts the update.
        /// </summary>
        private void forcerLaMiseAJourToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (isExit())
            {
                SaveNoemiEnvironment();
                forcerMaj();
            }
        }

        private void licenceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            showInfoLicence();
        }

        private void commandeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToolBox.openFile(Constante.CheminCommandeContratLicence);
        }

        private void tUTONOEMIBIMToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireTutoMI();
        }

        private void aProposToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            FM_APropos f_APropos = new FM_APropos();
            f_APropos.ShowDialog();
        }

        private void labelTuto_Click(object sender, EventArgs e)
        {
            Documentations.ouvrireTutoMI();
        }
        #endregion

        #region Menu contextuel
        /// <summary>
        /// Every context-menu handler below takes the column index from CM_Options.Tag as text. A
        /// null Tag or a non-numeric value throws in parsing and ends in the catch. The paste
        /// handlers read copyStruct.
        /// </summary>
        private void copierContextToolStripMenuItem_Click_1(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                copier(colIndex);
            }
            catch(Exception except)
            {
                Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(except.Message, "Noemi.Presentation.FM_Tableau.copierContextToolStripMenuItem_Click_1", except.StackTrace);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// A locked column refuses the paste. A column whose PoidsStructure is non-zero asks for
        /// confirmation first, while res starts at Yes so that a column of weight 0 is overwritten
        /// without asking. An index past the end of MesStructures throws and is reported by the
        /// catch.
        /// </summary>
        private void collerContextToolStripMenuItem_Click_1(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                if (!MaListe.MesStructures[colIndex].isLock)
                {
                    DialogResult res = DialogResult.Yes;
                    if (MaListe.MesStructures[colIndex].PoidsStructure != 0)
                    {
                        res = MessageBox.Show(maRM.GetString("InfoEcraserStruct1") + MaListe.MesStructures[colIndex].NomStructure + maRM.GetString("InfoEcraserStruct2"), maRM.GetString("Avertissement"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                    }
                    if (res == DialogResult.Yes)
                    {
                        coller(colIndex, copyStruct);
                        majTableau();
                    }
                }
                else
                {
                    MessageBox.Show(maRM.GetString("structVerouille"), maRM.GetString("Suppression"));
                }
            }
            catch (Exception except)
            {
                Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(except.Message, "Noemi.Presentation.FM_Tableau.collerContextToolStripMenuItem_Click_1", except.StackTrace);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Same checks and confirmation as the paste above, but collerListePieces is used in place
        /// of coller.
        /// </summary>
        private void collerListeDesPiècesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                if (!MaListe.MesStructures[colIndex].isLock)
                {
                    DialogResult res = DialogResult.Yes;
                    if (MaListe.MesStructures[colIndex].PoidsStructure != 0)
                    {
                        res = MessageBox.Show(maRM.GetString("InfoEcraserStruct1") + MaListe.MesStructures[colIndex].NomStructure + maRM.GetString("InfoEcraserStruct2"), maRM.GetString("Avertissement"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                    }
                    if (res == DialogResult.Yes)
                    {
                        collerListePieces(colIndex, copyStruct);
                        majTableau();
                    }
                }
                else
                {
                    MessageBox.Show(maRM.GetString("structVerouille"), maRM.GetString("Suppression"));
                }
            }
            catch (Exception except)
            {
                Noemi.Utilitaires.NoemiError ne = new Noemi.Utilitaires.NoemiError(except.Message, "Noemi.Presentation.FM_Tableau.collerContextToolStripMenuItem_Click_1", except.StackTrace);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// A new empty column is inserted at colIndex and the paste goes into that same index,
        /// meaning the fresh column; so no lock or weight check is made here.
        /// </summary>
        private void insererColonneCopieeContextToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                AjouterColonneVide(colIndex);
                coller(colIndex, copyStruct);
                majTableau();
            }
            catch (Exception except)
            {
                NoemiError ne = new NoemiError(maRM.GetString("ErreurAjoutColonne") + "\n" + except.Message, "\nNoemi.FM_Tableau.insererColonneCopieeContextToolStripMenuItem_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void ajoutColManContextToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                AjouterColonneVide(colIndex);
                majTableau();
            }
            catch (Exception except)
            {
                NoemiError ne = new NoemiError(maRM.GetString("ErreurAjoutColonne") + "\n" + except.Message, "\nNoemi.FM_Tableau.insererColonneCopieeContextToolStripMenuItem_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void enregistrerLePlanContextToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                ExporterSousPlanAutoCad(MaListe.MesStructures[colIndex]);
            }
            catch (Exception except)
            {
                NoemiError ne = new NoemiError(maRM.GetString("ErreurDxf") + "\n" + except.Message, "\nNoemi.FM_Tableau.enregistrerLePlanContextToolStripMenuItem_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void exportPlanNOEMIRevitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                ExporterPlanNOEMIRevit(MaListe.MesStructures[colIndex]);

            }
            catch (Exception except)
            {
                NoemiError ne = new NoemiError(maRM.GetString("Erreur") + "\n" + except.Message, "\nNoemi.FM_Tableau.exportPlanNOEMIRevitToolStripMenuItem_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void exportPlanNOEMISketchUpToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                ExporterPlanNOEMISketchUp(MaListe.MesStructures[colIndex]);
            }
            catch (Exception except)
            {
                NoemiError ne = new NoemiError(maRM.GetString("Erreur") + "\n" + except.Message, "\nNoemi.FM_Tableau.exportPlanNOEMISketchUpToolStripMenuItem_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// The file chosen is loaded into the existing structure object at colIndex. When that was
        /// the last column, an empty column is added after it; ListeVide is then cleared on the
        /// filled column. The error text appends the inner exception, which becomes an empty string
        /// when there is none, because string concatenation turns null into "".
        /// </summary>
        private void insererDecompteExistantToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                if (!MaListe.MesStructures[colIndex].isLock)
                {
                    ofdNOEMI.Title = maRM.GetString("Ouvrir");
                    ofdNOEMI.DefaultExt = "ent";

                    if (Constante.societe == "EE")
                    {
                        ofdNOEMI.Filter = maRM.GetString("FilterENT");
                    }
                    else
                    {
                        ofdNOEMI.Filter = maRM.GetString("FilterMLS");
                    }
                    ofdNOEMI.FilterIndex = 1;
                    if (ofdNOEMI.ShowDialog(this) == System.Windows.Forms.DialogResult.OK)
                    {
                        om_Structure om_structureCopie = MaListe.MesStructures[colIndex];
                        chargerTotalListe(ofdNOEMI.FileName, om_structureCopie);
                        if (colIndex == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(colIndex + 1);
                        }
                        MaListe.MesStructures[colIndex].ListeVide = false;
                        majTableau();
                    }
                }
                else
                {
                    MessageBox.Show(maRM.GetString("structVerouille"), maRM.GetString("Suppression"));
                }
            }
            catch (Exception except)
            {
                Exception inner = except.InnerException;
                NoemiError ne = new NoemiError(maRM.GetString("Erreur4"), "\nNoemi.FM_Tableau.insererDecompteExistantToolStripMenuItem_Click()", except.Message + "\n" + inner);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Each click flips the column's isLock flag, and the paste and insert handlers check that
        /// flag.
        /// </summary>
        private void verouillerColonneToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                int colIndex = int.Parse(CM_Options.Tag.ToString());
                MaListe.MesStructures[colIndex].isLock = !MaListe.MesStructures[colIndex].isLock;

                majTableau();
            }
            catch (Exception except)
            {
                NoemiError ne = new NoemiError("erreur verouillage\n" + except.Message, "\nNoemi.FM_Tableau.insererColonneCopieeContextToolStripMenuItem_Click()", except.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void copierContextToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                Clipboard.SetDataObject(dgv_Pieces.GetClipboardContent());
            }
            catch
            {
                MessageBox.Show(maRM.GetString("ErreurCopie"), maRM.GetString("CopieImpossible"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void ajouterPieceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ajouterPiece();
        }

        private void exporterLaListePDFContextToolStripMenuItem_Click(object sender, EventArgs e)
        {
            exporterPDF();
        }

        private void exporterLaListeExcelContextToolStripMenuItem_Click(object sender, EventArgs e)
        {
            exportExcel();
        }

        private void exporterNOEMI2DToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            Cursor = Cursors.WaitCursor;
            exportNOEMI2D();
            Cursor = Cursors.Default;
        }

        private void envoyerParMailToolStripMenuItem_Click(object sender, EventArgs e)
        {
            envoyerParMail();
        }

        /// <summary>
        /// Several selected cells can share a row, so row indexes are gathered into a HashSet
        /// first; cells in rows 4, 4 and 7 give {4, 7}, and each piece is changed once. Each row's
        /// bound object must be an om_Piece. Both user prices are set to 0, and unlike the tariff
        /// menu entries, ColorerLignes is not called. The next three handlers follow the same
        /// pattern.
        /// </summary>
        private void VLSupprimerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lignesSelectionnees = new HashSet<int>();
            foreach (DataGridViewCell cell in dgv_Pieces.SelectedCells)
            {
                lignesSelectionnees.Add(cell.RowIndex);
            }

            foreach (int index in lignesSelectionnees)
            {
                om_Piece oPiece = (om_Piece)dgv_Pieces.Rows[index].DataBoundItem;
                oPiece.PrixLocUser = 0;
                oPiece.PrixVenteUser = 0;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            isSaveTarif = false;
        }
        /// <summary>
        /// Same selection handling, writing -1 to both user prices instead of 0.
        /// </summary>
        private void VLRestaurerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lignesSelectionnees = new HashSet<int>();
            foreach (DataGridViewCell cell in dgv_Pieces.SelectedCells)
            {
                lignesSelectionnees.Add(cell.RowIndex);
            }

            foreach (int index in lignesSelectionnees)
            {
                om_Piece oPiece = (om_Piece)dgv_Pieces.Rows[index].DataBoundItem;
                oPiece.PrixLocUser = -1;
                oPiece.PrixVenteUser = -1;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            isSaveTarif = false;
        }

        /// <summary>
        /// Only the user sale price is changed; the user rental price is left as it was.
        /// </summary>
        private void venteSupprimerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lignesSelectionnees = new HashSet<int>();
            foreach (DataGridViewCell cell in dgv_Pieces.SelectedCells)
            {
                lignesSelectionnees.Add(cell.RowIndex);
            }

            foreach (int index in lignesSelectionnees)
            {
                om_Piece oPiece = (om_Piece)dgv_Pieces.Rows[index].DataBoundItem;
                oPiece.PrixVenteUser = 0;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            isSaveTarif = false;
        }

        /// <summary>
        /// Writes -1 to the user sale price only, the counterpart of the sale delete above.
        /// </summary>
        private void venteRestaurerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lignesSelectionnees = new HashSet<int>();
            foreach (DataGridViewCell cell in dgv_Pieces.SelectedCells)
            {
                lignesSelectionnees.Add(cell.RowIndex);
            }

            foreach (int index in lignesSelectionnees)
            {
                om_Piece oPiece = (om_Piece)dgv_Pieces.Rows[index].DataBoundItem;
                oPiece.PrixVenteUser = -1;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            ColorerRouge();
            isSaveTarif = false;
        }



        /// <summary>
        /// Selected rows get RefUser set to null, and isSaveRef, not isSaveTarif, is cleared. No
        /// row colouring is redone, since only references change.
        /// </summary>
        private void restaurerReferenceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HashSet<int> lignesSelectionnees = new HashSet<int>();
            foreach (DataGridViewCell cell in dgv_Pieces.SelectedCells)
            {
                lignesSelectionnees.Add(cell.RowIndex);
            }

            foreach (int index in lignesSelectionnees)
            {
                om_Piece oPiece = (om_Piece)dgv_Pieces.Rows[index].DataBoundItem;
                oPiece.RefUser = null;
            }
            dgv_Pieces.Refresh();
            RemplirResume();
            isSaveRef = false;
        }



        #endregion

        #endregion
    }
}

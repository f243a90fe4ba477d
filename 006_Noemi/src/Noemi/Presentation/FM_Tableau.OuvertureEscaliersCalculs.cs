using System;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;
using Noemi.Activation;
using Noemi.Persistance;
using Noemi.Presentation.Volume;
using Noemi.Presentation.Circulaire;
using Noemi.Presentation.Calcul;
using Noemi.Presentation.Facadier;
using System.Drawing;
using System.IO;
using Noemi.Presentation.CalculStructure;
using System.Collections.Generic;
using System.Linq;
using System.Resources;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
         private void openEscalierChantier4pAlu(Button bt, int idStructure, om_Volume myStructure)
        {
            try
            {
                
                bool restart = true;
                while (restart)
                {
                    // The form is rebuilt on every pass, and window size and position are applied
                    // before it opens and stored after it closes.
                    FM_Volume newVolForm = new FM_Volume(myStructure,true);
                    saveFmSizeVol.paramWin(newVolForm);
                    DialogResult dialogResult = newVolForm.ShowDialog();
                    saveFmSizeVol.saveWin(newVolForm);
                    // The lock is read from the list entry after the dialog closes, so a locked
                    // structure is never replaced or redrawn even when the user clicks OK.
                    bool isStructLock = MaListe.MesStructures[idStructure].isLock;
                    if (dialogResult == DialogResult.OK && !isStructLock)
                    {
                        // Si dialog OK et structure pas verrouillée: On enregistre la structure
                        if (!myStructure.loaded)
                        {
                            //on indique qu'un nouveau calcul a été effectué
                            ((StatEE)stat).nb3dCrabVol = ((StatEE)stat).nb3dCrabVol + 1;

                            myStructure.CreerDocumentDxf();
                            myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                            //on remplace la structure par celle créée dans le formulaire.
                            MaListe.MesStructures[idStructure] = myStructure;
                            MaListe.MesStructures[idStructure].ListeVide = false;
                            MaListe.MesStructures[idStructure].loaded = true;

                            //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                            if (idStructure == MaListe.MesStructures.Count - 1)
                            {
                                // Saving the last structure adds a new empty column after it, so
                                // there is always a free slot to fill.
                                AjouterColonneVide(idStructure + 1);
                            }
                            bt.Image = Properties.Resources.modifStructure;
                        }
                        else
                        {
                            //si la structure etait déjà créée on ne fait que remplacer la vue par son nouveau plan  
                            MaListe.MesStructures[idStructure].CreerDocumentDxf();
                            MaListe.MesStructures[idStructure].ListeVide = false;
                        }
                    }
                    majTableau();

                    // The editor reopens as long as the structure stored at this slot is a lifting
                    // volume heavier than 3600, so the user cannot leave with an over-limit
                    // lifting structure; the check reads the slot rather than myStructure because
                    // a locked or cancelled edit leaves the earlier entry in place.
                    restart = (MaListe.MesStructures[idStructure] is om_Volume  && ((om_Volume)MaListe.MesStructures[idStructure]).isLevage && ((om_Volume)MaListe.MesStructures[idStructure]).PoidsStructure > 3600);
                    if (restart)
                    {
                        MessageBox.Show((maRM.GetString("InfoVolumeLevage")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }

                // The packing-list prompt comes only after the loop ends, once the weight is
                // accepted, and only if the structure was created now or earlier.
                if (myStructure.loaded)
                {
                    msgNewColisage();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openVolume()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }
         
        private void openEscalierChantier4pACierMills(Button bt, int idStructure, om_BelrirelVolume myStructure)
        {
            try
            {

                bool restart = true;
                while (restart)
                {
                    FM_BelrirelVolume newVolForm = new FM_BelrirelVolume(myStructure,true);
                    saveFmSizeVol.paramWin(newVolForm);
                    DialogResult dialogResult = newVolForm.ShowDialog();
                    saveFmSizeVol.saveWin(newVolForm);
                    bool isStructLock = MaListe.MesStructures[idStructure].isLock;
                    if (dialogResult == DialogResult.OK && !isStructLock)
                    {
                        if (!myStructure.loaded)
                        {

                            myStructure.CreerDocumentDxf();
                            myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                            //on remplace la structure par celle créée dans le formulaire.
                            MaListe.MesStructures[idStructure] = myStructure;
                            MaListe.MesStructures[idStructure].ListeVide = false;
                            MaListe.MesStructures[idStructure].loaded = true;

                            //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                            if (idStructure == MaListe.MesStructures.Count - 1)
                            {
                                AjouterColonneVide(idStructure + 1);
                            }
                            bt.Image = Properties.Resources.modifStructure;
                        }
                        else
                        {
                            //si la structure etait déjà créée on ne fait que remplacer la vue par son nouveau plan  
                            MaListe.MesStructures[idStructure].CreerDocumentDxf();
                            MaListe.MesStructures[idStructure].ListeVide = false;
                        }
                    }
                    majTableau();

                    // Same reopen rule as the aluminium volume: a lifting structure in this slot
                    // above 3600 keeps the editor looping, with a warning shown before each
                    // reopen.
                    restart = (MaListe.MesStructures[idStructure] is om_BelrirelVolume && ((om_BelrirelVolume)MaListe.MesStructures[idStructure]).isLevage && MaListe.MesStructures[idStructure].PoidsStructure > 3600);
                    if (restart)
                    {
                        MessageBox.Show((maRM.GetString("InfoVolumeLevage")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }

                if (myStructure.loaded)
                {
                    msgNewColisage();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openVolume()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void openEscalierChantier10p(Button bt, int idStructure, om_Volume myStructure)
        {
            try
            {
                
                bool restart = true;
                while (restart)
                {
                    FM_Volume newVolForm = new FM_Volume(myStructure,true);
                    saveFmSizeVol.paramWin(newVolForm);
                    DialogResult dialogResult = newVolForm.ShowDialog();
                    saveFmSizeVol.saveWin(newVolForm);
                    bool isStructLock = MaListe.MesStructures[idStructure].isLock;
                    if (dialogResult == DialogResult.OK && !isStructLock)
                    {
                        // Si dialog OK et structure pas verrouillée: On enregistre la structure
                        if (!myStructure.loaded)
                        {
                            //on indique qu'un nouveau calcul a été effectué
                            ((StatEE)stat).nb3dCrabVol = ((StatEE)stat).nb3dCrabVol + 1;

                            myStructure.CreerDocumentDxf();
                            myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                            //on remplace la structure par celle créée dans le formulaire.
                            MaListe.MesStructures[idStructure] = myStructure;
                            MaListe.MesStructures[idStructure].ListeVide = false;
                            MaListe.MesStructures[idStructure].loaded = true;

                            //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                            if (idStructure == MaListe.MesStructures.Count - 1)
                            {
                                AjouterColonneVide(idStructure + 1);
                            }
                            bt.Image = Properties.Resources.modifStructure;
                        }
                        else
                        {
                            //si la structure etait déjà créée on ne fait que remplacer la vue par son nouveau plan  
                            MaListe.MesStructures[idStructure].CreerDocumentDxf();
                            MaListe.MesStructures[idStructure].ListeVide = false;
                        }
                    }
                    majTableau();
                    restart = (MaListe.MesStructures[idStructure] is om_Volume && ((om_Volume)MaListe.MesStructures[idStructure]).isLevage && ((om_Volume)MaListe.MesStructures[idStructure]).PoidsStructure > 3600);
                    if (restart)
                    {
                        MessageBox.Show((maRM.GetString("InfoVolumeLevage")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }

                if (myStructure.loaded)
                {
                    msgNewColisage();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openVolume()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void openBelrirelVolume(Button bt, int idStructure, om_BelrirelVolume myStructure)
        {
            try
            {
                bool restart = true;
                while (restart)
                {
                    FM_BelrirelVolume newVolForm = new FM_BelrirelVolume(myStructure,true);
                    saveFmSizeVol.paramWin(newVolForm);
                    DialogResult dialogResult = newVolForm.ShowDialog();
                    saveFmSizeVol.saveWin(newVolForm);
                    bool isStructLock = MaListe.MesStructures[idStructure].isLock;
                    if (dialogResult == DialogResult.OK && !isStructLock)
                    {
                        if (!myStructure.loaded)
                        {
                           
                            myStructure.CreerDocumentDxf();
                            myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                            //on remplace la structure par celle créée dans le formulaire.
                            MaListe.MesStructures[idStructure] = myStructure;
                            MaListe.MesStructures[idStructure].ListeVide = false;
                            MaListe.MesStructures[idStructure].loaded = true;

                            //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                            if (idStructure == MaListe.MesStructures.Count - 1)
                            {
                                AjouterColonneVide(idStructure + 1);
                            }
                            bt.Image = Properties.Resources.modifStructure;
                        }
                        else
                        {
                            //si la structure etait déjà créée on ne fait que remplacer la vue par son nouveau plan  
                            MaListe.MesStructures[idStructure].CreerDocumentDxf();
                            MaListe.MesStructures[idStructure].ListeVide = false;
                        }
                    }
                    majTableau();
                    restart = (MaListe.MesStructures[idStructure] is om_BelrirelVolume && ((om_BelrirelVolume)MaListe.MesStructures[idStructure]).isLevage && MaListe.MesStructures[idStructure].PoidsStructure > 3600);
                    if (restart)
                    {
                        MessageBox.Show((maRM.GetString("InfoVolumeLevage")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                    
                }
                if (myStructure.loaded)
                {
                    msgNewColisage();
                }

            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openVolume()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void openFacadier(Button bt, int idStructure, om_Facadier myStructure)
        {
            try
            {
                //on sauvegarde la structure
                om_Facadier OldStructure = (om_Facadier)myStructure.copier();

                //on passe le tableau de pieces au formulaire pour réactualiser les compteurs de la structure
                FM_Facadier newTecForm = new FM_Facadier(myStructure);


                saveFmSizeVol.paramWin(newTecForm);
                DialogResult dialogResult = newTecForm.ShowDialog();
                saveFmSizeVol.saveWin(newTecForm);

                // Si dialog OK: On enregistre la structure
                if (dialogResult == DialogResult.OK)
                {
                    if (!myStructure.loaded)
                    {
                        ((StatEE)stat).nb3dHelicrab = ((StatEE)stat).nb3dHelicrab + 1;

                        myStructure.CreerDocumentDxf();

                        // The counters held by the placeholder in this slot are moved to the new
                        // structure, and each is removed from its piece's counter list so the same
                        // quantity is not counted twice once the placeholder is replaced.
                        foreach (om_Structure.CompteurPiece cmptP in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            myStructure.addPieceCompteurs(cmptP.piece, cmptP.nombreAuto , cmptP.nombreUser);
                            // Removing from piece.mesCompteurs and not from mesCompteursPiece
                            // keeps the foreach valid, since the collection being enumerated is
                            // never changed.
                            cmptP.piece.mesCompteurs.Remove(cmptP);
                        }


                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                        //on remplace la structure par celle créée dans le formulaire.
                        MaListe.MesStructures[idStructure] = myStructure;
                        MaListe.MesStructures[idStructure].ListeVide = false;
                        MaListe.MesStructures[idStructure].loaded = true;

                        //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                        // With fewer than three entries (one structure plus the new empty column)
                        // the empty row is hidden once, and only if it is not already masked.
                        if (MaListe.MesStructures.Count<3 && !LigneVideMasque)
                        {
                            masquerLigneVide();
                        }
                    }
                    else
                    {
                        //si la structure avait été créée on ne fait que remplacer la vue par son nouveau plan dans tableau  
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }

                }
                else
                {
                     // si la structure avait été créée on la remplace on rajoute ses compteurs
                    if (myStructure.loaded )
                    {
                        // On cancel an existing structure gets its copy back, on its column
                        // (indexStruct, which copier does not carry), its counters rebuilt
                        // with majCompteur and its plan redrawn; the edited instance then has its
                        // counters removed and cleanCompteur clears the leftovers, so the pieces
                        // only count the restored version.
                        OldStructure.indexStruct = idStructure;
                        MaListe.MesStructures[idStructure] = OldStructure;
                        MaListe.MesStructures[idStructure].majCompteur();
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();

                    }
                    // This runs for new structures too, so a cancelled creation leaves no counters
                    // on the pieces.
                    myStructure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void openCalculStructure(Button bt, int idStructure, om_CalculStructure myStructure)
        {
            try
            {
                    om_CalculStructure OldStructure = (om_CalculStructure)myStructure.copier();
                //on passe le tableau de pieces au formulaire pour réactualiser les compteurs de la structure
                FM_CalculStructure newForm = new FM_CalculStructure(myStructure,MaListe);
                if (newForm.ShowDialog() == DialogResult.OK)
                {
                    // An existing structure's old counters are dropped before calculerOperation so
                    // the recalculation does not add to the previous totals.
                    if (myStructure.loaded)
                    {
                        myStructure.suppCompteur();
                        MaListe.cleanCompteur();
                    }

                    myStructure.calculerOperation();

                    myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                    //on remplace la structure par celle créée dans le formulaire.
                    MaListe.MesStructures[idStructure] = myStructure;
                    MaListe.MesStructures[idStructure].ListeVide = false;
                    MaListe.MesStructures[idStructure].loaded = true;

                    //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                    if (idStructure == MaListe.MesStructures.Count - 1)
                    {
                        AjouterColonneVide(idStructure + 1);
                    }
                    bt.Image = Properties.Resources.modifStructure;


                    majTableau();
                }
                else
                {
                    // On cancel an existing structure gets its copy in OldStructure back, on its
                    // column (indexStruct, which copier does not carry), with its counters put
                    // back on the pieces and recalculated, while the edited instance's counters
                    // are removed, as in the other editors.
                    if (myStructure.loaded)
                    {
                        OldStructure.indexStruct = idStructure;
                        OldStructure.majCompteur();
                        MaListe.MesStructures[idStructure] = OldStructure;
                        OldStructure.calculerOperation();
                    }
                    myStructure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void openCirculaire(Button bt, int idStructure, om_Circulaire myStructure)
        {
            try
            {
                //on sauvegarde la structure
                om_Circulaire OldStructure = (om_Circulaire)myStructure.copier();

                //on passe le tableau de pieces au formulaire pour réactualiser les compteurs de la structure
                FM_Circulaire newTecForm = new FM_Circulaire(myStructure);
                // Ouverture du formulaire
                if (newTecForm.ShowDialog() == DialogResult.OK)
                {
                    // Si dialog OK: On enregistre la structure
                    if (!myStructure.loaded)
                    {
                        ((StatEE)stat).nb3dCirculaire = ((StatEE)stat).nb3dCirculaire + 1;

                        myStructure.CreerDocumentDxf();


                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                        //on remplace la structure par celle créée dans le formulaire.
                        MaListe.MesStructures[idStructure] = myStructure;
                        MaListe.MesStructures[idStructure].ListeVide = false;
                        MaListe.MesStructures[idStructure].loaded = true;

                        //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        //si la structure avait été créée on ne fait que remplacer la vue par son nouveau plan dans tableau  
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                    

                }
                else
                {
                    // si la structure avait été créée on la remplace on rajoute ses compteurs
                    if (myStructure.loaded)
                    {
                        // The copy keeps the column (indexStruct), which copier does not carry.
                        OldStructure.indexStruct = idStructure;
                        MaListe.MesStructures[idStructure] = OldStructure;
                        MaListe.MesStructures[idStructure].majCompteur();
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();

                    }
                    myStructure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }



        private void openFenetreColisage() {
            try
            {
                FM_InfoColisage newColisageNoemi = new FM_InfoColisage((bd_Colisage.lireColisage(om_Colisage.nomBdd)), Piece_collec_All);

                newColisageNoemi.ShowDialog();

            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementFichier")), "\nNoemi.FM_Tableau.openFenetreColisage()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }

        }
        private void openColisage(Button bt, int idStructure, om_Colisage myStructure)
        {
            try
            {
                if (!myStructure.loaded)
                {
                    stat.nb3dColis += 1;

                    // Same counter transfer as for the façade: quantities typed on the empty slot
                    // follow into the packing list and are detached from the old entry's pieces.
                    foreach (om_Structure.CompteurPiece cmptP in MaListe.MesStructures[idStructure].mesCompteursPiece)
                    {
                        myStructure.addPieceCompteurs(cmptP.piece, cmptP.nombreAuto, cmptP.nombreUser);
                        cmptP.piece.mesCompteurs.Remove(cmptP);
                    }
                    myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                    //on remplace la structure par celle créée dans le formulaire.
                    MaListe.MesStructures[idStructure] = myStructure;
                    colisage = myStructure;
                    MaListe.MesStructures[idStructure].ListeVide = false;
                    MaListe.MesStructures[idStructure].loaded = true;

                    //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                    if (idStructure == MaListe.MesStructures.Count - 1)
                    {
                        AjouterColonneVide(idStructure + 1);
                    }
                    bt.Image = Properties.Resources.modifStructure;
                }
                else
                {
                    //si la structure etait déjà créée on ne fait que remplacer la vue par son nouveau plan  
                    MaListe.MesStructures[idStructure].ListeVide = false;
                }

                majTableau();

            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openColisage()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        private void msgNewColisage()
        {


            // The packing-list prompt only appears when no packing list exists yet and the table
            // holds fewer than three entries, which normally means one real structure plus the
            // trailing empty column; the dialog is only shown when the first two conditions hold,
            // because && stops early.
            if (colisage ==null && MaListe.MesStructures.Count <3 && new FM_DemandeColisage().ShowDialog() == DialogResult.Yes)
            {
                // The packing list is built in the last slot, which is the empty column added
                // after the structure just saved; if no button matches, nothing is created.
                int indexDernStruc = MaListe.MesStructures.Count - 1;
                Button bt = null;
                int i = 0;
                foreach (Button btControl in pan_boutons.Controls)
                {
                    // pan_boutons holds three buttons per structure, so only every third control
                    // (index 0, 3, 6, …) is the structure's own button; with the last structure at
                    // index 2 this matches the control at position 6 whose Tag is 2, and the cast
                    // assumes every Tag holds an int.
                    if (i % 3 == 0 && (int)btControl.Tag == indexDernStruc)
                    {
                        bt = btControl;
                    }
                    i++;
                }
                if (bt != null)
                {
                    try
                    {
                       om_Colisage cf = new om_Colisage(indexDernStruc, Piece_collec_All,MaListe.MonDecompte);
                            openColisage(bt, indexDernStruc, cf);
                    }
                    catch (Exception ex)
                    {
                        NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementFichier")), "\nNoemi.FM_Tableau.msgNewColisage()", ex.Message);
                        ne.ShowError();
                        ne.PushError();
                    }
                }
            }
        }
        private void openTecVolCalcul(Button bt, int idStructure, om_TaldaNorCalcul myStructure, bool isNewStructure)
        {
            try
            {
                // Calling isCalcul before and after the licence dialog lets the user activate the
                // calculation right from showInfoLicence; if it is still missing the method stops
                // before touching the structure.
                if (!activ.isCalcul())
                {
                    showInfoLicence();
                }
                if (!activ.isCalcul())
                {
                    return;
                }
                // Copy taken before the editor changes the structure, put back on cancel when the
                // structure was already loaded.
                om_Structure tecForm = myStructure.copier();


                // A structure that is not yet loaded opens with cleared parameters, so a new
                // calculation does not start from values left over from earlier.
                if (openStructTecVolCalcul(myStructure, !myStructure.loaded, isNewStructure) == DialogResult.OK)
                {

                    if (!myStructure.loaded)
                    {
                        stat.nb3dTecCep = stat.nb3dTecCep + 1;

                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                        //on remplace la structure par celle créée dans le formulaire.
                        MaListe.MesStructures[idStructure] = myStructure;
                        MaListe.MesStructures[idStructure].ListeVide = false;
                        MaListe.MesStructures[idStructure].loaded = true;

                        //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                    


                }
                else
                {
                    // si la structure avait été créée on la remplace on rajoute ses compteurs
                    if (myStructure.loaded)
                    {
                        // Restores the pre-edit copy, on its column (indexStruct, which copier
                        // does not carry), then rebuilds its counters and plan; the edited
                        // instance's counters are removed next so the two do not add together.
                        tecForm.indexStruct = idStructure;
                        MaListe.MesStructures[idStructure] = tecForm;
                        MaListe.MesStructures[idStructure].majCompteur();
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();

                    }
                    myStructure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openTecVol()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        //calcul crémaillère avec les compteurs de MaListe
        private void openTecVolCLA(Button bt, int idStructure, om_TaldaNorCLA myStructure)
        {
            try
            {
                // Same licence gate as the calculated volume: offer activation, then check again
                // and give up if calculation is still not allowed.
                if (!activ.isCalcul())
                {
                    showInfoLicence();
                }
                if (!activ.isCalcul())
                {
                    return;
                }
                om_Structure tecForm = myStructure.copier();


                // A structure that is not yet loaded opens with cleared parameters.
                if (openStructTecVolCLA(myStructure, !myStructure.loaded) == DialogResult.OK)
                {

                    if (!myStructure.loaded)
                    {
                        stat.nb3dTecCla = stat.nb3dTecCla + 1;

                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                        //on remplace la structure par celle créée dans le formulaire.
                        MaListe.MesStructures[idStructure] = myStructure;
                        MaListe.MesStructures[idStructure].ListeVide = false;
                        MaListe.MesStructures[idStructure].loaded = true;

                        //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }



                }
                else
                {
                    // si la structure avait été créée on la remplace on rajoute ses compteurs
                    if (myStructure.loaded)
                    {
                        // The copy keeps the column (indexStruct), which copier does not carry.
                        tecForm.indexStruct = idStructure;
                        MaListe.MesStructures[idStructure] = tecForm;
                        MaListe.MesStructures[idStructure].majCompteur();
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();

                    }
                    myStructure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openTecVol()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        //calcul PRE avec les compteurs de MaListe
        private void openTecVolPRE(Button bt, int idStructure, om_TaldaNorPRE myStructure, bool isNewStructure)
        {
            try
            {
                // Same licence gate: the second check sees the result of the activation dialog.
                if (!activ.isCalcul())
                {
                    showInfoLicence();
                }
                if (!activ.isCalcul())
                {
                    return;
                }
                om_Structure tecForm = myStructure.copier();


                if (openStructTecVolPRE(myStructure, !myStructure.loaded, isNewStructure) == DialogResult.OK)
                {

                    if (!myStructure.loaded)
                    {
                        // New PRE calculations add to the same counter as the calculated volume,
                        // nb3dTecCep, not a separate one.
                        stat.nb3dTecCep = stat.nb3dTecCep + 1;

                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;
                        //on remplace la structure par celle créée dans le formulaire.
                        MaListe.MesStructures[idStructure] = myStructure;
                        MaListe.MesStructures[idStructure].ListeVide = false;
                        MaListe.MesStructures[idStructure].loaded = true;

                        //S'il s'agit de la derni&re structure de la liste, on rajoute une ligne vide à la suite du rendu du tableau, 
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }



                }
                else
                {
                    // si la structure avait été créée on la remplace on rajoute ses compteurs
                    if (myStructure.loaded)
                    {
                        // The copy keeps the column (indexStruct), which copier does not carry.
                        tecForm.indexStruct = idStructure;
                        MaListe.MesStructures[idStructure] = tecForm;
                        MaListe.MesStructures[idStructure].majCompteur();
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();

                    }
                    myStructure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError((maRM.GetString("ErreurChargementForm")), "\nNoemi.FM_Tableau.openTecPRE()", ex.Message);
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Window size and position are applied before ShowDialog and saved after it closes;
        /// viderParam runs after paramWin and before the form is shown.
        /// </summary>
        private DialogResult openStructTecVolCalcul(om_TaldaNorCalcul myStructure, bool isParamVide, bool isNewStructure)
        {
            FM_CalculVolume fmTecalcul = new FM_CalculVolume(myStructure,true, MaListe, isNewStructure);

            saveFmSizeTecCal.paramWin(fmTecalcul);

            if (isParamVide)
            {
                fmTecalcul.viderParam();
            }

            DialogResult dialogResult = fmTecalcul.ShowDialog();

            saveFmSizeTecCal.saveWin(fmTecalcul);

            return dialogResult;


        }

        private DialogResult openStructTecVolCLA(om_TaldaNorCLA myStructure, bool isParamVide)
        {
            FM_CalculCLA fmCrem = new FM_CalculCLA(myStructure,true, MaListe);

            saveFmSizeTecCal.paramWin(fmCrem);

            if (isParamVide)
            {
                fmCrem.viderParam();
            }

            DialogResult dialogResult = fmCrem.ShowDialog();

            saveFmSizeTecCal.saveWin(fmCrem);

            return dialogResult;
        }
        private DialogResult openStructTecVolPRE(om_TaldaNorPRE myStructure, bool isParamVide, bool isNewStructure)
        {
            FM_CalculPRE fmCrem = new FM_CalculPRE(myStructure, true, MaListe, isNewStructure);

            saveFmSizeTecCal.paramWin(fmCrem);

            if (isParamVide)
            {
                fmCrem.viderParam();
            }

            DialogResult dialogResult = fmCrem.ShowDialog();

            saveFmSizeTecCal.saveWin(fmCrem);

            return dialogResult;
        }

        //suite generique à tout abonnes
        private void majTableau()
        {

            majCalculatrice();

            majColisage();

            // Counters left behind by replaced or cancelled structures are removed before the
            // parts grid reads the quantities.
            MaListe.cleanCompteur();

            majSourceDgvPieces();

            RemplirDgvPieces();

            //on réapplique les filtres de dgv_Pieces dans le cas ou un des filtres était activé
            filterRows();

            ChargerDgvPlans();

            RemplirResume();

            EnableButtons();

            majImageBoutonPlans();

        }




        //on recupère toutes les pieces dans les fichiers access
        private void maj_listes_pieces()
        {
            // The parts and non-referenced catalogues are chosen by country by adding the country
            // code to the base file name.
            string codePays = GetBasePays();
            string nomBddCode = nomBdd + codePays;
            string nomBddNonRefCode = nomBddNonRef + codePays;

            dtp_Date.Value = System.DateTime.Today;

            dgv_Pieces.AutoGenerateColumns = false;

            Piece_collec_defaut = new CollectionPiece();

            // Fills Piece_collec_defaut from the profile, so it must follow the new
            // CollectionPiece and come before the merge steps below that read it.
            majListePieceProfil(cheminBddProfil);
            

            //On recupere les pieces user 
            if (System.IO.File.Exists(nomBddUser))
            {
                try
                {
                    // A user parts file that cannot be read gives an empty collection, and loading
                    // goes on with the catalogue alone.
                    Piece_collec_user = bd_Pieces.ChargerPieceUser(nomBddUser);
                }
                catch (Exception) { Piece_collec_user = new CollectionPiece(); }
                
            }
            else { Piece_collec_user = new CollectionPiece(); }

            //On charge les pieces REf et non Ref
            Piece_collec_All = new CollectionPiece();
            CollectionPiece Piece_collecPiece = bd_Pieces.ChargerPiecePiece(nomBddCode);
            CollectionPiece Piece_collecNonRef = bd_Pieces.ChargerPieceNonRef(nomBddNonRefCode);

            Piece_collec_All.AddRange(Piece_collecPiece);
            Piece_collec_All.AddRange(Piece_collecNonRef);
            //On supprime les pieces user dont le code deia existe dans la base decode
            if (Piece_collec_user.menageDAutomne(Piece_collec_All) > 0) { SavePieceUser(); }//Si il y a eu des changements on resauvegarde la liste des Pièces user


            //On fusionne les pieces Ref et non Ref  des pieces users
            Piece_collec_All.AddRange(Piece_collec_user);



            //Si la collecPiece contenue dans Profil_defaut.xml ne contient pas les piece_user alors on les rajoute aux pieces de défaut
            Piece_collec_defaut.addRefUserList(Piece_collec_user);

            //La collection Piece_collec_defaut contient les coordonnées des pièces contenues dans Profil_defaut.xml
            //On remplace les pièces de la collec Piece_collec_defaut avec toutes les coordonnées contenues dans Piece_collec_All
            Piece_collec_defaut.replaceDefUser(Piece_collec_All);

            //On supprime les pièces qui ne sont pas en référence, ou qui n'existent pas dans la BDD
            Piece_collec_defaut.menageDePrintemps(Piece_collec_All);

            // Default-profile pieces are merged last, after being replaced with the full catalogue
            // data and stripped of pieces absent from the catalogue.
            Piece_collec_All.mergeListeCollecPieces(Piece_collec_defaut);

            // On met à jour le tarif puis les liens
            maj_tarif();

            //on récupère les pièces user avec reference
            if (System.IO.File.Exists(nomBddRefUser))
            {
                bd_Ref tabRef = bd_Ref.lireRef(nomBddRefUser);
                // An empty reference file changes nothing.
                if (tabRef.listRefPiece.Count > 0)
                {
                    Piece_collec_All.AjouterRef(tabRef);
                }
            }

            // Both save flags are set once the lists are loaded.
            isSaveTarif = true;
            isSaveRef = true;


        }

        private void majListePieceProfil(string cheminBddProfil)
        {
            // chargement liste profil
            string cheminBddProfilUser = Constante.noemiAppDataPath+"\\user_profil_parameters.xml";
            // The shipped profiles are joined with the user's profile file when it exists and can
            // be read; otherwise the shipped list is used alone.
            ListeProfil listProfil = ListeProfil.lireProfils(cheminBddProfil);
            ListeProfil listProfilFinale = listProfil;
            if (File.Exists(cheminBddProfilUser))
            {
                ListeProfil listProfilUser = ListeProfil.lireProfils(cheminBddProfilUser);
                if (listProfilUser != null)
                {
                    listProfilFinale = listProfil.union(listProfilUser);
                }
            }
      
            // on recherche celui qui est par défaut pour l'utilisateur
            Profil profilDefaut = null;
            // The profile stored in the registry is used when it can be found; if the key is
            // missing or the name no longer matches, the first profile is used, and First() throws
            // if the list is empty.
            if (winReg.getParamReg("nomProfilUser") != null)
            {
                profilDefaut = listProfilFinale.find(winReg.getParamReg("nomProfilUser"));
            }
            if (profilDefaut == null)
            {
                profilDefaut = listProfilFinale.listeProfil.First();
            }
            triPerso = profilDefaut.triPerso;
            // Clear and then AddRange, so a reload replaces the default pieces instead of adding
            // to them.
            Piece_collec_defaut.Clear();
            Piece_collec_defaut.AddRange(profilDefaut.listePiece);
        }


        
        private void majCbbPieceCollec()
        {
            // Handlers are detached while the data sources are replaced, because setting
            // DataSource fires SelectedIndexChanged; they are attached again at the end.
            cbb_designation.SelectedIndexChanged -= cbb_designation_SelectedIndexChanged;
            cbb_ref.SelectedIndexChanged -= cbb_ref_SelectedIndexChanged;
            //mettre a jours les designations et les ref dans les combobox
            cbb_designation.DataSource = new List<om_Piece>(Piece_collec_All);
            cbb_designation.DisplayMember = "Designation";
            cbb_ref.DataSource = new List<om_Piece>(Piece_collec_All);
            cbb_ref.DisplayMember = "Ref_Design";

            cbb_designation.SelectedIndexChanged += cbb_designation_SelectedIndexChanged;
            cbb_ref.SelectedIndexChanged += cbb_ref_SelectedIndexChanged;
        }
    }
}

using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;
using Noemi.Activation;
using Noemi.Presentation.Volume;
using Noemi.Presentation.TaldaNor;
using Noemi.Presentation.Talsavik;
using Noemi.Presentation.TalsavikHexa;
using Noemi.Controleur;
using System.Linq;
using System.Drawing.Imaging;
using Noemi.Persistance;

namespace Noemi.Presentation
{
    /// <summary>
    /// page de presentation pour l'onglet Tableau 
    /// </summary>
	public partial class FM_Tableau : System.Windows.Forms.Form
	{
        /// <summary>
        /// Menu database
        /// </summary>
        /// <param name="choixMat">Form menu</param>
        private void initChoixMatEE(FM_ChoixMateriel choixMat)
        {
            // Each entry takes a key, a tooltip, a colour, a picture path, the structure type it
            // opens, a small picture for its help button, the action of that button and the button
            // caption. Image.FromFile loads the file at once and throws if it is missing, so a
            // missing picture stops the whole menu from being built.
            choixMat.addMat("ALSAZO", maRM.GetString("tt_ALSAZO"), om_Alsazo.color, Constante.CheminResource + "\\EE\\img_Alsazo_EE.jpg",
                om_Structure.typeStructure.alsazov2, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_CRAB_EE.jpg"), new MethodInvoker(delegate
            {
                //ouvrir la notice technique
                Documentations.ouvrireDocMulti();
            }), maRM.GetString("NoticeTechnique"));
            
            // Volume shares the Alsazo help picture and opens the same Alsazo notice.
            choixMat.addMat("VOLUME", maRM.GetString("tt_VOLUME"), om_StructureVolume.color, Constante.CheminResource + "\\EE\\img_Volume_EE.jpg",
                om_Structure.typeStructure.volumeCrab, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_CRAB_EE.jpg"), new MethodInvoker(delegate
            {
                //ouvrir la notice technique
                Documentations.ouvrireDocMulti();
            }), maRM.GetString("NoticeTechnique"));

            choixMat.addMat("HELICRAB", maRM.GetString("tt_HELICRAB"), om_Helicrab.color, Constante.CheminResource + "\\EE\\img_Helicrab_EE.jpg",
                om_Structure.typeStructure.helicrab, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocHelicrab();
                }), maRM.GetString("NoticeTechnique"));

            choixMat.addMat("ESCALIER CHANTIER 10P", maRM.GetString("tt_ESCALIER_CHANTIER_10P"), om_StructureVolume.color, Constante.CheminResource + "\\EE\\img_esc10p_acier.jpg",
                om_Structure.typeStructure.escalier_chantier10p, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocEscalierChantier10p();
                }), maRM.GetString("NoticeTechnique"));

            choixMat.addMat("ACCES CHANTIER 4P", maRM.GetString("tt_ACCES_CHANTIER_4P"), om_StructureVolume.color, Constante.CheminResource + "\\EE\\img_esc4p_alu.jpg",
                om_Structure.typeStructure.escalier_chantier4p_alu, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocEscalierChantier4pAlu();
                }), maRM.GetString("NoticeTechnique"));

            choixMat.addMat("FACADIER", maRM.GetString("tt_FACADIER"), om_Facadier.color, Constante.CheminResource + "\\EE\\img_Facadier_EE.jpg",
                om_Structure.typeStructure.facadier, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocFacadier();
                }), maRM.GetString("NoticeTechnique"));

            choixMat.addMat("CIRCULAIRE", maRM.GetString("tt_CIRCULAIRE"), om_Circulaire.color, Constante.CheminResource + "\\EE\\img_Circulaire_EE.jpg",
                om_Structure.typeStructure.circulaire, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocCirculaire();
                }), maRM.GetString("NoticeTechnique"));

            choixMat.addMat("TOURECHAF", maRM.GetString("tt_TOURECHAF"), om_TaldaNor.color, Constante.CheminResource + "\\EE\\img_TourechafVol_EE.jpg",
                om_Structure.typeStructure.volumeTec, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocToecEE();
                }), maRM.GetString("NoticeTechnique"));
            // The CEP tower entry opens the same notice as the plain tower entry.
            choixMat.addMat("TOURECHAF CEP", maRM.GetString("tt_TOURECHAF_CEP"), om_TaldaNorCalcul.color, Constante.CheminResource + "\\EE\\img_CEP_EE.jpg",
                om_Structure.typeStructure.volumeTecCalcul, Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\EE\\NT_TEC_EE.jpg"), new MethodInvoker(delegate
                {
                    //ouvrir la notice technique
                    Documentations.ouvrireDocToecEE();
                }), maRM.GetString("NoticeTechnique"));
            // The action for this entry is empty, so its info button does nothing.
            choixMat.addMat("OPERATION", maRM.GetString("tt_OPERATION"), om_CalculStructure.color, Constante.CheminResource + "\\EE\\img_CalculStructure_EE.jpg",
                om_Structure.typeStructure.calculStructure, Properties.Resources.info_32, new MethodInvoker(delegate
            {
            }), maRM.GetString("Info"));

            // The packing entry and the picture link are offered only while no packing exists in
            // the project. Once one exists, it is reached from elsewhere and not created again
            // from this menu.
            if (colisage == null)
            {
                // On this entry the info button opens the packing info window built from the
                // packing database.
                choixMat.addMat(maRM.GetString("Colisage").ToUpper(), maRM.GetString("tt_Colisage"), om_Colisage.color, Constante.CheminResource + "\\EE\\img_BacBerceau_EE.jpg", om_Structure.typeStructure.colisage, Properties.Resources.info_32, new MethodInvoker(delegate
                {
                    //info_truck
                    openInfoColisage();
                }), maRM.GetString("Info"));

                // The last two numbers are the width and height given to the link picture.
                choixMat.addImg(Constante.CheminResource + "\\EE\\img_Web_EE.jpg", "http://www.vendor-one.example/nos-produits/", 240, 184);
            }
        }

        /// <summary>
        /// Menu database
        /// </summary>
        /// <param name="choixMat">Form menu</param>
        private void initChoixMatMI(FM_ChoixMateriel choixMat)
        {
            // This menu uses the short addMat form, with no help picture and no help action.
            choixMat.addMat(maRM.GetString("DessinLibre"), maRM.GetString("tt_DessinLibre"), om_TaldaNor.color, Constante.CheminResource + "\\MI\\img_TourechafVol_MI.jpg",
                om_Structure.typeStructure.volumeTec);

            choixMat.addMat(maRM.GetString("CalculCep"), maRM.GetString("tt_CalculCep"), om_TaldaNorCalcul.color, Constante.CheminResource + "\\MI\\img_TourechafCalcul_MI.jpg",
                om_Structure.typeStructure.volumeTecCalcul);

            choixMat.addMat(maRM.GetString("CalculPre"), maRM.GetString("tt_CalculPre"), om_TaldaNorPRE.color, Constante.CheminResource + "\\MI\\img_TourechafPRE_MI.jpg",
                om_Structure.typeStructure.volumeTecPRE);

            choixMat.addMat(maRM.GetString("CalculCla"), maRM.GetString("tt_CalculCla"), om_TaldaNorCLA.color, Constante.CheminResource + "\\MI\\img_TourechafCLA_MI.png",
                om_Structure.typeStructure.volumeTecCLA);

            choixMat.addMat(maRM.GetString("Belrirel").ToUpper(), maRM.GetString("tt_Belrirel"), om_StructureVolume.color, Constante.CheminResource + "\\MI\\img_Belrirel_MI.jpg",
                om_Structure.typeStructure.volumeBelrirel);

            choixMat.addMat(maRM.GetString("Escalier"), maRM.GetString("tt_Escalier"), om_StructureVolume.color, Constante.CheminResource + "\\MI\\img_escal4pAcier.png",
                om_Structure.typeStructure.escalier_acier4p_mills);

            choixMat.addMat(maRM.GetString("TalsavikMds"), maRM.GetString("tt_TalsavikMds"), om_Talsavik.color, Constante.CheminResource + "\\MI\\img_TalsavikMDS_MI.jpg",
                om_Structure.typeStructure.talsavik_MDS);

            choixMat.addMat(maRM.GetString("TalsavikMini"), maRM.GetString("tt_TalsavikMini"), om_Talsavik.color, Constante.CheminResource + "\\MI\\img_TalsavikMini_MI.jpg",
                om_Structure.typeStructure.talsavikMini);

            choixMat.addMat(maRM.GetString("TalsavikHexa"), maRM.GetString("tt_TalsavikHexa"), om_TalsavikHexa.color, Constante.CheminResource + "\\MI\\img_TalsavikHexa_MI.jpg",
                om_Structure.typeStructure.talsavikHexa);

            choixMat.addMat(maRM.GetString("Pylone"), maRM.GetString("tt_Pylone"), om_Pylone.color, Constante.CheminResource + "\\MI\\img_Pylone_MI.jpg",
                om_Structure.typeStructure.pylone);

            // Same rule as the other menu: a new packing can be picked only when the project has
            // none yet.
            if (colisage == null)
            {
                choixMat.addMat(maRM.GetString("Colisage").ToUpper() + " / TRANSPORT", maRM.GetString("tt_Colisage"), om_Colisage.color, Constante.CheminResource + "\\MI\\img_BacBerceau_MI.jpg", om_Structure.typeStructure.colisage);
            }

            // Operation and Tuto use a fixed DarkOrange and not a structure colour.
            choixMat.addMat(maRM.GetString("Operation"), maRM.GetString("tt_OPERATION"), System.Drawing.Color.DarkOrange, Constante.CheminResource + "\\MI\\img_CalculStructure_MI.jpg",
                om_Structure.typeStructure.calculStructure);
            choixMat.addMat(maRM.GetString("Tuto"), maRM.GetString("tt_Tuto"), System.Drawing.Color.DarkOrange, Constante.CheminResource + "\\MI\\img_Tuto_MI.png",
                om_Structure.typeStructure.tuto);
            
            // The update picture appears only once a packing exists, which is the opposite of the
            // packing entry above, and its target depends on the current culture.
            if (colisage != null)
            {
                if (Culture.CurrentIsEN())
                {
                    choixMat.addImg(Constante.CheminResource + "\\MI\\img_Maj_MI_EN.png", "http://www.vendor-two.example/en/noemi-bim-2/");
                }
                else
                {
                    choixMat.addImg(Constante.CheminResource + "\\MI\\img_Maj_MI.png", "http://www.vendor-two.example/noemi-bim/");
                }
            }
        }
        /// <summary>
        /// Code qui gère la fenetre d'info colisage lorsque le colisage n'existe pas
        /// </summary>
        private void openInfoColisage()
        {

            // Reads the packing from its database entry on each call and passes every known part.
            // Any failure, a read error included, is reported and not thrown.
            try
            {
                FM_InfoColisage fm_InfoColi = new FM_InfoColisage(bd_Colisage.lireColisage(om_Colisage.nomBdd), Piece_collec_All);
                fm_InfoColi.ShowDialog();
            }
            catch (Exception ex)
            {
                // Every error path in this file both shows the error to the user and pushes it to
                // the error log, in that order.
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementFichier"), "\nNoemi.FM_Tableau.openInfoColisage()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Alsazo 
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="structure"></param>
        private void openCrab(Button bt, int idStructure, om_Alsazo structure)
        {
            // openCrab and the other open methods follow the same pattern. A new structure is
            // filed into its row on OK. An already filed one only has its DXF rebuilt.
            try
            {
                ENT_Automatique fm_AutoEnt = new ENT_Automatique(structure);
                if (fm_AutoEnt.ShowDialog() == DialogResult.OK)
                {
                    // loaded tells a fresh structure picked from the menu apart from one reopened
                    // from its row.
                    if (!structure.loaded)
                    {
                        // Calcule de statistiques de noemi (nombre de structures créees)
                        ((StatEE)stat).nb3dCrab += 1;
                        structure.CreerDocumentDxf();

                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            structure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            // The counter is also taken off the piece's own list, so the same
                            // quantity is not counted against both the placeholder and the new
                            // structure.
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        structure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)structure;

                        // ListeVide and loaded are set through the list entry, which now refers to
                        // structure itself, so structure.loaded reads true further down.
                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        // The row button switches from the create picture to the edit picture.
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    // The table is refreshed on every OK, new or edited.
                    majTableau();

                    // This is true after either branch, so every accepted edit flags that packing
                    // needs redoing.
                    if (structure.loaded)
                    {
                        msgNewColisage();
                    }

                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openCrab()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Unlike openCrab, this runs through a controller that also receives the whole project
        /// list, and it can undo the edit on cancel.
        /// </summary>
        private void openCrabv2(Button bt, int idStructure, om_AlsazoV2 structure)
        {
            try
            {
                AlsazoControleur globalControleur = new AlsazoControleur(structure, MaListe);
                // Client mode is on whenever the machine is not in the SCAFF domain.
                globalControleur.isVersionClient = !ToolBox.isELMERODomain();
                // The copy is taken before the editor changes anything, so it is the state to fall
                // back to on cancel.
                om_Structure myClone = structure.copier();
                FM_Alsazo fm_mc = new FM_Alsazo(globalControleur);
                // sauvegarder la taille de la fenetre affiché a l'utilisateur
                saveFmSizeVol.paramWin(fm_mc);
                DialogResult dr = fm_mc.ShowDialog();

                saveFmSizeVol.saveWin(fm_mc);

                if (dr == DialogResult.OK)
                {
                    if (!structure.loaded)
                    {
                        // Calcule de statistiques de noemi (nombre de structures créees)
                        ((StatEE)stat).nb3dCrab += 1;
                        structure.CreerDocumentDxf();
                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            structure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        structure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)structure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();

                    if (structure.loaded)
                    {
                        msgNewColisage();
                    }

                }
                else
                {
                    // je suis dans la situation ou je viens d'ouvrir FM_Alsazo depuis le tableau
                    if (structure.loaded)
                    {
                        // The copy keeps the column (indexStruct), which copier does not carry.
                        myClone.indexStruct = idStructure;
                        MaListe.MesStructures[idStructure] = myClone;
                        MaListe.MesStructures[idStructure].majCompteur();
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                    }
                    // This runs on cancel for a new structure too, so counts the editor attached
                    // to an unfiled structure are removed.
                    structure.suppCompteur();
                    MaListe.cleanCompteur();
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openCrab()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Volume
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        private void openVolume(Button bt, int idStructure, om_Volume myStructure)
        {
            try
            {
                // The editor is reopened in a loop for as long as the row holds a lifting volume
                // heavier than 3600. The user has to bring the weight down to leave.
                bool rouvrir = true;
                while (rouvrir)
                {
                    // A new form is built on each pass of the loop, from the same structure
                    // object, so edits carry over between passes.
                    Noemi.Presentation.Volume.FM_Volume fm_Volume = new Noemi.Presentation.Volume.FM_Volume(myStructure, true);
                    // sauvegarder la taille de la fenetre affiché a l'utilisateur
                    saveFmSizeVol.paramWin(fm_Volume);
                    DialogResult dr = fm_Volume.ShowDialog();

                    saveFmSizeVol.saveWin(fm_Volume);

                    if (dr == DialogResult.OK)
                    {
                        if (!myStructure.loaded)
                        {
                            // Calcule de statistiques de noemi (nombre de structures créees)
                            ((StatEE)stat).nb3dCrabVol += 1;
                            myStructure.CreerDocumentDxf();

                            // ajout du commentaire
                            myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                            // mettre à la place de hautueur structure 
                            MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                            MaListe.MesStructures[idStructure].ListeVide = false;

                            // indiquer que la servante est chargée
                            MaListe.MesStructures[idStructure].loaded = true;

                            // gestion de l'ajout de nouvelle ligne dans tableau
                            if (idStructure == MaListe.MesStructures.Count - 1)
                            {
                                AjouterColonneVide(idStructure + 1);
                            }

                            bt.Image = Properties.Resources.modifStructure;
                        }
                        else
                        {
                            MaListe.MesStructures[idStructure].CreerDocumentDxf();
                            MaListe.MesStructures[idStructure].ListeVide = false;
                        }
                    }
                    // The table is refreshed and the weight checked even after cancel. A filed
                    // lifting volume already over the limit therefore reopens the editor after a
                    // cancel as well.
                    majTableau();
                    // The check reads the row and not myStructure. On a cancelled new structure
                    // the row still holds its placeholder, so the loop ends.
                    if (MaListe.MesStructures[idStructure] is om_Volume && ((om_Volume)MaListe.MesStructures[idStructure]).isLevage && MaListe.MesStructures[idStructure].PoidsStructure > 3600)
                    {
                        rouvrir = true;
                        MessageBox.Show(maRM.GetString("InfoVolumeLevage"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        rouvrir = false;
                    }
                }
                

                // The packing flag is raised once, after the loop ends, and not on each pass.
                if (myStructure.loaded)
                {
                    // Volume moves no loose part counts from the placeholder, unlike the other
                    // editors.
                    msgNewColisage();
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openVolume()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }
        
        /// <summary>
        /// Lancement du formulaire Tour Echaf  
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        private void openTec(Button bt, int idStructure, om_Tourechaf myStructure)
        {
            try
            {
                // This counter is on the common stat type, so it needs no edition cast.
                TEC_TourEchaf fm_Tour = new TEC_TourEchaf(myStructure);
                if (fm_Tour.ShowDialog() == DialogResult.OK)
                {
                    if (!myStructure.loaded)
                    {
                        // Calcule de statistiques de noemi (nombre de structures créees)
                        stat.nb3dTec += 1;
                        myStructure.CreerDocumentDxf();

                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            myStructure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Tour Echaf Volume (Nouveau)
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        /// <param name="isNewStructure"></param>
        private void openTecVol(Button bt, int idStructure, om_TaldaNor myStructure, bool isNewStructure)
        {
            try
            {
                // The third argument tells the editor whether this is a new structure. It is
                // passed from the caller and does not come from loaded.
                Noemi.Presentation.TaldaNor.FM_TaldaNor fm_TecVol = new Noemi.Presentation.TaldaNor.FM_TaldaNor(myStructure, true, isNewStructure);
                // sauvegarder la taille de la fenetre affiché a l'utilisateur
                saveFmSizeTecVol.paramWin(fm_TecVol);

                DialogResult dr = fm_TecVol.ShowDialog();

                saveFmSizeTecVol.saveWin(fm_TecVol);

                if (dr == DialogResult.OK)
                {
                    if (!myStructure.loaded)
                    {
                        // Calcule de statistiques de noemi (nombre de structures créees)
                        stat.nb3dTec += 1;
                        // No loose part counts are moved from the placeholder here.
                        myStructure.CreerDocumentDxf();

                        // ajout du commentaire
                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }
                        bt.Image = Properties.Resources.modifStructure;
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();
                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openTecVol()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Pylone 
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        private void openPylone(Button bt, int idStructure, om_Pylone myStructure)
        {
            try
            {
                FM_Pylone fm_Py = new FM_Pylone(myStructure);
                if (fm_Py.ShowDialog() == DialogResult.OK)
                {
                    // Pylone creation adds to no statistics counter.
                    if (!myStructure.loaded)
                    {
                        myStructure.CreerDocumentDxf();

                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            myStructure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }

                        bt.Image = Properties.Resources.modifStructure;

                        /////////Masquer ligne vide pour gagner de la place sur des premiers pas
                        if (MaListe.MesStructures.Count < 3 && !LigneVideMasque)
                        {
                            masquerLigneVide();
                        }
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();

                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Talsavik
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        private void openElib(Button bt, int idStructure, om_Talsavik myStructure)
        {
            try
            {
                Noemi.Presentation.Talsavik.Talsavik fm_Py = new Noemi.Presentation.Talsavik.Talsavik(myStructure);
                if (fm_Py.ShowDialog() == DialogResult.OK)
                {
                    if (!myStructure.loaded)
                    {
                        ((StatMI)stat).nb3dTalsavik++;
                        myStructure.CreerDocumentDxf();

                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            myStructure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }

                        bt.Image = Properties.Resources.modifStructure;

                        /////////Masquer ligne vide pour gagner de la place sur des premiers pas
                        if (MaListe.MesStructures.Count < 3 && !LigneVideMasque)
                        {
                            masquerLigneVide();
                        }
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();

                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Talsavik hexa
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        private void openElibHexa(Button bt, int idStructure, om_TalsavikHexa myStructure)
        {
            try
            {
                Noemi.Presentation.TalsavikHexa.FM_TalsavikHexa fm_Py = new Noemi.Presentation.TalsavikHexa.FM_TalsavikHexa(myStructure);
                if (fm_Py.ShowDialog() == DialogResult.OK)
                {
                    if (!myStructure.loaded)
                    {
                        ((StatMI)stat).nb3dTalsavik++;
                        myStructure.CreerDocumentDxf();

                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            myStructure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }

                        bt.Image = Properties.Resources.modifStructure;

                        /////////Masquer ligne vide pour gagner de la place sur des premiers pas
                        if (MaListe.MesStructures.Count < 3 && !LigneVideMasque)
                        {
                            masquerLigneVide();
                        }
                    }
                    else
                    {
                        MaListe.MesStructures[idStructure].CreerDocumentDxf();
                        MaListe.MesStructures[idStructure].ListeVide = false;
                    }
                    majTableau();

                    if (myStructure.loaded)
                    {
                        msgNewColisage();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }

        /// <summary>
        /// Lancement du formulaire Tour Helicrab
        /// </summary>
        /// <param name="bt"></param>
        /// <param name="idStructure"></param>
        /// <param name="myStructure"></param>
        private void openHelicrab(Button bt, int idStructure, om_Helicrab myStructure)
        {
            try
            {
                // The copy is taken before the editor runs, so the row can be put back afterwards.
                om_Helicrab save = (om_Helicrab)myStructure.copier();
                Noemi.Presentation.Helicrab.FM_Helicrab fm_Helicrab = new Noemi.Presentation.Helicrab.FM_Helicrab(myStructure);
                DialogResult dr = fm_Helicrab.ShowDialog();
                if (dr == DialogResult.OK)
                {
                    if (!myStructure.loaded)
                    {
                        // Calcule de statistiques de noemi (nombre de structures créees)
                        ((StatEE)stat).nb3dHelicrab += 1;
                        myStructure.CreerDocumentDxf();

                        // Verifie si il y a des pièces rattacher a la structure créee pour l'ajouter au compteur
                        foreach (om_Structure.CompteurPiece compteur in MaListe.MesStructures[idStructure].mesCompteursPiece)
                        {
                            myStructure.addPieceCompteurs(compteur.piece, compteur.nombreAuto, compteur.nombreUser);
                            compteur.piece.mesCompteurs.Remove(compteur); //Supprimer du tableau déjà chargé
                        }

                        // ajout du commentaire
                        myStructure.Commentaire = MaListe.MesStructures[idStructure].Commentaire;

                        // mettre à la place de hautueur structure 
                        MaListe.MesStructures[idStructure] = (om_Structure)myStructure;

                        MaListe.MesStructures[idStructure].ListeVide = false;

                        // indiquer que la servante est chargée
                        MaListe.MesStructures[idStructure].loaded = true;

                        // gestion de l'ajout de nouvelle ligne dans tableau
                        if (idStructure == MaListe.MesStructures.Count - 1)
                        {
                            AjouterColonneVide(idStructure + 1);
                        }

                        bt.Image = Properties.Resources.modifStructure;

                        /////////Masquer ligne vide pour gagner de la place sur des premiers pas
                        if (MaListe.MesStructures.Count < 3 && !LigneVideMasque)
                        {
                            masquerLigneVide();
                        }
                    }
                    else
                    {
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
                    // For a structure already in the table, the row is put back to the copy with
                    // its counts recomputed. The edited object's counts are dropped, and the DXF
                    // and table are rebuilt from the copy.
                    if (myStructure.loaded)
                    {
                        // The copy's counts are rebuilt before it goes back in the row, and the
                        // edited object's counts are removed only afterwards. The copy keeps the
                        // row's column (indexStruct), which copier does not carry.
                        save.indexStruct = idStructure;
                        save.majCompteur();
                        MaListe.MesStructures[idStructure] = (om_Structure)save;
                        myStructure.suppCompteur();
                        save.CreerDocumentDxf();
                        majTableau();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError err = new NoemiError(maRM.GetString("ErreurChargementForm"), "\nNoemi.FM_Tableau.openTec()", ex.Message);
                err.ShowError();
                err.PushError();
            }
        }
    }
}

/*
 * Declares how a calculation note is built as a Word document with the Open XML types. Content is
 * registered under string keys in several forms: plain text, text with a verification flag, text
 * with a hex colour, a Bitmap or an ImageParam, a Table, a list of tables or a whole Body. Lists
 * of beam image tables and specific shoring tables are added separately. creationNoteCalcul
 * receives a template path and a destination path for the generated note.
 */
using Noemi.Activation;
using Noemi.Presentation.Calcul.Graph;
using Noemi.Utilitaires;
using System.Collections.Generic;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using System.Windows;

namespace Noemi.Metier.Calcul
{
    #region IGNoteCalcul
    public interface IGNoteCalcul
    {
        void AddSignet(string key, string value);


        void AddSignetVerif(string key, string value, bool verif);

        

        void AddSignetBitmap(string key, System.Drawing.Bitmap bitmap);

        void AddSignetBitmap(string key, ImageParam img);

        void AddSignetTab(string key, Table tab);

        void AddSignetListeTab(string key, List<Table> listeTab);

        void addSignetBody(string key, Body myBody);
        /// <summary>
        /// Créé le document de note de calcul à partir d'un chemin de document modèle
        /// </summary>
        /// <param name="pathNdcModele">Chemin d'acces du modèle de note de calcul</param>
        void creationNoteCalcul(string pathNdcModele, string pathNdcDoc);

        void AddSignetColor(string key, string value, string colorHexa);

        void addListeTableauImagePoutrelle(List<TableauImagePoutrelle> listeTableauImagePoutrelle);

        void addListeTableauImagePoutrellePSF(List<TableauImagePoutrelle> listeTableauImagePoutrellePSF);

        void addListeImagePoutrelle(List<ImagePoutrelle> listeImagePoutrelle);

        void addListeTableauCasSpecifiqueEtai(List<TableauCasSpecifiqueEtaiement> listeTableauCasSpecifiqueEtai);
    }
    #endregion
}

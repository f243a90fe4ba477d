/*
 * Works on three selection lists, suffixed 1_1, 1_2 and 1_4, each with its own annuler, ajouter,
 * afficher and masque method and a double total, plus a whole-selection reset and calculAuto.
 */
using System.Collections.Generic;

namespace ALRERIA.Interfaces.DescenteDeCharges
{
    public interface IDescenteDeCharges
    {
        void annulerSelectionTout();
        void annulerSelectionList1_1();
        void annulerSelectionList1_2();
        void annulerSelectionList1_4();
        void ajouterSelectionList1_1();
        void ajouterSelectionList1_2();
        void ajouterSelectionList1_4();
        void afficherSelectionList1_1();
        void afficherSelectionList1_2();
        void afficherSelectionList1_4();
        void calculAuto();
        double getTotalListe1_1();
        double getTotalListe1_2();
        double getTotalListe1_4();
        void masqueListe1_1();
        void masqueListe1_2();
        void masqueListe1_4();
        void exportExcel(double chargeExp, double surfaceInfluence, double nbNiveau);
        double calculerSurfaceInfluence();
        /// <summary>
        /// Name, number and selected surface all come back as strings, so any number formatting is
        /// done before the list is returned.
        /// </summary>
        List<(string Nom, string Numero, string SurfSelect)> listPiecesRatioNom();
    }
}

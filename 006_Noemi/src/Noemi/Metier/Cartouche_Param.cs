/*
 * Holds the title-block values of a drawing as plain strings, each starting as an empty string so
 * none is null after construction, in a class marked Serializable so the whole set can be stored
 * and restored as one object.
 */
using System;

namespace Noemi.Metier
{

    /// <summary>
    /// Parametres du cartouche
    /// </summary>
    [Serializable]
    public class Cartouche_Param
    {
        /// <summary>
        /// Every field is a public string, numeric values included, so formatting and parsing are
        /// left to the code that fills or reads them.
        /// </summary>
        public string ch_Client = "";
        public string ch_Chantier = "";
        public string ch_Date = "";
        public string ch_NoPlan = "";
        public string ch_Longueur = "";
        public string ch_Hauteur = "";
        public string ch_Largeur = "";
        public string ch_Surface = "";
        public string ch_Poids = "";
        public string ch_TypeGC = "";

        public string ch_Diago = "";
        public string ch_Amarrage = "";
        public string ch_Materiel = "";
        public string ch_nbpieds = "";
        public string ch_hautmin = "";
        public string ch_hautmax = "";
        public string ch_nbniv = "";
        public string ch_fourche = "";
        public string ch_clavetage = "";
        public string ch_face = "";
        
        public Cartouche_Param()
        {

        }
    }
}

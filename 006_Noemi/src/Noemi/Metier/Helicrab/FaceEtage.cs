using System;

namespace Noemi.Metier.Helicrab
{
    /// <summary>
    /// Classe FaceEtage qui regroupe les characteristiques d'une face d'un étage d'un Helicrab
    /// </summary>
    internal class FaceEtage
    {
        #region attributs

        /// <summary>
        /// phaseDepart is not set by the parameterised constructor and keeps its default false.
        /// </summary>
        public bool isDiago1, isDiago2, isDiago3, isMDS, isGrandeDiago, isLisse, phaseDepart;
        public int niveauHelicrabParRotation;
        public string nomFace, nomFaceOppose;

        #endregion

        #region constructeurs

        /// <summary>
        /// Constructeur par défaut de la classe FaceEtage
        /// </summary>
        public FaceEtage() { }

        /// <summary>
        /// Constructeur de la classe FaceEtage
        /// </summary>
        /// <param name="niveauHelicrabParRotation">nb de niveau helicrab par rotation</param>
        /// <param name="nomFace">face du niveau</param>
        public FaceEtage(int niveauHelicrabParRotation, string nomFace)
        {
            this.isDiago1 = false;
            this.isDiago2 = false;
            this.isDiago3 = false;
            this.isMDS = false;
            this.isGrandeDiago = false;
            this.isLisse = false;
            this.niveauHelicrabParRotation = niveauHelicrabParRotation;
            this.nomFace = nomFace;
            // The opposite face is worked out once at construction; changing nomFace later leaves
            // nomFaceOppose stale.
            this.nomFaceOppose = trouverFaceOppose(nomFace);
        }

        /// <summary>
        /// Méthode qui trouve la face opposé par rapport au nom de face en entrée
        /// </summary>
        /// <param name="nomFace">nom de face en entrée</param>
        /// <returns>nom de la face opposé</returns>
        private string trouverFaceOppose(string nomFace)
        {
            // Any name other than AB, BC or CD, including DA and unknown names, maps to BC. A null
            // name throws on Equals.
            string faceOppose = "";
            if (nomFace.Equals("AB"))
                faceOppose = "CD";
            else if (nomFace.Equals("BC"))
                faceOppose = "DA";
            else if (nomFace.Equals("CD"))
                faceOppose = "AB";
            else
                faceOppose = "BC";
            return faceOppose;
        }

        #endregion

        #region méthodes

        /// <summary>
        /// Méthode qui insère un diagonale 1 pour la face de l'étage
        /// </summary>
        public void insererDiago1()
        {
            this.isDiago1 = true;
        }

        /// <summary>
        /// Méthode qui insère un diagonale 2 pour la face de l'étage
        /// </summary>
        public void insererDiago2()
        {
            // Diagonals advance one step at a time: inserting diagonal 2 clears diagonal 1, so at
            // most the latest step stays set.
            this.isDiago1 = false;
            this.isDiago2 = true;
        }

        /// <summary>
        /// Méthode qui insère un diagonale 3 pour la face de l'étage
        /// </summary>
        public void insererDiago3()
        {
            // Clears diagonal 2 only; diagonal 1 stays as it was, so calling this without
            // insererDiago2 first can leave 1 and 3 set together.
            this.isDiago2 = false;
            this.isDiago3 = true;
        }

        #endregion
    }
}

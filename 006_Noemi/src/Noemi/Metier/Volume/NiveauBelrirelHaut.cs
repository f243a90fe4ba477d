/*
 * Places short posts at the four corners of a mesh cell on a high level, overriding the placement
 * inherited from NiveauBelrirel. Each of the four methods follows the same path. It computes a
 * length from the level height and from the current and future offsets, then folds that length
 * down by steps of 200. It adds one or two posts named "ap" plus that length to the corner's list,
 * at height Z1 + decalage. Finally it passes the corner's key to
 * setPetitsPoteauxMaillesAdjacentes. The methods differ only in their target list and their corner
 * coordinates, and each returns the offset it was given, unchanged.
 */
using System;

namespace Noemi.Metier.Volume
{
    public class NiveauBelrirelHaut : NiveauBelrirel
    {
        #region add poteau

        /// <summary>
        /// Furures poteaux placés sur les traverses du niveau
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Default length, used when hauteur is 100 or a future offset exists. It is 200, minus
            // the growth from the current to the future offset in hundredths, plus hauteur * 100 -
            // 100.
            float droite5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 + hauteur * 100 - 100;

            // Sauf si niveau de 100 cm de haut ou futurs niveaux de haut
            if (!(hauteur == 100 || decalageFutur != 0))
            {
                // This applies only when hauteur is not 100 and decalageFutur is 0, so the result
                // is 200 + |decalage| * 100. For example, decalage 0 gives 200 and decalage 0.5
                // gives 250.
                droite5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100;
            }
            // Subtracting 200 until the length is at most 300 keeps it within the post sizes
            // handled below. For example, 450 becomes 250 and 500 becomes 300. Values already at
            // or below 300 are left as they are, including negative ones.
            while (droite5cm > 300)
            {
                droite5cm = droite5cm - 200;
            }

            // The float is formatted as it stands. The name is only used by the final else branch.
            string droitenom = "ap" + droite5cm.ToString();
            // The length 50 is mapped to the zero-padded name "ap050". The plain formatting would
            // yield "ap50".
            if (droite5cm == 50)
            {
                addPoteauListe("ap050", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
            }
            else if (droite5cm == 250)
            {
                // A length of 250 becomes two stacked posts. A 50 post sits at Z1 + decalage, and
                // a 200 post sits 0.5 higher, so decalage 0.5 puts them at Z1 + 0.5 and Z1 + 1.0.
                addPoteauListe("ap050", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                addPoteauListe("ap200", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
            }
            else
            {
                // Any other length, such as 100, 150, 200 or 300, gives a single post named after
                // it.
                addPoteauListe(droitenom, listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
            }
            // Called after the list is filled, with a key naming this corner.
            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            // The input offset is returned unchanged, since nothing here alters decalage.
            return decalage;
        }

        /// <summary>
        /// Futures poteaux placés sur les traverses du niveau
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Same computation as the front-right post. Only the list and the X coordinate differ.
            float gauche5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 + hauteur * 100 - 100;

            // Sauf si niveau de 100 cm de haut ou futurs niveaux de haut
            if (!(hauteur == 100 || decalageFutur != 0))
            {
                gauche5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100;
            }
            while (gauche5cm > 300)
            {
                gauche5cm = gauche5cm - 200;
            }

            string gauchenom = "ap" + gauche5cm.ToString();

            if (gauche5cm == 50)
            {
                // The front-left corner uses the cell's X1 with the file's Y1.
                addPoteauListe("ap050", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
            }
            else if (gauche5cm == 250)
            {
                addPoteauListe("ap050", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                // The second post is 0.5 above the first, as in the front-right case.
                addPoteauListe("ap200", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
            }
            else
            {
                addPoteauListe(gauchenom, listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
            }
            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            return decalage;
        }

        /// <summary>
        /// Futures poteaux placés sur les traverses du niveau
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {

            // Same length rule as the other corners, applied to the back-left post.
            float gaucheArriere5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 + hauteur * 100 - 100;

            // Sauf si niveau de 100 cm de haut ou futurs niveaux de haut
            if (!(hauteur == 100 || decalageFutur != 0))
            {
                gaucheArriere5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100;
            }
            while (gaucheArriere5cm > 300)
            {
                gaucheArriere5cm = gaucheArriere5cm - 200;
            }

            string gaucheArrierenom = "ap" + gaucheArriere5cm.ToString();
            if (gaucheArriere5cm == 50)
            {
                // The back-left corner uses X1 with the file's Y2.
                addPoteauListe("ap050", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
            }
            else if (gaucheArriere5cm == 250)
            {
                addPoteauListe("ap050", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                addPoteauListe("ap200", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
            }
            else
            {
                addPoteauListe(gaucheArrierenom, listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
            }

            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            return decalage;
        }

        /// <summary>
        /// Futures poteaux placés sur les traverses du niveau
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {

            // Same length rule, applied to the back-right post.
            float droitearriere5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100 + hauteur * 100 - 100;

            // Sauf si niveau de 100 cm de haut ou futurs niveaux de haut
            if (!(hauteur == 100 || decalageFutur != 0))
            {
                droitearriere5cm = 200 - (Math.Abs(decalageFutur) - Math.Abs(decalage)) * 100;
            }
            while (droitearriere5cm > 300)
            {
                droitearriere5cm = droitearriere5cm - 200;
            }

            string droitearrierenom = "ap" + droitearriere5cm.ToString();


            if (droitearriere5cm == 50)
            {
                // The back-right corner uses X2 with the file's Y2.
                addPoteauListe("ap050", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
            }
            else if (droitearriere5cm == 250)
            {
                addPoteauListe("ap050", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                addPoteauListe("ap200", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
            }
            else
            {
                addPoteauListe(droitearrierenom, listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
            }


            // The adjacent cells are updated with the back-right key before the unchanged offset
            // is returned.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            return decalage;
        }

        #endregion
    }
}

/*
 * Draws a level of a cell as a square post instead of a full wall. The post side is the smaller of
 * the cell length and the row width; the post is centred along the cell length and inset 0.15 on
 * each side. If any of the four diagonal neighbour levels is missing or is a NiveauVide, the post
 * grows back by 0.15 on each side. The same box is then added twice, once as "BlockMur" and once
 * as "BlockMurEO".
 */
using System;
using System.Linq;

namespace Noemi.Metier.TaldaNor
{
    public class NiveauPoteau : NiveauMur
    {
        protected override void tracerMur(Plan myPlan)
        {
            tracerPoteau(myPlan);
        }

        protected void tracerPoteau(Plan myPlan)
        {
            float côtéPoteau = Math.Min(this.myMaille.longueur, this.myMaille.myFile.largeur);

            // Example: longueur 2.5 and row largeur 1.5 give a side of 1.5. So X = X1 + 0.15 +
            // 1.25 - 0.75 = X1 + 0.65, Y = Y2 - 0.15, and both sizes are 1.5 - 0.3 = 1.2.
            float poteauX = this.myMaille.X1 + 0.15f + ((this.myMaille.longueur) / 2) - (côtéPoteau / 2);
            float poteauY = this.myMaille.myFile.Y2 - 0.15f - ((this.myMaille.myFile.largeur) / 2) + (côtéPoteau / 2);
            float poteauZ = this.Z1;
            float poteauLong = côtéPoteau - 0.3f;
            float poteauLarg = côtéPoteau - 0.3f;
            float poteauHaut = this.hauteur;


            INiveau voisinGauche = this.myMaille.GetNiveauGauche(this);
            INiveau voisinDroit = this.myMaille.GetNiveauDroite(this);
            INiveau niveauDevant = this.myMaille.GetNiveauDerriere(this);  //Hors cube
            INiveau niveauDerriere = this.myMaille.GetNiveauDevant(this);  //Hors cube

            // Niveau diagonaux a l'horizon
            INiveau niveauDiagGaucheDevant = (niveauDevant == null) ? null : niveauDevant.parent.GetNiveauGauche(niveauDevant);
            // Each diagonal is read from the front or back level's own cell. A missing front or
            // back level therefore makes its two diagonals null, and that alone triggers the
            // widening below.
            INiveau niveauDiagDroiteDerriere = (niveauDerriere == null) ? null : niveauDerriere.parent.GetNiveauDroite(niveauDerriere);
            INiveau niveauDiagDroiteDevant = (niveauDevant == null) ? null : niveauDevant.parent.GetNiveauDroite(niveauDevant);
            INiveau niveauDiagGauchedevant = (niveauDerriere == null) ? null : niveauDerriere.parent.GetNiveauGauche(niveauDerriere);

            //Si un des cubes Diago Horizon est Vide, + 15 cm sur la profondeur etsur la hauteur
            if ((niveauDiagGaucheDevant == null || niveauDiagGaucheDevant is NiveauVide) || (niveauDiagDroiteDerriere == null || niveauDiagDroiteDerriere is NiveauVide)
                || (niveauDiagDroiteDevant == null || niveauDiagDroiteDevant is NiveauVide) || (niveauDiagGauchedevant == null || niveauDiagGauchedevant is NiveauVide))
            {
                // Widening by 0.15 per side restores the full side: 1.5 by 1.5 in the example
                // above.
                poteauX = poteauX - 0.15f;
                poteauY = poteauY + 0.15f;
                poteauLong = poteauLong + 0.3f;
                poteauLarg = poteauLarg + 0.3f;
            }

            myPlan.AddMur("BlockMur", poteauX, poteauY, poteauZ, poteauLong, poteauLarg, poteauHaut);
            myPlan.AddMur("BlockMurEO", poteauX, poteauY, poteauZ, poteauLong, poteauLarg, poteauHaut);
        }
    }
}

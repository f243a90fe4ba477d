/*
 * Draws a level as a beam box at the level top Z2, first sized to the cell inset by 0.15 on each
 * side. It then enlarges the box according to the levels on each side and on the diagonals. The
 * box grows 0.15 per side when a diagonal is an existing NiveauVide, and 0.3 toward a side with no
 * level. Toward a side holding a NiveauMur it grows 0.15 or 0.3, depending on the corner levels.
 * Only growth on the left and front also shifts X or Y.
 */
namespace Noemi.Metier.TaldaNor
{
    public class NiveauPoutre : NiveauMur
    {
        protected override void tracerMur(Plan myPlan)
        {

            float X, Y, Z, longueur, largeur, hauteur;

            //on reporte les dimensions du Niveau sur les variable utilisée dans cette methodes, pour réduire les risques d'erreurs par copier/coller
            X = this.myMaille.X1 + 0.15f;
            Y = this.myMaille.myFile.Y2 - 0.15f;
            Z = this.Z2;
            // Example: a cell 2.0 long in a 1.5-wide row starts as 1.7 by 1.2.
            longueur = this.myMaille.longueur - 0.3f;
            largeur = this.myMaille.myFile.largeur - 0.3f;
            hauteur = this.hauteur;

            INiveau niveauGauche = this.myMaille.GetNiveauGauche(this);
            INiveau niveauDroite = this.myMaille.GetNiveauDroite(this);
            INiveau niveauDevant = this.myMaille.GetNiveauDerriere(this);  //Hors cube
            INiveau niveauDerriere = this.myMaille.GetNiveauDevant(this);  //Hors cube

            // Niveau diagonaux a l'horizon
            INiveau niveauDiagGaucheDevant = (niveauDevant == null) ? null : niveauDevant.parent.GetNiveauGauche(niveauDevant);
            INiveau niveauDiagDroiteDerriere = (niveauDerriere == null) ? null : niveauDerriere.parent.GetNiveauDroite(niveauDerriere);
            INiveau niveauDiagDroiteDevant = (niveauDevant == null) ? null : niveauDevant.parent.GetNiveauDroite(niveauDevant);
            INiveau niveauDiagGauchedevant = (niveauDerriere == null) ? null : niveauDerriere.parent.GetNiveauGauche(niveauDerriere);

            //Si un des cubes Diago Horizon est Vide, + 15 cm sur la profondeur etsur la hauteur
            if ((niveauDiagGaucheDevant != null && niveauDiagGaucheDevant is NiveauVide) || (niveauDiagDroiteDerriere != null && niveauDiagDroiteDerriere is NiveauVide)
                || (niveauDiagDroiteDevant != null && niveauDiagDroiteDevant is NiveauVide) || (niveauDiagGauchedevant != null && niveauDiagGauchedevant is NiveauVide))
            {
                // Unlike NiveauPoteau, a null diagonal does not trigger this widening here. Only a
                // diagonal that exists and is a NiveauVide does.
                X = X - 0.15f;
                Y = Y + 0.15f;
                longueur = longueur + 0.3f;
                largeur = largeur + 0.3f;
            }

            //on ajoute ou retire de la longueur à la pièce, en fonction du niveau autour de la poutre
            if (niveauGauche == null)
            {
                // With no level on the left, the box grows 0.3 leftward and X moves by the same
                // amount. With no neighbour on any side and no NiveauVide diagonal, the example
                // grows from 1.7 by 1.2 to 2.3 by 1.8, which is the cell plus 0.15 all round.
                X = X - 0.3f;
                longueur = longueur + 0.3f;
            }
            else if (niveauGauche is NiveauMur)
            {
                // The first 0.15 is added unless the front level is a NiveauMur and
                // niveauDiagGaucheDevant exists and is not one. NiveauPoteau and
                // NiveauPoteauPoutre count as NiveauMur here; NiveauVide does not.
                if ((niveauDevant == null || !(niveauDevant is NiveauMur)) || (niveauDiagGaucheDevant == null || niveauDiagGaucheDevant is NiveauMur))
                {
                    X = X - 0.15f;
                    longueur = longueur + 0.15f;
                }

                // A second 0.15 is added when niveauDerriere exists and is not a NiveauMur while
                // niveauDiagGauchedevant is one. Growth toward a wall side therefore tops out at
                // 0.3.
                if (niveauDerriere != null && !(niveauDerriere is NiveauMur) && (niveauDiagGauchedevant != null && niveauDiagGauchedevant is NiveauMur))
                {
                    X = X - 0.15f;
                    longueur = longueur + 0.15f;
                }
            }

            // The right side mirrors the left, with the front and back roles swapped. Only left
            // growth moves X, so growth here just lengthens the box.
            if (niveauDroite == null)
            {
                longueur = longueur + 0.3f;
            }
            else if (niveauDroite is NiveauMur)
            {
                if ((niveauDerriere == null || !(niveauDerriere is NiveauMur)) || (niveauDiagDroiteDerriere == null || niveauDiagDroiteDerriere is NiveauMur))
                {
                    longueur = longueur + 0.15f;
                }

                if (niveauDevant != null && !(niveauDevant is NiveauMur) && (niveauDiagDroiteDevant != null && niveauDiagDroiteDevant is NiveauMur))
                {
                    longueur = longueur + 0.15f;
                }
            }

            //on ajoute ou retire de la profondeur à la pièce, et on decale le point d'insertion de cette même verleur en fonction du niveau autour de la poutre
            if (niveauDevant == null)
            {
                // Front growth moves Y by the same amount as the width grows, as left growth does
                // for X. Back growth only widens the box.
                Y = Y + 0.3f;
                largeur = largeur + 0.3f;
            }
            else if (niveauDevant is NiveauMur)
            {
                // Same rule as the left wall case, checked against the right level and
                // niveauDiagDroiteDevant.
                if ((niveauDroite == null || !(niveauDroite is NiveauMur)) || (niveauDiagDroiteDevant == null || niveauDiagDroiteDevant is NiveauMur))
                {
                    Y = Y + 0.15f;
                    largeur = largeur + 0.15f;
                }

                // Second 0.15 when the left level exists and is not a NiveauMur while
                // niveauDiagGaucheDevant is one.
                if (niveauGauche != null && !(niveauGauche is NiveauMur) && (niveauDiagGaucheDevant != null && niveauDiagGaucheDevant is NiveauMur))
                {
                    Y = Y + 0.15f;
                    largeur = largeur + 0.15f;
                }
            }

            if (niveauDerriere == null)
            {
                largeur = largeur + 0.3f;
            }
            else if (niveauDerriere is NiveauMur)
            {

                // Back wall case: the check uses the left level and niveauDiagGauchedevant, the
                // diagonal taken left of niveauDerriere.
                if ((niveauGauche == null || !(niveauGauche is NiveauMur)) || (niveauDiagGauchedevant == null || niveauDiagGauchedevant is NiveauMur))
                {
                    largeur = largeur + 0.15f;
                }

                // Second 0.15 when the right level exists and is not a NiveauMur while
                // niveauDiagDroiteDerriere is one.
                if (niveauDroite != null && !(niveauDroite is NiveauMur) && (niveauDiagDroiteDerriere != null && niveauDiagDroiteDerriere is NiveauMur))
                {
                    largeur = largeur + 0.15f;
                }
            }

            // The final box is added twice, as "BlockMur" and as "BlockMurEO".
            myPlan.AddMur("BlockMur", X, Y, Z, longueur, largeur, hauteur);
            myPlan.AddMur("BlockMurEO", X, Y, Z, longueur, largeur, hauteur);
        }
    }
}

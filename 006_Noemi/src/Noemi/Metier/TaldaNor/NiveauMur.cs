/*
 * Draws a wall level as one box built from the maille footprint. The box starts inset 0.15 on
 * every side and is widened toward each side whose neighbouring level is missing or, under corner
 * rules, is also a wall. tracer delegates to the virtual tracerMur. That method reads the four
 * direct neighbours, plus four diagonal ones found through the front and back neighbours' parents,
 * adjusts the origin and sizes, and adds the resulting box under two block names.
 */
namespace Noemi.Metier.TaldaNor
{
    public class NiveauMur : NiveauDeBase
    {
        /// <summary>
        /// hauteur 1 becomes the box height passed to AddMur unless it is changed.
        /// </summary>
        public NiveauMur()
        {
            hauteur = 1;
        }
        public override void tracer(Plan myPlan)
        {
            tracerMur(myPlan);
        }

        /// <summary>
        /// The origin x,y is the inset X1,Y2 corner, so a left extension lowers x and a back
        /// extension raises y, while right and front extensions only grow lg or la. Example: a 3 by
        /// 2 maille with no neighbours gets x = X1, y = Y2, lg = 3 and la = 2, the full footprint.
        /// </summary>
        protected virtual void tracerMur(Plan myPlan)
        {
            float x = myMaille.X1 + 0.15f;
            float y = myMaille.myFile.Y2 - 0.15f;
            float z = Z1;
            float lg = myMaille.longueur - 0.3f;
            float la = myMaille.myFile.largeur - 0.3f;
            float hau = hauteur;

            INiveau niveauGauche = myMaille.GetNiveauGauche(this);
            INiveau niveauDroite = myMaille.GetNiveauDroite(this);
            INiveau niveauDerriere = myMaille.GetNiveauDerriere(this);
            INiveau niveauDevant = myMaille.GetNiveauDevant(this);
            // Diagonal neighbours are looked up from the back or front neighbour's own parent, and
            // are null whenever that neighbour is null.
            INiveau niveauDerriereGauche = niveauDerriere == null ? null : niveauDerriere.parent.GetNiveauGauche(niveauDerriere);
            INiveau niveauDevantDroite = niveauDevant == null ? null : niveauDevant.parent.GetNiveauDroite(niveauDevant);
            INiveau niveauDerriereDroite = niveauDerriere == null ? null : niveauDerriere.parent.GetNiveauDroite(niveauDerriere);
            INiveau niveauDevantGauche = niveauDevant == null ? null : niveauDevant.parent.GetNiveauGauche(niveauDevant);
            //si le mur est un bord 
            if (niveauGauche == null) //c'est un bord extérieur
            {
                x = x - 0.15f;
                lg = lg + 0.15f;
            }
            else if (niveauGauche is NiveauMur) //le mur de gauche est un mur
            {
                // Beside a wall on the left, the box extends 0.15 unless the back neighbour is a
                // wall whose left neighbour exists and is not a wall. A second 0.15 is added when
                // the front is not a wall but its left neighbour is, so the extension can reach
                // 0.3.
                if (//mur derière n'est pas un mur ou mur derrière gauche n'existe pas ou mur derrière gauche est un bord mur
                    niveauDerriere == null
                    || !(niveauDerriere is NiveauMur)
                    || niveauDerriereGauche == null
                    || niveauDerriereGauche is NiveauMur
                )
                {
                    x = x - 0.15f;
                    lg = lg + 0.15f;
                }
                if (//le niveau devant n'est pas un mur et le niveau devant gauche est un mur
                     niveauDevant != null
                    && !(niveauDevant is NiveauMur)
                    && niveauDevantGauche != null
                    && niveauDevantGauche is NiveauMur
                )
                {
                    x = x - 0.15f;
                    lg = lg + 0.15f;
                }
            }

            //si le mur est un bord 
            if (niveauDroite == null) //c'est un bord extérieur
            {
                lg = lg + 0.15f;
            }
            else if (niveauDroite is NiveauMur)
            {
                // The right side uses the same rules with front and back swapped. Only lg grows,
                // because the origin stays at the left.
                if (niveauDevant == null
                    || !(niveauDevant is NiveauMur)
                    || niveauDevantDroite == null
                    || niveauDevantDroite is NiveauMur
                )
                {
                    lg = lg + 0.15f;
                }
                if (niveauDerriere != null
                    && !(niveauDerriere is NiveauMur)
                    && niveauDerriereDroite != null
                    && niveauDerriereDroite is NiveauMur
                )
                {
                    lg = lg + 0.15f;
                }
            }

            //si le mur est un bord 
            if (niveauDerriere == null) //c'est un bord extérieur
            {
                y = y + 0.15f;
                la = la + 0.15f;
            }
            else if (niveauDerriere is NiveauMur)
            {
                // The back side applies the pattern with the right neighbour and back-right
                // diagonal, then the left neighbour and back-left diagonal. y and la move
                // together.
                if (niveauDroite == null
                    || !(niveauDroite is NiveauMur)
                    || niveauDerriereDroite == null
                    || niveauDerriereDroite is NiveauMur
                )
                {
                    y = y + 0.15f;
                    la = la + 0.15f;
                }
                if (niveauGauche != null
                    && !(niveauGauche is NiveauMur)
                    && niveauDerriereGauche != null
                    && niveauDerriereGauche is NiveauMur
                )
                {
                    y = y + 0.15f;
                    la = la + 0.15f;
                }
            }

            //si le mur est un bord 
            if (niveauDevant == null) //c'est un bord extérieur
            {
                la = la + 0.15f;
            }
            else if (niveauDevant is NiveauMur)
            {
                // The front side uses the left neighbour and front-left diagonal for the main
                // case, and the right neighbour and front-right diagonal for the extra 0.15.
                if (niveauGauche == null
                    || !(niveauGauche is NiveauMur)
                    || niveauDevantGauche == null
                    || niveauDevantGauche is NiveauMur
                )
                {
                    la = la + 0.15f;
                }
                if (niveauDroite != null
                    && !(niveauDroite is NiveauMur)
                    && niveauDevantDroite != null
                    && niveauDevantDroite is NiveauMur
                )
                {
                    la = la + 0.15f;
                }
            }

            // The same box is added under two block names.
            myPlan.AddMur("BlockMur", x, y, z, lg, la, hau);
            myPlan.AddMur("BlockMurEO", x, y, z, lg, la, hau);
        }
    }
}

/*
 * Builds one stair level of fixed height 2.0 inside a maille. It places the stair flight, two
 * diagonal guard pieces and an optional floor piece, stacks post pieces at the corners and at edge
 * midpoints, and writes every block to a Plan when traced. Orientation is decided throughout by
 * comparing myMaille.longueur with myMaille.myFile.largeur, which picks insertion points, angles,
 * block names and which midpoint post is built. majPoteau drives post building: it seeds Z offsets
 * from the level below, clears and rebuilds the corner lists, and each corner method hands its
 * list reference to neighbouring levels. The add and rm methods only set or null the diagonal
 * fields, and tracer later draws what those fields and the is flags select.
 */
using System.Linq;

namespace Noemi.Metier.Volume
{  
    /// <summary>
    /// Specialises the starting stair level. It overrides flight placement, post stacking,
    /// neighbour sharing, diagonals and drawing, with a geometry tied to a single 2.0 rise.
    /// </summary>
    public class NiveauEscalier10pAcierUnSeulNiv : NiveauEscalier10pAcierDepart
    {
        /// <summary>
        /// The hauteur of 2.0 is what majPoteau subtracts from the lower offsets when index is 1.
        /// It also matches the Z1 + 2.0 at which tracerMoiseMailleCote draws the neighbouring
        /// maille's moises.
        /// </summary>
        public NiveauEscalier10pAcierUnSeulNiv()
        {
            hauteur = (float)2.0;
        }
        /// <summary>
        /// Computes one shared insertion point for the flight, the front diagonal guard and the
        /// floor piece, plus a shifted copy for the rear diagonal. Block names and the run axis
        /// both follow from the longueur/largeur comparison. isVoleeDroiteGauche picks which end of
        /// the maille the flight starts from.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            PointInsert pointVolee = new PointInsert();
            // The X-axis block names are the defaults. They are replaced only when the maille is
            // strictly narrower than its file, so equal dimensions keep the X names.
            string blocDiagGCVolee = myMaille.BlocDiago_X;
            string blocPlancher10pMDS = myMaille.BlocPlancherDemi;
            // This test uses strict less-than while the placement test below uses strict
            // greater-than. With longueur equal to largeur, for example 2 and 2, the blocks stay
            // X-named but the insertion takes the else branch, which runs along X with angles 270
            // or 90.
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                blocDiagGCVolee = myMaille.myFile.BlocDiago_Y;
                blocPlancher10pMDS = myMaille.BlocPlancherDemiPortX;
            }
           
           // The rear diagonal guard sits 1.0 away from the flight point along the run axis. The
           // shift is in Y when the maille is longer than the file is wide, and in X otherwise.
           PointInsert pointVoleeDiagGCVolee;
            // Four cases give the start corner and the rotation. Long maille: X1/Y2 at angle 0, or
            // X2/Y1 at angle 180. Otherwise: X2/Y2 at angle 270, or X1/Y1 at angle 90. Mirror.Y is
            // used in all four cases.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                if (!isVoleeDroiteGauche)
                {
                    pointVolee.X = (float)myMaille.X1;
                    pointVolee.Y = (float)myMaille.myFile.Y2;
                    pointVolee.Z = (float)Z1;
                    pointVolee.mirror = Mirror.Y;
                    pointVolee.angle = (float)0.0;
                    // DeepCopy keeps the 1.0 shift from moving pointVolee, which the flight, the
                    // front guard and the floor piece still use.
                    pointVoleeDiagGCVolee = pointVolee.DeepCopy();
                    // The shift is toward the inside of the maille from the start corner: Y2 minus
                    // 1 here, Y1 plus 1 in the other long-maille case.
                    pointVoleeDiagGCVolee.Y -= (float)1.0;
                }
                else
                {
                    pointVolee.X = (float)myMaille.X2;
                    pointVolee.Y = (float)myMaille.myFile.Y1;
                    pointVolee.Z = (float)Z1;
                    pointVolee.mirror = Mirror.Y;
                    pointVolee.angle = (float)180.0;
                    pointVoleeDiagGCVolee = pointVolee.DeepCopy();
                    pointVoleeDiagGCVolee.Y += (float)1.0;
                }
            }
            else
            {
                // This branch also takes square mailles. The rear guard shifts in X instead: X2
                // minus 1 when starting at X2, X1 plus 1 when starting at X1.
                if (!isVoleeDroiteGauche)
                {
                    pointVolee.X = (float)myMaille.X2;
                    pointVolee.Y = (float)myMaille.myFile.Y2;
                    pointVolee.Z = (float)Z1;
                    pointVolee.mirror = Mirror.Y;
                    pointVolee.angle = (float)270.0;
                    pointVoleeDiagGCVolee = pointVolee.DeepCopy();
                    pointVoleeDiagGCVolee.X -= (float)1.0;
                }
                else
                {
                    pointVolee.X = (float)myMaille.X1;
                    pointVolee.Y = (float)myMaille.myFile.Y1;
                    pointVolee.Z = (float)Z1;
                    pointVolee.mirror = Mirror.Y;
                    pointVolee.angle = (float)90.0;
                    pointVoleeDiagGCVolee = pointVolee.DeepCopy();
                    pointVoleeDiagGCVolee.X += (float)1.0;
                }
            }
            // The flight always uses myMaille.BlocVoleeMarche, whatever the orientation. Only the
            // diagonal and floor block names change with it.
            fa = new VoleeMarche(pointVolee, myMaille.BlocVoleeMarche);

            diagGCVoleeAvant = new DiagGCVolee(pointVolee, blocDiagGCVolee);
            // Both guard pieces are flagged with setDernierNiveau(true) right after construction,
            // before tracer can draw them.
            diagGCVoleeAvant.setDernierNiveau(true);
            diagGCVoleeArriere = new DiagGCVolee(pointVoleeDiagGCVolee, blocDiagGCVolee);
            diagGCVoleeArriere.setDernierNiveau(true);

            // The floor piece is created only when BlocGardeCorps_X is non-empty. Otherwise this
            // method leaves plancher10pMDS unchanged, so any earlier value remains.
            if (!string.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
            {
                // Uses the same insertion point as the flight. The floor block name is
                // BlocPlancherDemi, or BlocPlancherDemiPortX for a narrow maille.
                plancher10pMDS = new PlancherEscalier10pMDS(pointVolee, blocPlancher10pMDS, false, false, false);
            }
        }
        /// <summary>
        /// Stacks the post pieces for the X2/Y1 corner, starting at Z1 + decalage. A long maille
        /// also gets the right-edge midpoint post. The Z steps between pieces depend on the
        /// orientation and on whether finitionMontantExt.idMontant is 1.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalageRetour = decalage;
            // emb is the fixed top-piece block. The embase argument is used only as the blocEmbase
            // of the list's last element.
            string emb = "25e27";
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // Only a maille longer than its file's width gets a post at the middle of the X2
                // edge. It is built before the corner stack and goes into its own list.
                addPoteauMilieuDroit(embase, decalage, premierMontantListe, decalageFutur);
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    // Worked case with Z1 0 and decalage 0.25: "25m200" at 0.25 and the top piece
                    // at 2.25.
                    addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxAvantDroit, Z1 + decalage + 2, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 2, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
            }
            else
            {
                // Worked case for a non-long maille with idMontant 1, Z1 0 and decalage 0.25:
                // "25m100" at 0.25, "25m50" at 1.25 and emb at 1.75. Any other idMontant gives a
                // single "25m200" at 0.25.
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxAvantDroit, Z1 + decalage + (float)1.5, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
            }
            // Only the list's last element receives configPoteau and blocEmbase. The other pieces
            // keep whatever addPoteauListe gave them.
            listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;

            // Publishes this corner list by reference to the neighbouring levels that share the
            // corner. That is why it runs after the list is complete.
            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");


            // The incoming offset comes back unchanged, so majPoteau stores the seed offset as
            // this level's corner offset.
            return decalageRetour;
        }
        /// <summary>
        /// Builds the post at the middle of the X2 edge. The top piece goes in first through
        /// addPoteauListe, then a "25m200" PetitPoteau is appended from its own insertion point at
        /// Z1 + decalage.
        /// </summary>
        public override void addPoteauMilieuDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string montant = "25m200";
            string emb = "25e27";
            PointInsert pInsert = new PointInsert();
            pInsert.X = myMaille.X2;
            // Midpoint of the file's width, for example Y1 0 and largeur 3 give 1.5. The same
            // expression is repeated in the addPoteauListe calls below.
            pInsert.Y = myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2);
            pInsert.angle = 270;
            pInsert.Z = Z1 + decalage;
            pInsert.mirror = Mirror.none;


            // The top piece starts 2 above the base: emb when idMontant is 1, otherwise "25m50".
            // This list is not cleared here or in majPoteau, so each call appends to what is
            // already there.
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
            {
                addPoteauListe(emb, listePetitsPoteauxMilieuDroit, Z1 + decalage + 2, myMaille.X2, myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2), Mirror.none);
            }
            else
            {
                addPoteauListe("25m50", listePetitsPoteauxMilieuDroit, Z1 + decalage + 2, myMaille.X2, myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2), Mirror.none);
            }

            // Appended after the top piece, so Last() below refers to this main post and not to
            // the top piece.
            listePetitsPoteauxMilieuDroit.Add(new PetitPoteau(pInsert, montant));
            listePetitsPoteauxMilieuDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuDroit.Last().blocEmbase = embase;

        }
        /// <summary>
        /// Same scheme as the right front corner but on X1 and with taller pieces. A long maille
        /// also gets the left-edge midpoint. With idMontant 1 and a base of 0.25: "25m300" at 0.25,
        /// "25m50" at 3.25 and emb at 3.75.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalageRetour = decalage;
            string emb = "25e27";
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // The midpoint on the X1 edge, built only when the maille is strictly longer than
                // the file is wide.
                addPoteauMilieuGauche(embase, decalage, premierMontantListe, decalageFutur);
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe("25m300", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxAvantGauche, Z1 + decalage + (float)3.5, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    // Without idMontant 1, "25m100" sits 3 above the base with no top piece.
                    addPoteauListe("25m300", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
            }
            else
            {
                // A maille that is not longer uses a 2-step stack. With idMontant 1 the top piece
                // sits at +2; otherwise "25m50" sits at +2.
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxAvantGauche, Z1 + decalage + 2, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 2, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }

            }
            // Only the final piece carries the structure's configPoteau and the embase block.
            listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;

            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
           

            return decalageRetour;
        }
        /// <summary>
        /// Mirror of the right midpoint on X1, with a "25m300" main post. With idMontant 1 the emb
        /// piece is listed before "25m50" even though it sits higher (+3.5 against +3).
        /// </summary>
        public override void addPoteauMilieuGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string montant = "25m300";
            string emb = "25e27";
            PointInsert pInsert = new PointInsert();
            pInsert.X = myMaille.X1;
            pInsert.Y = myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2);
            pInsert.angle = 270;
            pInsert.Z = Z1 + decalage;
            pInsert.mirror = Mirror.none;


            // Both pieces sit at the X1 edge's middle. They go in before the main post, which
            // stays last.
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
            {
                addPoteauListe(emb, listePetitsPoteauxMilieuGauche, Z1 + decalage + (float)3.5, myMaille.X1, myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2), Mirror.none);
                addPoteauListe("25m50", listePetitsPoteauxMilieuGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2), Mirror.none);

            }
            else
            {
                addPoteauListe("25m100", listePetitsPoteauxMilieuGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y1 + (myMaille.myFile.largeur / 2), Mirror.none);
            }

            listePetitsPoteauxMilieuGauche.Add(new PetitPoteau(pInsert, montant));
            listePetitsPoteauxMilieuGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuGauche.Last().blocEmbase = embase;

        }
        /// <summary>
        /// Stacks the X2/Y2 corner. Here the orientation test is reversed: a maille narrower than
        /// its file also builds the top-edge midpoint post.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalageRetour = decalage;
            string emb = "25e27";
            // Strictly narrower only. A square maille takes the else branch without a midpoint.
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                addPoteauMilieuHaut(embase, decalage, premierMontantListe, decalageFutur);
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    // Worked case with a base of 0.25 and idMontant 1: "25m200" at 0.25, "25m50"
                    // at 2.25 and emb at 2.75. Otherwise there is a single "25m300".
                    addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 2, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxArriereDroit, Z1 + decalage + (float)2.5, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m300", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
            }
            else
            {
                // A wider-or-equal maille uses the short stack. With idMontant 1: "25m100",
                // "25m50" at +1 and emb at +1.5; otherwise one "25m200".
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxArriereDroit, Z1 + decalage + (float)1.5, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
            }
            listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;
            // Shares this list through the else branch of setPetitsPoteauxMaillesAdjacentes, which
            // handles every name other than the three tested there.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
           
            return decalageRetour;
        }
        /// <summary>
        /// Builds the post at the middle of the Y2 edge, at X1 + longueur / 2. For example, X1 4
        /// and longueur 2 give 5. Top pieces go in first and the "25m300" main post is appended
        /// last.
        /// </summary>
        public override void addPoteauMilieuHaut(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string montant = "25m300";
            string emb = "25e27";
            PointInsert pInsert = new PointInsert();
            pInsert.X = myMaille.X1 + (myMaille.longueur / 2);
            pInsert.Y = myMaille.myFile.Y2;
            pInsert.angle = 270;
            pInsert.Z = Z1 + decalage;
            pInsert.mirror = Mirror.none;


            // Top pieces at +3.5 and +3 with idMontant 1, otherwise "25m100" at +3. These match
            // the heights of the taller left-hand stacks.
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
            {
                addPoteauListe(emb, listePetitsPoteauxMilieuHaut, Z1 + decalage + (float)3.5, myMaille.X1 + (myMaille.longueur / 2), myMaille.myFile.Y2, Mirror.none);
                addPoteauListe("25m50", listePetitsPoteauxMilieuHaut, Z1 + decalage + 3, myMaille.X1 + (myMaille.longueur / 2), myMaille.myFile.Y2, Mirror.none);

            }
            else
            {
                addPoteauListe("25m100", listePetitsPoteauxMilieuHaut, Z1 + decalage + 3, myMaille.X1 + (myMaille.longueur / 2), myMaille.myFile.Y2, Mirror.none);
            }

            listePetitsPoteauxMilieuHaut.Add(new PetitPoteau(pInsert, montant));
            listePetitsPoteauxMilieuHaut.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuHaut.Last().blocEmbase = embase;

        }
        /// <summary>
        /// Stacks the X1/Y1... corner at X1/Y2. A maille narrower than its file also gets the
        /// bottom-edge midpoint post, and the taller 3-step pieces are used in that case.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float decalageRetour = decalage;
            string emb = "25e27";
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                addPoteauMilieuBas(embase, decalage, premierMontantListe, decalageFutur);
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    // Worked case with a base of 0.25 and idMontant 1: "25m300" at 0.25, "25m50"
                    // at 3.25 and emb at 3.75.
                    addPoteauListe("25m300", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxArriereGauche, Z1 + decalage + (float)3.5, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m300", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }

            }
            else
            {
                // A wider-or-equal maille: with idMontant 1, "25m200", "25m50" at +2 and emb at
                // +2.5; otherwise a single "25m300".
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 2, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe(emb, listePetitsPoteauxArriereGauche, Z1 + decalage + (float)2.5, myMaille.X1, myMaille.myFile.Y2, Mirror.none);

                }
                else
                {
                    addPoteauListe("25m300", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }

            }

            listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;
            // This name routes the list to the prev-maille level, the before-maille level and the
            // diagonal before-level of the prev maille.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
           
            return decalageRetour;
        }
        /// <summary>
        /// Builds the post at the middle of the Y1 edge, with one top piece at +2 and a "25m200"
        /// main post appended last. The layout matches the right-edge midpoint.
        /// </summary>
        public override void addPoteauMilieuBas(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            string montant = "25m200";
            string emb = "25e27";
            PointInsert pInsert = new PointInsert();
            pInsert.X = myMaille.X1 + (myMaille.longueur / 2);
            pInsert.Y = myMaille.myFile.Y1;
            pInsert.angle = 270;
            pInsert.Z = Z1 + decalage;
            pInsert.mirror = Mirror.none;
            if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
            {
                addPoteauListe(emb, listePetitsPoteauxMilieuBas, Z1 + decalage + 2, myMaille.X1 + (myMaille.longueur / 2), myMaille.myFile.Y1, Mirror.none);
            }
            else
            {
                addPoteauListe("25m50", listePetitsPoteauxMilieuBas, Z1 + decalage + 2, myMaille.X1 + (myMaille.longueur / 2), myMaille.myFile.Y1, Mirror.none);
            }

            listePetitsPoteauxMilieuBas.Add(new PetitPoteau(pInsert, montant));
            listePetitsPoteauxMilieuBas.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxMilieuBas.Last().blocEmbase = embase;
        }

        /// <summary>
        /// Recomputes this level's four corner offsets and, unless index is 1, rebuilds the four
        /// corner post lists in the order front-left, front-right, rear-left, rear-right. Each
        /// rebuild also re-shares its list with the neighbours.
        /// </summary>
        public override void majPoteau(int index)
        {
            // Seed offset used when there is no lower level: 0.25, or -0.25 when the maille's
            // typeDepart is exactly "Poteau classique".
            float decalageAv = (float)0.25;
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                decalageAv = (float)-0.25;
            }
            float decalageInfAvG = decalageAv;
            float decalageInfAvD = decalageAv;
            float decalageInfArG = decalageAv;
            float decalageInfArD = decalageAv;

            // With a lower level, both left corners take its decalageArG and both right corners
            // take its decalageArD, replacing the default seed.
            INiveau niveauInferieur = myMaille.getLowerNiveau(this);
            if (niveauInferieur != null)
            {
                decalageInfAvG = niveauInferieur.decalageArG;
                decalageInfAvD = niveauInferieur.decalageArD;
                decalageInfArG = niveauInferieur.decalageArG;
                decalageInfArD = niveauInferieur.decalageArD;
            }

            // An index of 1 rebuilds no posts. The lists keep their current contents and only the
            // offsets move down by hauteur.
            if (index != 1)
            {
                // Each corner list is cleared right before its rebuild, so posts do not pile up
                // over repeated calls. The shared neighbours see the new list object because it is
                // reassigned in setPetitsPoteauxMaillesAdjacentes.
                listePetitsPoteauxAvantGauche.Clear();
                decalageAvG = addPoteauAvantGauche(myMaille.embase, decalageInfAvG, myMaille.departAvG, myMaille.futurDecalageAvG);
                listePetitsPoteauxAvantDroit.Clear();
                decalageAvD = addPoteauAvantDroit(myMaille.embase, decalageInfAvD, myMaille.departAvD, myMaille.futurDecalageAvD);
                listePetitsPoteauxArriereGauche.Clear();
                decalageArG = addPoteauArriereGauche(myMaille.embase, decalageInfArG, myMaille.departArG, myMaille.futurDecalageArG);
                listePetitsPoteauxArriereDroit.Clear();
                decalageArD = addPoteauArriereDroit(myMaille.embase, decalageInfArD, myMaille.departArD, myMaille.futurDecalageArD);
            }
            else
            {
                // Worked case with no lower level and a default seed: 0.25 - 2.0 = -1.75. With
                // "Poteau classique": -0.25 - 2.0 = -2.25.
                decalageAvG = decalageInfAvG - hauteur;
                decalageAvD = decalageInfAvD - hauteur;
                decalageArG = decalageInfArG - hauteur;
                decalageArD = decalageInfArD - hauteur;
            }

        }
        #region méthodes qui permettent
        /// <summary>
        /// Makes neighbouring levels hold the same list object as one of this level's corners, so a
        /// corner post shared by up to four mailles is stored once. Each assignment needs the
        /// neighbour maille to be non-null and not isMur, and its level not a NiveauVide.
        /// </summary>
        public override void setPetitsPoteauxMaillesAdjacentes(string choixPoteau)
        {
            // The four file neighbours: after and before on one axis, prev and next on the other.
            // The levels at this level's height in those mailles come next.
            MailleVolume mailleApres = myMaille.myFile.getAfterMaille(myMaille);
            MailleVolume mailleAvant = myMaille.myFile.getBeforeMaille(myMaille);
            MailleVolume mailleAvec = myMaille.myFile.getPrevMaille(myMaille);
            MailleVolume mailleSans = myMaille.myFile.getNextMaille(myMaille);


            INiveau niveauApres = myMaille.getAfterNiveau(this);
            INiveau niveauAvant = myMaille.getBeforeNiveau(this);
            INiveau niveauAvec = myMaille.getPrevNiveau(this);
            INiveau niveauSans = myMaille.getNextNiveau(this);


            // The name is matched exactly. Any string other than the first three, including typos,
            // falls through to the rear-right handling.
            if (choixPoteau == "poteauAvantGauche")
            {
                // For the front-left corner, the prev-side level sees it as its front-right
                // corner.
                if (mailleAvec != null && niveauAvec is NiveauVide == false && (mailleAvec.isMur) == false)
                {
                    niveauAvec.listePetitsPoteauxAvantDroit = listePetitsPoteauxAvantGauche;
                }
                // The after-side level sees the same point as its rear-left corner.
                if (mailleApres != null && niveauApres is NiveauVide == false && (mailleApres.isMur) == false)
                {
                    niveauApres.listePetitsPoteauxArriereGauche = listePetitsPoteauxAvantGauche;
                }
                // Diagonal neighbour: the level after the prev-side level, reached through
                // mailleAvec, which takes the list as its rear-right corner. Its maille's isMur is
                // checked through a fresh getAfterMaille lookup, not through mailleApres.
                if (mailleAvec != null && mailleApres != null && mailleAvec.getAfterNiveau(niveauAvec) is NiveauVide == false && (mailleAvec.myFile.getAfterMaille(mailleAvec).isMur) == false)
                {
                    mailleAvec.getAfterNiveau(niveauAvec).listePetitsPoteauxArriereDroit = listePetitsPoteauxAvantGauche;
                }
            }
            else if (choixPoteau == "poteauAvantDroit")
            {
                // For the front-right corner, the next-side level sees it as front-left and the
                // after-side level sees it as rear-right.
                if (mailleSans != null && niveauSans is NiveauVide == false && (mailleSans.isMur) == false)
                {
                    niveauSans.listePetitsPoteauxAvantGauche = listePetitsPoteauxAvantDroit;
                }
                if (mailleApres != null && niveauApres is NiveauVide == false && (mailleApres.isMur) == false)
                {
                     niveauApres.listePetitsPoteauxArriereDroit = listePetitsPoteauxAvantDroit;
                }
                // Diagonal neighbour through the next maille: the level after niveauSans gets it
                // as its rear-left corner.
                if (mailleSans != null && mailleApres != null && mailleSans.getAfterNiveau(niveauSans) is NiveauVide == false && (mailleSans.myFile.getAfterMaille(mailleSans).isMur) == false)
                {
                    mailleSans.getAfterNiveau(niveauSans).listePetitsPoteauxArriereGauche = listePetitsPoteauxAvantDroit;
                }
            }
            else if (choixPoteau == "poteauArriereGauche")
            {
                // For the rear-left corner, the prev-side level sees it as rear-right and the
                // before-side level sees it as front-left.
                if (mailleAvec != null && niveauAvec is NiveauVide == false && (mailleAvec.isMur) == false)
                {
                    niveauAvec.listePetitsPoteauxArriereDroit = listePetitsPoteauxArriereGauche;
                }
                if (mailleAvant != null && niveauAvant is NiveauVide == false && (mailleAvant.isMur) == false)
                {
                    niveauAvant.listePetitsPoteauxAvantGauche = listePetitsPoteauxArriereGauche;
                }
                // Diagonal neighbour through the prev maille's before-level, which gets the list
                // as its front-right corner.
                if (mailleAvec != null && mailleAvant != null && mailleAvec.getBeforeNiveau(niveauAvec) is NiveauVide == false && (mailleAvec.myFile.getBeforeMaille(mailleAvec).isMur) == false)
                {
                    mailleAvec.getBeforeNiveau(niveauAvec).listePetitsPoteauxAvantDroit = listePetitsPoteauxArriereGauche;
                }
            }
            else
            {
                // For the rear-right corner, the next-side level gets it as rear-left, the
                // before-side level as front-right, and the diagonal before-level of the next
                // maille as front-left.
                if (mailleSans != null && niveauSans is NiveauVide == false && (mailleSans.isMur) == false)
                {
                    niveauSans.listePetitsPoteauxArriereGauche = listePetitsPoteauxArriereDroit;
                }

                if (mailleAvant != null && niveauAvant is NiveauVide == false && (mailleAvant.isMur) == false)
                {
                    niveauAvant.listePetitsPoteauxAvantDroit = listePetitsPoteauxArriereDroit;
                }
                if (mailleSans != null && mailleAvant != null && mailleSans.getBeforeNiveau(niveauSans) is NiveauVide == false && (mailleSans.myFile.getBeforeMaille(mailleSans).isMur) == false)
                {
                    mailleSans.getBeforeNiveau(niveauSans).listePetitsPoteauxAvantGauche = listePetitsPoteauxArriereDroit;
                }
            }
        }
        /// <summary>
        /// Sets diagoInt on the Y2 edge, but only when a level exists above. Inverse moves it from
        /// X1 to X2 and drops the X mirror. Every early return leaves any existing diagoInt in
        /// place.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {

            INiveau niveauSup = myMaille.getUpperNiveau(this);
            if (niveauSup == null)
            {
                return;
            }
            // A narrow maille refuses the inverse version. For example, longueur 2 and largeur 3
            // with inverse true returns here without touching diagoInt.
            if (myMaille.longueur < myMaille.myFile.largeur && inverse == true)
            {
                return;
            }
            PointInsert pInsert = new PointInsert();
            if (!inverse)
            {
                pInsert.X = myMaille.X1;
                pInsert.Y = myMaille.myFile.Y2;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.X;
                pInsert.angle = 180;
            }
            else
            {
                pInsert.X = myMaille.X2;
                pInsert.Y = myMaille.myFile.Y2;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.none;
                pInsert.angle = 180;
            }
            // Uses the maille's X-axis diagonal block with the point built above.
            diagoInt = new Diago(pInsert, myMaille.BlocDiago_X);
        }
        /// <summary>
        /// Clears the field only; drawing depends on isDiagoInt as well.
        /// </summary>
        public override void rmDiagoInt()
        {
            diagoInt = null;
        }
        /// <summary>
        /// Sets diagoExt on the Y1 edge, only when a level exists above. A narrow maille accepts
        /// only the inverse version, at X2 and mirrored in X. No angle is assigned to this point.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            INiveau niveauSup = myMaille.getUpperNiveau(this);
            if (niveauSup == null)
            {
                return;
            }
            // Opposite of addDiagoInt: here the non-inverse call is the one refused on a narrow
            // maille, so on a narrow maille the exterior diagonal can only sit at X2.
            if (myMaille.longueur < myMaille.myFile.largeur && inverse == false)
            {
                return;
            }
            PointInsert pInsert = new PointInsert();
            if (!inverse)
            {
                pInsert.X = myMaille.X1;
                pInsert.Y = myMaille.myFile.Y1;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.none;
            }
            else
            {
                pInsert.X = myMaille.X2;
                pInsert.Y = myMaille.myFile.Y1;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.X;
            }
            diagoExt = new Diago(pInsert, myMaille.BlocDiago_X);
        }
        public override void rmDiagoExt()
        {
            diagoExt = null;
        }
        /// <summary>
        /// Sets diagoG on the X1 edge with angle 270 when a level exists above. Non-inverse starts
        /// at Y1 mirrored in X; inverse starts at Y2 unmirrored.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            INiveau niveauSup = myMaille.getUpperNiveau(this);
            if (niveauSup == null)
            {
                return;
            }
            // A long maille only accepts the inverse diagonal on this side. Longueur 3 and largeur
            // 2 with inverse false returns without change.
            if (myMaille.longueur > myMaille.myFile.largeur && inverse == false)
            {
                return;
            }
            PointInsert pInsert = new PointInsert();
            if (!inverse)
            {
                pInsert.X = myMaille.X1;
                pInsert.Y = myMaille.myFile.Y1;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.X;
                pInsert.angle = 270;
            }
            else
            {
                pInsert.X = myMaille.X1;
                pInsert.Y = myMaille.myFile.Y2;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.none;
                pInsert.angle = 270;
            }
            // The side diagonals use the file's Y-axis block, unlike the interior and exterior
            // diagonals, which use the maille's X-axis block.
            diagoG = new Diago(pInsert, myMaille.myFile.BlocDiago_Y);
        }
        public override void rmDiagoG()
        {
            diagoG = null;
        }
        /// <summary>
        /// Sets diagoD on the X2 edge with angle 90 when a level exists above. Non-inverse starts
        /// at Y1 unmirrored; inverse starts at Y2 mirrored in X.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            INiveau niveauSup = myMaille.getUpperNiveau(this);
            if (niveauSup == null)
            {
                return;
            }
            // A long maille refuses the inverse version here, the reverse of addDiagoG, so on a
            // long maille the two side diagonals end up on opposite ends.
            if (myMaille.longueur > myMaille.myFile.largeur && inverse == true)
            {
                return;
            }
            PointInsert pInsert = new PointInsert();
            if (!inverse)
            {
                pInsert.X = myMaille.X2;
                pInsert.Y = myMaille.myFile.Y1;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.none;
                pInsert.angle = 90;
            }
            else
            {
                pInsert.X = myMaille.X2;
                pInsert.Y = myMaille.myFile.Y2;
                pInsert.Z = Z1;
                pInsert.mirror = Mirror.X;
                pInsert.angle = 90;
            }
            diagoD = new Diago(pInsert, myMaille.myFile.BlocDiago_Y);
        }
        public override void rmDiagoD()
        {
            diagoD = null;
        }
        /// <summary>
        /// Only clearing is done here; diagoHorizontal is drawn by tracer when isDiagoHorizontal is
        /// set.
        /// </summary>
        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }
        /// <summary>
        /// Writes the level to the plan in a fixed order: planking moises, optional 1 m moises, the
        /// plancher, the neighbouring maille's moises at +2, the diagonals, the flight and guards,
        /// the floor piece, then the corner and midpoint posts.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            bool isDxf = myPlan.ecrireDxf != null;

           
            // Both planking methods run before anything else. Either one may return early in the
            // NiveauPoutreCrab case and skip its own axis.
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);

            // The 1 m moises need both the structure's isMoise1m option and a level above this
            // one.
            if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
            {
                tracerMoise1mX(myPlan);
                tracerMoise1mY(myPlan);
            }

            if (isPlancher == true)
            {
                plancher.tracer(myPlan);
            }
            // Drawn on every call, without any flag, at Z1 + 2.0.
            tracerMoiseMailleCote(myPlan);
            if (isDiagoExt == true)
            {
                diagoExt.tracer(myPlan);
            }
            if (isDiagoInt == true)
            {
                diagoInt.tracer(myPlan);
            }
            if (isDiagoG == true)
            {
                diagoG.tracer(myPlan);
            }
            if (isDiagoD == true)
            {
                diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal == true)
            {
                diagoHorizontal.tracer(myPlan);
            }

            // Each stair component is drawn only when its is flag is true. The flag is read here,
            // not the object reference.
            if (isVoleeMarche == true)
            {
                fa.tracer(myPlan);
            }
            if (isDiagGCVoleeArriere == true)
            {
                diagGCVoleeArriere.tracer(myPlan);
            }
            if (isDiagGCVoleeAvant == true)
            {
                diagGCVoleeAvant.tracer(myPlan);
            }
            if (isPlancher10pMDS == true)
            {
                plancher10pMDS.tracer(myPlan);
            }
            // Corner posts go through the base drawing routine, then the midpoint lists through
            // tracerPoteauMilieu.
            tracerPoteau(myPlan);
            tracerPoteauMilieu(myPlan);
        }
        /// <summary>
        /// Draws each midpoint list only when it is non-empty and its first post's dejaTrace is
        /// false. Only element 0 is checked, so a list is drawn or skipped as a whole.
        /// </summary>
        private void tracerPoteauMilieu(Plan myPlan)
        {
            if (listePetitsPoteauxMilieuGauche.Count > 0 && listePetitsPoteauxMilieuGauche.ElementAt(0).dejaTrace == false)
            {
                foreach (PetitPoteau myPoteau in listePetitsPoteauxMilieuGauche)
                {
                    myPoteau.tracer(myPlan);
                }
            }

            if (listePetitsPoteauxMilieuDroit.Count > 0 && listePetitsPoteauxMilieuDroit.ElementAt(0).dejaTrace == false)
            {
                foreach (PetitPoteau myPoteau in listePetitsPoteauxMilieuDroit)
                {
                    myPoteau.tracer(myPlan);
                }
            }

            if (listePetitsPoteauxMilieuHaut.Count > 0 && listePetitsPoteauxMilieuHaut.ElementAt(0).dejaTrace == false)
            {
                foreach (PetitPoteau myPoteau in listePetitsPoteauxMilieuHaut)
                {
                    myPoteau.tracer(myPlan);
                }
            }

            if (listePetitsPoteauxMilieuBas.Count > 0 && listePetitsPoteauxMilieuBas.ElementAt(0).dejaTrace == false)
            {
                foreach (PetitPoteau myPoteau in listePetitsPoteauxMilieuBas)
                {
                    myPoteau.tracer(myPlan);
                }
            }
        }
        /// <summary>
        /// Places the X-direction moises at Z1. Half blocks and extra heights are used when the
        /// maille is narrower than its file, and a closing moise goes on Y2 when nothing usable
        /// sits before this level. The method also updates isRenforcee, which neighbouring levels
        /// read.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {

            // A plancher resting on a NiveauPoutreCrab whose decalagePoutreX is exactly 2 gets no
            // X moises at all.
            if (isPlancher == true && myMaille.getLowerNiveau(this) is NiveauPoutreCrab == true)
            {
                // cas particulier des poutres Crab sur 2 m
                if (((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2)
                {
                    return;
                }
            }

            bool isRenforce = false;
            INiveau niveauApres = myMaille.getAfterNiveau(this);
            // This level reinforces itself when both dimensions are at least 2, the span is along
            // X and a plancher exists, and it marks isRenforcee so the after-side neighbour can
            // pick it up.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX == true && isPlancher == true)
            {
                isRenforce = true;
                isRenforcee = true;
            }
            else
                if (niveauApres != null && niveauApres.isRenforcee == true && niveauApres.isPorteeX == true)
            {
                // Reinforced because the after-side level is reinforced along X. isRenforcee is
                // still cleared for an X span, so the borrowed reinforcement is not republished as
                // this level's own.
                isRenforce = true;
                if (isPorteeX == true)
                {
                    isRenforcee = false;
                }
            }
            else
            {
                isRenforce = false;
                if (isPorteeX == true)
                {
                    isRenforcee = false;
                }
            }
           

            // For a narrow maille the X edge is split into two half moises at X1 and at X2 -
            // longueur / 2. For example, X2 4 and longueur 2 put the second half at 3.
            if (myMaille.longueur < myMaille.myFile.largeur)
            {
                // numNiv is this level's position in myMaille.niveaux. If the level is not found,
                // it ends at Count.
                int numNiv = 0;
                foreach (INiveau myNiv in myMaille.niveaux)
                {
                    if (myNiv == this)
                    {
                        break;
                    }
                    numNiv++;
                }
                bool isSensPorteeX = myMaille.isPorteeX;
                // Worked case with 4 levels: positions 0 and 2 flip the span direction, position 1
                // keeps it, and position 3 keeps it because it is the last one.
                if (numNiv % 2 == 0 && numNiv != myMaille.niveaux.Count - 1)
                {
                    isSensPorteeX = !isSensPorteeX;
                }
                // A half moise at the X1/Y1 start is always placed. The reinforced or plain block
                // depends on isRenforce.
                myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y1, Z1, (float)0.0);
                // When the local span is not along X, two extra half moises go at X1 on Y2, at
                // +0.5 and +1.0.
                if (!isSensPorteeX)
                {
                    myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1 + (float)0.5, (float)0.0);
                    myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1 + (float)1.0, (float)0.0);
                }
                myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - (myMaille.longueur/2), myMaille.myFile.Y1, Z1, (float)0.0);
                myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X1, myMaille.myFile.Y2, Z1, (float)0.0);
                myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - (myMaille.longueur / 2), myMaille.myFile.Y2, Z1, (float)0.0);
                // When the span is along X, the extra pair goes at the second half on Y1 instead.
                if (isSensPorteeX)
                {
                    myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - (myMaille.longueur / 2), myMaille.myFile.Y1, Z1 + (float)0.5, (float)0.0);
                    myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseDemiR_X : myMaille.BlocMoiseDemi_X, myMaille.X2 - (myMaille.longueur / 2), myMaille.myFile.Y1, Z1 + (float)1.0, (float)0.0);
                }
            }
            else
            {
                // A maille that is not narrower gets one full-length moise on Y1, reinforced when
                // isRenforce is set.
                myPlan.AddEntity(isRenforce == true ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, (float)0.0);
            }

            // The Y2 edge gets a plain, never-reinforced moise only when the before-side level is
            // missing, a wall, empty or a NiveauPoutreCrab. Otherwise that edge is left to the
            // neighbour.
            INiveau niveauAvant = myMaille.getBeforeNiveau(this);
            if (niveauAvant == null || niveauAvant is NiveauMur == true || niveauAvant is NiveauVide == true || niveauAvant is NiveauPoutreCrab == true)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, (float)0.0);
            }

        }
        /// <summary>
        /// The Y-direction counterpart. It rotates blocks by 90, reads the prev-side level for
        /// reinforcement, splits the edge when the maille is longer than its file, and closes X2
        /// when the next-side level is missing or unusable.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // Skipped entirely when a plancher sits on a NiveauPoutreCrab whose decalagePoutreY is
            // exactly 2.
            if (isPlancher == true && myMaille.getLowerNiveau(this) is NiveauPoutreCrab == true)
            {
                // cas particulier des poutres Crab sur 2 m
                if (((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2)
                {
                    return;
                }
            }
            bool isRenforce = false;
            INiveau niveauAvec = myMaille.getPrevNiveau(this);
            // Self-reinforced for a Y span (isPorteeX false) under the same size and plancher
            // rules as the X method. The fallback reads the prev-side level instead of the
            // after-side one.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX == false && isPlancher == true)
            {
                isRenforce = true;
                isRenforcee = true;
            }
            else if (niveauAvec != null && niveauAvec.isRenforcee == true && niveauAvec.isPorteeX == false)
            {
                isRenforce = true;
                if (isPorteeX == false)
                {
                    isRenforcee = false;
                }
            }
            else
            {
                isRenforce = false;
                if (isPorteeX == false)
                {
                    isRenforcee = false;
                }
            }
          

            // Half moises at Y1 and at Y2 - largeur / 2 on both X1 and X2. For example, Y2 6 and
            // largeur 2 give a split at 5.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                int numNiv = 0;
                foreach (INiveau myNiv in myMaille.niveaux)
                {
                    if (myNiv == this)
                    {
                        break;
                    }
                    numNiv++;
                }
                bool isSensPorteeX = myMaille.isPorteeX;
                // Same level-parity flip as the X method. The extra +0.5 and +1.0 pair goes on X1
                // when the span is not along X, and on X2 when it is.
                if (numNiv % 2 == 0 && numNiv != myMaille.niveaux.Count - 1)
                {
                    isSensPorteeX = !isSensPorteeX;
                }
                myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y1, Z1, (float)90.0);
                myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur/2, Z1, (float)90.0);
                if (!isSensPorteeX)
                {
                    myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur/2, Z1 + (float)0.5, (float)90.0);
                    myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X1, myMaille.myFile.Y2 - myMaille.myFile.largeur/2, Z1 + (float)1.0, (float)90.0);
                }
                myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y1, Z1, (float)90.0);
                if (isSensPorteeX)
                {
                    myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1 + (float)0.5, (float)90.0);
                    myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur/2, Z1 + (float)1.0, (float)90.0);
                }
                myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseDemiR_Y : myMaille.myFile.BlocMoiseDemi_Y, myMaille.X2, myMaille.myFile.Y2 - myMaille.myFile.largeur / 2, Z1, (float)90.0);
            }
            else
            {
                myPlan.AddEntity(isRenforce == true ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, (float)90.0);
            }
            // The X2 edge gets a plain Y moise only when the next-side level is missing, a wall,
            // empty or a NiveauPoutreCrab.
            INiveau niveauSans = myMaille.getNextNiveau(this);
            if (niveauSans == null || niveauSans is NiveauMur == true || niveauSans is NiveauVide == true || niveauSans is NiveauPoutreCrab == true)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, (float)90.0);
            }
        }
        private void tracerMoiseEscalierCentre(Plan myPlan)
        {
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, (myMaille.myFile.Y2 + myMaille.myFile.Y1) / 2, Z1, (float)0.0);
            }
            else
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, (myMaille.X1 + myMaille.X2) / 2, myMaille.myFile.Y2, Z1, (float)0.0);
            }
        }
        /// <summary>
        /// Draws moises at Z1 + 2.0 on the neighbouring maille: the next one when this maille is
        /// longer than the file is wide, otherwise the after one. For example, Z1 4 draws them at
        /// 6, the top of this 2.0 level.
        /// </summary>
        private void tracerMoiseMailleCote(Plan myPlan)
        {
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                MailleVolume mailleSans = myMaille.myFile.getNextMaille(myMaille);
                // Next-maille case: one Y moise on its X2 edge and X moises on both its Y1 and Y2
                // edges.
                myPlan.AddEntity(mailleSans.myFile.BlocMoise_Y, mailleSans.X2, mailleSans.myFile.Y1, Z1 + (float)2.0, (float)90.0);
                myPlan.AddEntity(mailleSans.BlocMoise_X, mailleSans.X1, mailleSans.myFile.Y1, Z1 + (float)2.0, (float)0.0);
                myPlan.AddEntity(mailleSans.BlocMoise_X, mailleSans.X1, mailleSans.myFile.Y2, Z1 + (float)2.0, (float)0.0);
            }
            else
            {
                // After-maille case, which includes square mailles: Y moises on both its X1 and X2
                // edges and one X moise on its Y1 edge.
                MailleVolume mailleApres = myMaille.myFile.getAfterMaille(myMaille);

                myPlan.AddEntity(mailleApres.myFile.BlocMoise_Y, mailleApres.X2, mailleApres.myFile.Y1, Z1 + (float)2.0, (float)90.0);
                myPlan.AddEntity(mailleApres.myFile.BlocMoise_Y, mailleApres.X1, mailleApres.myFile.Y1, Z1 + (float)2.0, (float)90.0);
                myPlan.AddEntity(mailleApres.BlocMoise_X, mailleApres.X1, mailleApres.myFile.Y1, Z1 + (float)2.0, (float)0.0);
               
            }
        }
        /// <summary>
        /// Adds X moises at Z1 + 1.0 where no guard rail stands. It is skipped for a plancher over
        /// a NiveauPoutreCrab whose decalagePoutreX is 2.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            // cas particulier des poutres sur 2 m : pas de 1m
            if ((isPlancher == true) && (myMaille.getLowerNiveau(this) is NiveauPoutreCrab == true) && (((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2))
            {
                return;
            }
            //moise isGardeCorpsExt
            if (isGardeCorpsExt == false)
            {
                // The Y1 side gets a mid-height moise only when isGardeCorpsExt is false.
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + (float)1.0, (float)0.0);
            }
            //isGardeCorpsInt
            if (isGardeCorpsInt == false)
            {
                // The Y2 side needs isGardeCorpsInt false, and also a before-side level that is
                // missing, a wall, empty or a NiveauPoutreCrab, the same rule as the planking
                // closure.
                INiveau niveauAvant = myMaille.getBeforeNiveau(this);
                if (niveauAvant == null || niveauAvant is NiveauMur == true || niveauAvant is NiveauVide == true || niveauAvant is NiveauPoutreCrab == true)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + (float)1.0, (float)0.0);
                }
            }
        }
        /// <summary>
        /// Y counterpart at Z1 + 1.0, rotated 90. X1 depends on isGardeCorpsG, and X2 on
        /// isGardeCorpsD plus the next-side level test. It is skipped for the decalagePoutreY of 2
        /// case.
        /// </summary>
        private void tracerMoise1mY(Plan myPlan)
        {
            // cas particulier des poutres sur 2 m : pas de 1m
            if ((isPlancher == true) && (myMaille.getLowerNiveau(this) is NiveauPoutreCrab == true) && (((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2))
            {
                return;
            }

            if (isGardeCorpsG == false)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + (float)1.0, (float)90.0);
            }

            if (isGardeCorpsD == false)
            {
                // The next-side check mirrors tracerMoisePlancherY, so the X2 edge gets its 1 m
                // moise only where that method also closed the edge at Z1.
                INiveau niveauSans = myMaille.getNextNiveau(this);
                if (niveauSans == null || niveauSans is NiveauMur == true || niveauSans is NiveauVide == true || niveauSans is NiveauPoutreCrab == true)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + (float)1.0, (float)90.0);
                }
            }
        }
        #endregion
    }
}

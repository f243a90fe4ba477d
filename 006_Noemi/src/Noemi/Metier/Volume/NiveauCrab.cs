/*
 * Builds the parts of one level of a cell (maille) and writes them out. Block names come from the
 * level's integer sizes longueurNiv and largeurNiv. Each part (plancher, garde-corps, diagonals,
 * amarrages, volée de marches) gets a PointInsert taken from the cell's X1/X2, the file's Y1/Y2
 * and the level's base Z1, with a mirror and an angle, and is then stored in an inherited field.
 * Placement reads myMaille, its myFile and myStructure, and the neighbour levels returned by the
 * getUpper/Lower/Before/After/Prev/NextNiveau calls, so myMaille must be set before any add method
 * runs. tracer later writes the stored parts and the moises into a Plan, the ParamNiveau2D methods
 * describe the level for 2D views, and the console methods replace the level at the same index in
 * another row or in an end cell.
 */
using System;
using System.IO.Packaging;
using System.Linq;
using Noemi.Controleur;
using Noemi.Metier.Volume.ParamInterface;
using PdfSharpCore.Drawing;


/// Les Niveaux sont les conteneur qui composent une maille, chaque niveau
/// peut potentiellement accueillir un élément. 
/// <p></p>
/// En plus de contenir un type d'élément, chaque niveaux peut aussi posséder sa propre hauteur.
/// <p></p>
/// Utilisé par Volume.Maille
/// </summary>
namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Fields such as plancher, gardeCorpsExt, diagoInt, amarrageG, hauteur, Z1, isRenforcee and
    /// myMaille are not declared here, so they come from IMultidirectionnel; the add methods fill
    /// them and the rm methods set them back to null.
    /// </summary>
    public class NiveauCrab : IMultidirectionnel
    {

        // Différents sous éléments qui peuvent être contenu dans le niveaux
        // ex : plancher , garde corps, voleemarche diagonal ...
        protected VoleeMarche et;

        protected Auvent eu;
        protected Auvent ew;
        protected Auvent ey;
        protected Auvent ez;

        public override void addGCPalierAlu(bool isMirrorZ)
        {
        }


        /// <summary>
        /// Builds the floor block name with the length first. Example: longueurNiv 200 and
        /// largeurNiv 100 give "pl200100". A length of 50 or less gives null, and so do the three
        /// listed 180 combinations.
        /// </summary>
        protected string getBlocPlancher()
        {
            string funcResult = null;

            // The test is strictly greater, so longueurNiv 50 gives null while 51 and above build
            // a name.
            if (longueurNiv > 50)
            {

                // Only a length of 180 has exceptions: with a width of 35, 50 or 180 the method
                // returns null, while 180 with a width of 100 gives "pl180100".
                if (longueurNiv == 180)
                {
                    if (largeurNiv == 35 || largeurNiv == 50 || largeurNiv == 180)
                    {
                        funcResult = null;

                        return funcResult;
                    }
                }

                // The numbers are joined with no separator, so 250 and 70 give "pl25070", and the
                // name depends on both values in this order.
                funcResult = "pl" + longueurNiv.ToString() + largeurNiv.ToString();

            }
            else
            {
                funcResult = null;
            }

            return funcResult;
        }


        /// <summary>
        /// Same rule as getBlocPlancher with the two sizes swapped: the width is tested and written
        /// first. Example: largeurNiv 250 and longueurNiv 100 give "pl250100", and largeurNiv 50
        /// gives null.
        /// </summary>
        protected string getBlocPlancherPorteX()
        {
            string funcResult = null;
            if (largeurNiv > 50)
            {
                if (largeurNiv == 180)
                {
                    if (longueurNiv == 35 || longueurNiv == 50 || longueurNiv == 180)
                    {
                        funcResult = null;
                        return funcResult;
                    }
                }
                funcResult = "pl" + largeurNiv.ToString() + longueurNiv.ToString();
            }
            else
            {
                funcResult = null;
            }
            return funcResult;
        }


        /// <summary>
        /// Moise names use one size: the X variants use longueurNiv and the Y variants use
        /// largeurNiv, and the reinforced variant uses the "lcr" prefix. Example: longueurNiv 250
        /// gives "lc250" or "lcr250"; tracerMoisePlancherX picks between them.
        /// </summary>
        protected string getBlocMoise_X()
        {
            return "lc" + longueurNiv.ToString();
        }


        protected string getBlocMoiseRenf_X()
        {
            return "lcr" + longueurNiv.ToString();
        }


        /// <summary>
        /// Y counterpart built on largeurNiv; getPoidsMoiseY also uses this name to look up the
        /// weight in the catalogue.
        /// </summary>
        protected string getBlocMoise_Y()
        {
            return "lc" + largeurNiv.ToString();
        }


        protected string getBlocMoiseRenf_Y()
        {
            return "lcr" + largeurNiv.ToString();
        }


        /// <summary>
        /// Returns the diagonal name for the X side, or null when the length and height cannot be
        /// combined. The add methods pass (int)(hauteur * 100f), so a 2.0 height becomes 200.
        /// Example: longueurNiv 200 at 200 gives "d200200"; longueurNiv 300 at 150 gives null.
        /// </summary>
        protected string getBlocDiag_X(int hauteurDiag = 200)
        {
            if (longueurNiv == 300)
            {
                switch (hauteurDiag)
                {
                    case 100:
                    case 150:
                        return null;
                }
            }

            // A 50 height is kept only on a length of 100 or 150, so longueurNiv 200 with
            // hauteurDiag 50 returns null and any diagonal that depends on it is not created.
            if (hauteurDiag == 50)
            {
                if (!(longueurNiv == 100 || longueurNiv == 150))
                {
                    return null;
                }
            }

            return "d" + longueurNiv.ToString() + hauteurDiag.ToString();
        }


        /// <summary>
        /// Y counterpart of getBlocDiag_X with the same exclusions on largeurNiv. addDiagoG and
        /// addDiagoD call it only as a gate; the block they insert comes from myFile.BlocDiago_Y.
        /// </summary>
        protected string getBlocDiag_Y(int hauteurDiag = 200)
        {
            if (largeurNiv == 300)
            {
                switch (hauteurDiag)
                {
                    case 100:
                    case 150:
                        return null;
                }
            }
            if (hauteurDiag == 50)
            {
                if (!(largeurNiv == 100 || largeurNiv == 150))
                {
                    return null;
                }
            }

            return "d" + largeurNiv.ToString() + hauteurDiag.ToString();
        }


        /// <summary>
        /// A plinthe name has a single number, so "pl250" cannot be mistaken for a floor name such
        /// as "pl250100", which has two.
        /// </summary>
        protected string getBlocPlinthe_X()
        {
            return "pl" + longueurNiv.ToString();
        }


        protected string getBlocPlinthe_Y()
        {
            return "pl" + largeurNiv.ToString();
        }


        /// <summary>
        /// Picks the access block name. With a length under 100, the prefix depends on whether the
        /// width is 100 ("panta") or not ("pantb"), followed by the width and "60e". Otherwise it
        /// is a "pl" name with the width first and a suffix "t" for width 100 or "a" for any other
        /// width. Examples: 50 by 100 gives "panta10060e"; 200 by 150 gives "pl150200a".
        /// </summary>
        protected string getBlocAcces()
        {
            string funcResult;
            if (longueurNiv < 100)
            {
                if (largeurNiv == 100)
                {
                    funcResult = "panta" + largeurNiv.ToString() + "60e";
                }
                else
                {
                    funcResult = "pantb" + largeurNiv.ToString() + "60e";
                }
            }
            else if (largeurNiv == 100)
            {
                funcResult = "pl" + largeurNiv.ToString() + longueurNiv.ToString() + "t";
            }
            else
            {
                funcResult = "pl" + largeurNiv.ToString() + longueurNiv.ToString() + "a";
            }

            return funcResult;
        }

        /// <summary>
        /// Same scheme with the roles of the sizes swapped, but the "t"/"a" choice still tests
        /// largeurNiv and the length is written first. Example: largeurNiv 100 and longueurNiv 200
        /// give "pl200100t"; largeurNiv 70 and longueurNiv 100 give "panta10060e".
        /// </summary>
        protected string getBlocAccesPorteX()
        {
            string funcResult;

            if (largeurNiv < 100)
            {
                if (longueurNiv == 100)
                {
                    funcResult = "panta" + longueurNiv.ToString() + "60e";
                }
                else
                {
                    funcResult = "pantb" + longueurNiv.ToString() + "60e";
                }
            }
            else if (largeurNiv == 100)
            {
                funcResult = "pl" + longueurNiv.ToString() + largeurNiv.ToString() + "t";
            }
            else
            {
                funcResult = "pl" + longueurNiv.ToString() + largeurNiv.ToString() + "a";
            }

            return funcResult;
        }

        /// <summary>
        /// Guard rail names append the side's size to "GCMDS", for example longueurNiv 250 gives
        /// "GCMDS250".
        /// </summary>
        protected string getBlocGC_X()
        {
            return "GCMDS" + longueurNiv.ToString();
        }


        protected string getBlocGC_Y()
        {
            return "GCMDS" + largeurNiv.ToString();
        }


        /// <summary>
        /// Console names start with "25co" and add the length, except that a length of 35 is
        /// written as 30. Example: 35 gives "25co30" and 200 gives "25co200".
        /// </summary>
        protected string getBlocConsole_X()
        {
            string funcResult = "25co";

            if (longueurNiv == 35)
            {
                funcResult += 30.ToString();
            }
            else
            {
                funcResult += longueurNiv.ToString();
            }

            return funcResult;
        }

        /// <summary>
        /// Y counterpart that applies the same 35-to-30 rule to largeurNiv.
        /// </summary>
        protected string getBlocConsole_Y()
        {
            string funcResult = "25co";

            if (largeurNiv == 35)
            {
                funcResult += 30.ToString();
            }
            else
            {
                funcResult += largeurNiv.ToString();
            }

            return funcResult;
        }
    

        /// <summary>
        /// Sets only the default height; myMaille stays unset, so the caller has to assign it (as
        /// the console methods and copier do) before any method that reads the cell.
        /// </summary>
        public NiveauCrab()
        {
            // hauteur par défaut
            hauteur = 2.0f;
        }
        /// <summary>
        /// The order matters: values are copied first, then myMaille is taken from the source, and
        /// only then is the floor rebuilt, because addPlancher reads myMaille and its neighbours.
        /// </summary>
        public NiveauCrab(IMultidirectionnel nivCopie)
        {
            nivCopie.copierINiv(this);
            myMaille = nivCopie.myMaille;
            // The floor is rebuilt from the cell's isAcces and isPorteeX flags, not copied from
            // the source level.
            addPlancher(myMaille.isAcces, myMaille.isPorteeX);
        }

        /// <summary>
        /// Builds the inner diagonal on the Y2 edge. It does nothing when no level exists above, or
        /// when getBlocDiag_X rejects the current height, for example hauteur 1.5 on a length of
        /// 300 gives (int)150, which returns null. The check only gates creation: the inserted
        /// block is myMaille.BlocDiago_X. Inverse moves the start from X1 to X2 and drops the X
        /// mirror, and the angle stays at 180.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null)
                return;

            //si on a changé la longueur du niveau pour supprimer le diago
            if (string.IsNullOrEmpty(getBlocDiag_X((int)(hauteur * 100f))))
                return;

            PointInsert diago = new PointInsert();

            if (!inverse)
            {
                diago.X = myMaille.X1;
                diago.Y = myMaille.myFile.Y2;
                diago.Z = Z1;
                diago.mirror = Mirror.X;
                diago.angle = 180f;
            }
            else
            {
                diago.X = myMaille.X2;
                diago.Y = myMaille.myFile.Y2;
                diago.Z = Z1;
                diago.mirror = Mirror.none;
                diago.angle = 180f;
            }

            // la longueur du diago est défini par le bloc
            diagoInt = new Diago(diago, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Stores the volée de marches in et. It needs a level above. The point is on the Y2 edge:
        /// X1 with an X mirror at 0 degrees when isVoleeDroiteGauche is false, otherwise X2
        /// unmirrored at 180 degrees.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {

            if (myMaille.getUpperNiveau(this) == null)
                return;

            PointInsert voleeMarche = new PointInsert();

            if (!isVoleeDroiteGauche)
            {
                voleeMarche.X = myMaille.X1;
                voleeMarche.Y = myMaille.myFile.Y2;
                voleeMarche.Z = Z1;
                voleeMarche.mirror = Mirror.X;
                voleeMarche.angle = 0f;
            }
            else
            {
                voleeMarche.X = myMaille.X2;
                voleeMarche.Y = myMaille.myFile.Y2;
                voleeMarche.Z = Z1;
                voleeMarche.mirror = Mirror.none;
                voleeMarche.angle = 180f;
            }

            et = new VoleeMarche(voleeMarche, myMaille.BlocVoleeMarche);
        }

        public override void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// Builds the outer diagonal on the Y1 edge, gated like addDiagoInt. No angle is set, so
        /// the PointInsert default is used. The inverse flag is also passed to Diago, and
        /// redefineBloc reads diagoExt.isInverse to re-place it at X2 rather than X1.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            //pas de diago sur une maille filTendu
            if (myMaille.getUpperNiveau(this) == null)
                return;

            //si on a changé la longueur du niveau pour supprimer le diago
            if (string.IsNullOrEmpty(getBlocDiag_X((int)(hauteur * 100f))))
                return;

            PointInsert diago = new PointInsert();

            if (!inverse)
            {
                diago.X = myMaille.X1;
                diago.Y = myMaille.myFile.Y1;
                diago.Z = Z1;
                diago.mirror = Mirror.none;
            }
            else
            {
                diago.X = myMaille.X2;
                diago.Y = myMaille.myFile.Y1;
                diago.Z = Z1;
                diago.mirror = Mirror.X;
            }

            // la longueur du diago est défini par le bloc
            diagoExt = new Diago(diago, myMaille.BlocDiago_X, inverse);
        }


        public override void rmDiagoExt()
        {
            diagoExt = null;
        }


        /// <summary>
        /// Builds the left diagonal on the X1 edge at 270 degrees, going from Y1 with an X mirror,
        /// or from Y2 unmirrored when inverse. Height validity is checked against largeurNiv
        /// through getBlocDiag_Y.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {

            if (myMaille.getUpperNiveau(this) == null)
                return;

            //si on a changé la longueur du niveau pour supprimer le diago
            if (string.IsNullOrEmpty(getBlocDiag_Y((int)(hauteur * 100f))))
                return;

            PointInsert diago = new PointInsert();

            if (!inverse)
            {
                diago.X = myMaille.X1;
                diago.Y = myMaille.myFile.Y1;
                diago.Z = Z1;
                diago.mirror = Mirror.X;
                diago.angle = 270f;
            }
            else
            {
                diago.X = myMaille.X1;
                diago.Y = myMaille.myFile.Y2;
                diago.Z = Z1;
                diago.mirror = Mirror.none;
                diago.angle = 270f;
            }

            // la longueur du diago est défini par le bloc
            diagoG = new Diago(diago, myMaille.myFile.BlocDiago_Y);
        }


        public override void rmDiagoG()
        {
            diagoG = null;
        }


        /// <summary>
        /// Right-side counterpart on the X2 edge at 90 degrees: Y1 unmirrored by default, Y2 with
        /// an X mirror when inverse.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {

            if (myMaille.getUpperNiveau(this) == null)
                return;

            //si on a changé la longueur du niveau pour supprimer le diago
            if (string.IsNullOrEmpty(getBlocDiag_Y((int)(hauteur * 100f))))
                return;

            PointInsert diago = new PointInsert();

            if (!inverse)
            {
                diago.X = myMaille.X2;
                diago.Y = myMaille.myFile.Y1;
                diago.Z = Z1;
                diago.mirror = Mirror.none;
                diago.angle = 90f;
            }
            else
            {
                diago.X = myMaille.X2;
                diago.Y = myMaille.myFile.Y2;
                diago.Z = Z1;
                diago.mirror = Mirror.X;
                diago.angle = 90f;
            }

            // la longueur du diago est défini par le bloc
            diagoD = new Diago(diago, myMaille.myFile.BlocDiago_Y);
        }


        public override void rmDiagoD()
        {
            diagoD = null;
        }


        public override void addDiagoHorizontal()
        {
            // The parameterless override always raises the horizontal diagonal by 0.25 above Z1.
            addDiagoHorizontal(0.25F);
        }

        /**
         * <summary>
         * Inverse le subdiago par rapport à son point d'insertion pour les structures avec éléments encadrant
         * </summary>
         */
        public void addDiagoHorizontal(float decalageZ)
        {
            // get the longest edge
            float myLongueur = myMaille.longueur;
            float myLargeur = myMaille.myFile.largeur;

            // The side is chosen from the cell's shape. Example: longueur 2.0 and largeur 2.5 make
            // the diagonal inverse, so it starts at X2,Y2 at 180 degrees; otherwise it starts at
            // X1,Y1 with a Y mirror at 90 degrees. Unlike the vertical diagonals, there is no
            // check for a level above.
            bool isSubDiagoInverse = myLongueur < myLargeur;

            //si on a changé la longueur du niveau pour supprimer le diago
            if (string.IsNullOrEmpty(getBlocDiag_X((int)(hauteur * 100f))))
                return;

            PointInsert diago = new PointInsert();

            if (!isSubDiagoInverse)
            {
                diago.X = myMaille.X1;
                diago.Y = myMaille.myFile.Y1;
                diago.Z = Z1 + decalageZ;
                diago.mirror = Mirror.Y;
                diago.angle = 90f;
            }
            else
            {
                diago.X = myMaille.X2;
                diago.Y = myMaille.myFile.Y2;
                diago.Z = Z1 + decalageZ;
                diago.mirror = Mirror.none;
                diago.angle = 180f;
            }

            // The block comes from myMaille.BlocDiago_H, while the gate above used the X diagonal
            // name.
            diagoHorizontal = new Diago(diago, myMaille.BlocDiago_H);

        }


        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }


        /**
         * <summary>
         * Ajout du plancher.
         * </summary>
         * <param name="acces">Indique si le plancher est accessible (echelle en desous)</param>
         * <param name="porteeX">Indique si le plancher est une porte en X</param>
         * <remarks>Les poutres sont mises dans le sort de la porte</remarks>
         */
        public virtual void addPlancher(bool acces, bool porteeX)
        {
            //acces haut = en haut du plancher
            bool isAccesHaut = false;
            //acces bas = sous le plancher
            //
            //si on a un accès on check si la maille du dessus et/ou celle du dessous est accessible par cetet
            // meme trappe et si c'est le cas, l'accès aura le sen opposé car on passe sous le plancher et 
            //donc l'insertion de la trappe sera inversée
            bool isPlancherAcces = myMaille.getLowerNiveau(this) is object && (myMaille.getLowerNiveau(this).hauteur == 2.0 || myMaille.getLowerNiveau(this).hauteur == 1.5 && myMaille.getLowerNiveau(this) is NiveauDepartCrab);
            // isPlancherAcces, computed just above, needs a lower level of height 2.0, or a
            // NiveauDepartCrab of height 1.5 (&& binds tighter than ||). It is then ANDed with the
            // requested access. Example: a lower level of height 1.0 turns a requested access into
            // a plain floor.
            isPlancherAcces &= acces;
            string blocFinal = "";

            if (isVolumeStruct)
                isPlancherAcces = acces;
            // For a volume structure the neighbour rule is dropped: isPlancherAcces becomes acces,
            // so this test reduces to acces. Otherwise it reduces to isPlancherAcces.
            if (isPlancherAcces | (acces & isVolumeStruct))
            {
                // The access counts as "haut" when the level above or the level below already has
                // a non-inverted access. It only changes where the floor is inserted.
                if (myMaille.getUpperNiveau(this) != null && myMaille.getUpperNiveau(this).isAcces && !myMaille.getUpperNiveau(this).isInverse)
                    isAccesHaut = true;
                if (myMaille.getLowerNiveau(this) != null && myMaille.getLowerNiveau(this).isAcces && !myMaille.getLowerNiveau(this).isInverse)
                    isAccesHaut = true;
                // The porteeX block is preferred. If the cell has none, the plain access block is
                // used and porteeX is cleared, so the Plancher is built with false and the
                // placement below follows the plain branches.
                if (porteeX)
                {
                    if (!(myMaille.BlocAccesPortX == null))
                    {
                        blocFinal = myMaille.BlocAccesPortX;
                    }
                    else if (!(myMaille.BlocAcces == null))
                    {
                        //le bloc 50cm n'existe pas en version porteeX
                        blocFinal = myMaille.BlocAcces;
                        porteeX = false; // on corrige pour avoir le bon icone
                    }
                }
                else if (!(myMaille.BlocAcces == null))
                {
                    blocFinal = myMaille.BlocAcces;
                }
            }
            else
            {

                // Same porteeX fallback for an ordinary floor, using BlocPlancherPortX and then
                // BlocPlancher.
                if (porteeX)
                {
                    if (!(myMaille.BlocPlancherPortX == null))
                    {
                        blocFinal = myMaille.BlocPlancherPortX;
                    }
                    else if (!(myMaille.BlocPlancher == null))
                    {
                        //le bloc 50cm n'existe pas en version porteeX
                        blocFinal = myMaille.BlocPlancher;
                        porteeX = false; // on corrige pour avoir le bon icone
                    }
                }
                else if (!(myMaille.BlocPlancher == null))
                {
                    blocFinal = myMaille.BlocPlancher;
                }
            }

            // With no usable block the method returns early and does not null plancher, so any
            // floor already stored stays in place.
            if (string.IsNullOrEmpty(blocFinal))
                return;

            // Placement table, where a cell counts as short when longueur is at most 0.5. Access
            // haut with porteeX: a short cell uses X2,Y2, otherwise X1,Y2 at 270. Access haut
            // alone: a short cell uses X1,Y2 at 270, otherwise X2,Y2 at 180. porteeX alone: X2,Y1
            // at 90. Neither: a short cell uses X2,Y1 at 90, otherwise X1,Y1 with the default
            // angle.
            PointInsert pantePlancher = new PointInsert();


            // si pente et pb portée, alors 
            if (isAccesHaut & porteeX)
            {
                // si longueur niveau inférieur 50cm
                if (myMaille.longueur <= 0.5)
                {
                    pantePlancher.X = myMaille.X2;
                    pantePlancher.Y = myMaille.myFile.Y2;
                    pantePlancher.Z = Z1;
                }
                else
                {
                    pantePlancher.X = myMaille.X1;
                    pantePlancher.Y = myMaille.myFile.Y2;
                    pantePlancher.Z = Z1;
                    pantePlancher.angle = 270f;
                }
            }
            else if (isAccesHaut)
            {
                // si longueur niveau inférieur 50cm
                if (myMaille.longueur <= 0.5)
                {
                    pantePlancher.X = myMaille.X1;
                    pantePlancher.Y = myMaille.myFile.Y2;
                    pantePlancher.Z = Z1;
                    pantePlancher.angle = 270f;
                }
                else
                {
                    pantePlancher.X = myMaille.X2;
                    pantePlancher.Y = myMaille.myFile.Y2;
                    pantePlancher.Z = Z1;
                    pantePlancher.angle = 180f;
                }
            }
            else if (porteeX)
            {
                pantePlancher.X = myMaille.X2;
                pantePlancher.Y = myMaille.myFile.Y1;
                pantePlancher.Z = Z1;
                pantePlancher.angle = 90f;
            }
            else
            {
                // si longueur niveau inférieur 50cm
                if (myMaille.longueur <= 0.5)
                {
                    pantePlancher.X = myMaille.X2;
                    pantePlancher.Y = myMaille.myFile.Y1;
                    pantePlancher.Z = Z1;
                    pantePlancher.angle = 90f;
                }
                else
                {
                    pantePlancher.X = myMaille.X1;
                    pantePlancher.Y = myMaille.myFile.Y1;
                    pantePlancher.Z = Z1;
                }
            }

            // The Plancher receives the isPlancherAcces result, not the raw acces argument, and
            // receives porteeX after any fallback has cleared it.
            plancher = new Plancher(pantePlancher, blocFinal, isPlancherAcces, isAccesHaut, porteeX);
        }


        public void rmPlancher()
        {
            plancher = null;
        }


        /// <summary>
        /// Toggles the floor's access flag. With no floor, it first builds one from the level's
        /// isAcces and isPorteeX and returns if the floor is still null. The inversion checks below
        /// only ever set isInverse to true; nothing here resets it.
        /// </summary>
        public override void setAcces()
        {
            if (plancher != null)
            {
                plancher.isAcces = !plancher.isAcces;
            }
            else//sur les niveaux ou il n'y a pas de plancher on force le calcul du plancher
            {
                addPlancher(isAcces, isPorteeX);
                if (plancher == null)
                    return;
                plancher.isAcces = !plancher.isAcces;
            }
            // on check si une maille adjacente a un acces, 
            // s'il y a un acces à -1 je l'inverse pas
            // s'il y a un acces à 1.5 je l'inverse pas

            if (myMaille.getUpperNiveau(this) != null && myMaille.getUpperNiveau(this).isAcces && !myMaille.getUpperNiveau(this).isInverse)
            {
                plancher.isInverse = true;
            }
            // Inversion follows a non-inverted access on the level above or below. Only when the
            // level below does not qualify is a NiveauDepartCrab of height 2.0 below given a
            // porteeX floor without access.
            if (myMaille.getLowerNiveau(this) != null && myMaille.getLowerNiveau(this).isAcces
                && !myMaille.getLowerNiveau(this).isInverse)
            {
                plancher.isInverse = true;
            }
            else if (myMaille.getLowerNiveau(this) is NiveauDepartCrab && myMaille.getLowerNiveau(this).hauteur == 2.0)
            {
                ((NiveauDepartCrab)myMaille.getLowerNiveau(this)).addPlancher(false, true);
            }

            // Runs after the addPlancher call above, so a floor just given to a NiveauDepartCrab
            // below is cleared again whenever isPlancher holds on it and this level's isAcces is
            // false.
            if (myMaille.getLowerNiveau(this) != null)
            {
                if (myMaille.getLowerNiveau(this) is NiveauDepartCrab)
                {
                    if (myMaille.getLowerNiveau(this).isPlancher && !isAcces)
                    {
                        myMaille.getLowerNiveau(this).plancher = null;
                    }
                }
            }
        }

        /// <summary>
        /// Unlike setAcces, the access flag is copied from the cell rather than toggled, and the
        /// level below is never modified. The inversion rules are the same.
        /// </summary>
        public override void setAccesAll()
        {
            if (plancher != null)
            {
                plancher.isAcces = myMaille.isAcces;
            }
            else//sur les niveaux ou il n'y a pas de plancher on force le calcul du plancher
            {
                addPlancher(isAcces, isPorteeX);
                if (plancher == null)
                    return;
                plancher.isAcces = myMaille.isAcces;
            }
            // on check si une maille adjacente a un acces, 
            // s'il y a un acces à -1 je l'inverse pas
            // s'il y a un acces à 1.5 je l'inverse pas

            if (myMaille.getUpperNiveau(this) != null && myMaille.getUpperNiveau(this).isAcces && !myMaille.getUpperNiveau(this).isInverse)
            {
                plancher.isInverse = true;
            }
            if (myMaille.getLowerNiveau(this) != null && myMaille.getLowerNiveau(this).isAcces
                && !myMaille.getLowerNiveau(this).isInverse)
            {
                plancher.isInverse = true;
            }
        }

        public override void majPlancherToutNiv(bool isPlancherToutNiv)
        {
            // Lengths of 35 and 50 get a floor that is not porteeX, and every other length gets a
            // porteeX floor. Example: longueurNiv 50 gives false, 200 gives true.
            bool isPortX = longueurNiv == 35 | longueurNiv == 50 ? false : true;
            // A floor is kept when every level must have one, or for a NiveauDepartCrab of height
            // 2 under an accessible level. Otherwise an accessible cell gets an access floor and
            // any other cell loses its floor.
            if (isPlancherToutNiv || (this is NiveauDepartCrab && myMaille.getUpperNiveau(this).isAcces && hauteur == 2))
            {
                addPlancher(isAcces, isPortX);
            }
            else if (!isPlancherToutNiv && myMaille.isAcces)
                addPlancher(myMaille.isAcces, isPortX);
            else
                rmPlancher();
        }




        public virtual void addGardeCorpsInt(float gcSup1m)
        {
            int premier0_second1 = 0;

            //Ajoute la garde corps interne en fonction de la position du raidisseur
            PointInsert gardeCorpsInternePoint = new PointInsert();
            // A NiveauPoutreCrab below forces the simple form of the garde-corps, built from moise
            // and plinthe only.
            bool isPoutreInf = myMaille.getLowerNiveau(this) is object && myMaille.getLowerNiveau(this) is NiveauPoutreCrab;

            if (premier0_second1 == 0)
            {
                gardeCorpsInternePoint.X = myMaille.X2;
                gardeCorpsInternePoint.Y = myMaille.myFile.Y2;
                gardeCorpsInternePoint.Z = Z1;
                gardeCorpsInternePoint.mirror = Mirror.none;
                gardeCorpsInternePoint.angle = 180f;
            }
            else
            {
                gardeCorpsInternePoint.X = myMaille.X1;
                gardeCorpsInternePoint.Y = myMaille.myFile.Y2;
                gardeCorpsInternePoint.Z = Z1;
                gardeCorpsInternePoint.mirror = Mirror.Y;
            }

            // When the cell has no X guard rail block, or a beam level is below, the constructor
            // without a guard rail block or decalageGardeCorps is used. The | evaluates both
            // sides.
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isPoutreInf == true)
            {
                gardeCorpsInt = new GardeCorps(gardeCorpsInternePoint, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            }
            else
            {
                gardeCorpsInt = new GardeCorps(gardeCorpsInternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
            }
        }

        public virtual void rmGardeCorpsInt()
        {
            gardeCorpsInt = null;
        }


        public virtual void addGardeCorpsExt(float gcSup1m)
        {
            int premier0_second1 = 0;

            PointInsert gardeCorpsExternePoint = new PointInsert();
            // Outer side: the point is on X1,Y1, and the choice between the two constructors
            // follows the same rule as addGardeCorpsInt.
            bool isPoutreInf = myMaille.getLowerNiveau(this) is object && myMaille.getLowerNiveau(this) is NiveauPoutreCrab;

            if (premier0_second1 == 0)
            {
                gardeCorpsExternePoint.X = myMaille.X1;
                gardeCorpsExternePoint.Y = myMaille.myFile.Y1;
                gardeCorpsExternePoint.Z = Z1;
                gardeCorpsExternePoint.mirror = Mirror.none;
            }
            else
            {
                gardeCorpsExternePoint.X = myMaille.X1;
                gardeCorpsExternePoint.Y = myMaille.myFile.Y1;
                gardeCorpsExternePoint.Z = Z1;
                gardeCorpsExternePoint.mirror = Mirror.Y;
            }

            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isPoutreInf == true)
            {
                gardeCorpsExt = new GardeCorps(gardeCorpsExternePoint, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            }
            else
            {
                gardeCorpsExt = new GardeCorps(gardeCorpsExternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
            }
        }


        public virtual void rmGardeCorpsExt()
        {
            gardeCorpsExt = null;
        }


        public virtual void addGardeCorpsG(float gcSup1m)
        {
            int premier0_second1 = 0;

            PointInsert gardeCorpsGauchePoint = new PointInsert();
            // Left side on X1,Y2 at 270 degrees. It uses the file's Y blocks because this edge
            // runs along the width.
            bool isPoutreInf = myMaille.getLowerNiveau(this) is object && myMaille.getLowerNiveau(this) is NiveauPoutreCrab;

            if (premier0_second1 == 0)
            {
                gardeCorpsGauchePoint.X = myMaille.X1;
                gardeCorpsGauchePoint.Y = myMaille.myFile.Y2;
                gardeCorpsGauchePoint.Z = Z1;
                gardeCorpsGauchePoint.mirror = Mirror.none;
                gardeCorpsGauchePoint.angle = 270f;
            }
            else
            {
                gardeCorpsGauchePoint.X = myMaille.X1;
                gardeCorpsGauchePoint.Y = myMaille.myFile.Y2;
                gardeCorpsGauchePoint.Z = Z1;
                gardeCorpsGauchePoint.mirror = Mirror.Y;
            }

            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isPoutreInf == true)
            {
                gardeCorpsG = new GardeCorps(gardeCorpsGauchePoint, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            }
            else
            {
                gardeCorpsG = new GardeCorps(gardeCorpsGauchePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
            }
        }


        public virtual void rmGardeCorpsG()
        {
            gardeCorpsG = null;
        }


        public virtual void addGardeCorpsD(float gcSup1m)
        {
            int premier0_second1 = 0;

            PointInsert gardeCorpsDroitePoint = new PointInsert();
            // Right side on X2,Y1 at 90 degrees, with the file's Y blocks and the same rule as the
            // other sides.
            bool isPoutreInf = myMaille.getLowerNiveau(this) is object && myMaille.getLowerNiveau(this) is NiveauPoutreCrab;

            if (premier0_second1 == 0)
            {
                gardeCorpsDroitePoint.X = myMaille.X2;
                gardeCorpsDroitePoint.Y = myMaille.myFile.Y1;
                gardeCorpsDroitePoint.Z = Z1;
                gardeCorpsDroitePoint.mirror = Mirror.none;
                gardeCorpsDroitePoint.angle = 90f;
            }
            else
            {
                gardeCorpsDroitePoint.X = myMaille.X2;
                gardeCorpsDroitePoint.Y = myMaille.myFile.Y2;
                gardeCorpsDroitePoint.Z = Z1;
                gardeCorpsDroitePoint.mirror = Mirror.Y;
                gardeCorpsDroitePoint.angle = 270f;
            }

            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isPoutreInf == true)
            {
                gardeCorpsD = new GardeCorps(gardeCorpsDroitePoint, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            }
            else
            {
                gardeCorpsD = new GardeCorps(gardeCorpsDroitePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
            }
        }


        public virtual void rmGardeCorpsD()
        {
            gardeCorpsD = null;
        }
        public void addGCMDSEScalier()
        {
            // For a level next to a stair, each side takes its neighbour in one direction: after
            // for the outer edge (Y1), before for the inner edge (Y2), prev for the left (X1) and
            // next for the right (X2).
            INiveau afterNiveau = myMaille.getAfterNiveau(this);
            INiveau beforeNiveau = myMaille.getBeforeNiveau(this);
            INiveau prevNiveau = myMaille.getPrevNiveau(this);
            INiveau nextNiveau = myMaille.getNextNiveau(this);
            PointInsert gardeCorpsExternePoint = new PointInsert();
            gardeCorpsExternePoint.X = myMaille.X1;
            gardeCorpsExternePoint.Y = myMaille.myFile.Y1;
            gardeCorpsExternePoint.Z = Z1;
            // A side is skipped only when its neighbour is a NiveauEscalier10pAcier; a missing
            // neighbour still gets a rail. A skipped side keeps whatever guard rail it already
            // had.
            if (afterNiveau == null || (afterNiveau is object && !(afterNiveau is NiveauEscalier10pAcier)))
            {
                // With a floored neighbour the rail gets the plinthe and the trailing true flag;
                // otherwise the plinthe argument is the empty string.
                if (afterNiveau != null && afterNiveau.isPlancher)
                    gardeCorpsExt = new GardeCorps(gardeCorpsExternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1.0f, 1.0f, true);
                else
                    gardeCorpsExt = new GardeCorps(gardeCorpsExternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", 1.0f, 1.0f);
            }

            PointInsert gardeCorpsInternePoint = new PointInsert();

            gardeCorpsInternePoint.X = myMaille.X2;
            gardeCorpsInternePoint.Y = myMaille.myFile.Y2;
            gardeCorpsInternePoint.Z = Z1;
            gardeCorpsInternePoint.angle = 180f;

            if (beforeNiveau == null || (beforeNiveau is object && !(beforeNiveau is NiveauEscalier10pAcier)))
            {
                if (beforeNiveau != null && beforeNiveau.isPlancher)
                    gardeCorpsInt = new GardeCorps(gardeCorpsInternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1.0f, 1.0f, true);
                else
                    gardeCorpsInt = new GardeCorps(gardeCorpsInternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", 1.0f, 1.0f);
            }

            PointInsert gardeCorpsGauchePoint = new PointInsert();
            gardeCorpsGauchePoint.X = myMaille.X1;
            gardeCorpsGauchePoint.Y = myMaille.myFile.Y2;
            gardeCorpsGauchePoint.Z = Z1;
            gardeCorpsGauchePoint.angle = 270f;
            if (prevNiveau == null || (prevNiveau is object && !(prevNiveau is NiveauEscalier10pAcier)))
            {
                if (prevNiveau != null && prevNiveau.isPlancher)
                    gardeCorpsG = new GardeCorps(gardeCorpsGauchePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1.0f, 1.0f, true);
                else
                    gardeCorpsG = new GardeCorps(gardeCorpsGauchePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", 1.0f, 1.0f);
            }

            PointInsert gardeCorpsDroitePoint = new PointInsert();
            gardeCorpsDroitePoint.X = myMaille.X2;
            gardeCorpsDroitePoint.Y = myMaille.myFile.Y1;
            gardeCorpsDroitePoint.Z = Z1;
            gardeCorpsDroitePoint.angle = 90f;
            if (nextNiveau == null || (nextNiveau is object && !(nextNiveau is NiveauEscalier10pAcier)))
            {
                if (nextNiveau != null && nextNiveau.isPlancher)
                    gardeCorpsD = new GardeCorps(gardeCorpsDroitePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1.0f, 1.0f, true);
                else
                    gardeCorpsD = new GardeCorps(gardeCorpsDroitePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", 1.0f, 1.0f);
            }
        }
        /// <summary>
        /// End-of-stair variant: a side gets a rail only when its neighbour exists and has a floor.
        /// The inner test repeats that condition, so every rail created here carries the plinthe
        /// and the trailing true flag. Sides without a floored neighbour are left unchanged.
        /// </summary>
        public void addGCMDSFinEScalier()
        {
            INiveau afterNiveau = myMaille.getAfterNiveau(this);
            INiveau beforeNiveau = myMaille.getBeforeNiveau(this);
            INiveau prevNiveau = myMaille.getPrevNiveau(this);
            INiveau nextNiveau = myMaille.getNextNiveau(this);
            bool isGCAfterEsc = afterNiveau != null && afterNiveau.isPlancher;
            bool isGCBeforeEsc = beforeNiveau != null && beforeNiveau.isPlancher;
            bool isGCPrevEsc = prevNiveau != null && prevNiveau.isPlancher;
            bool isGCNextEsc = nextNiveau != null && nextNiveau.isPlancher;
            PointInsert gardeCorpsExternePoint = new PointInsert();
            gardeCorpsExternePoint.X = myMaille.X1;
            gardeCorpsExternePoint.Y = myMaille.myFile.Y1;
            gardeCorpsExternePoint.Z = Z1;
            if (isGCAfterEsc)
            {
                if (afterNiveau != null && afterNiveau.isPlancher)
                    gardeCorpsExt = new GardeCorps(gardeCorpsExternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1.0f, 1.0f, true);
                else
                    gardeCorpsExt = new GardeCorps(gardeCorpsExternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1.0f, 1.0f);
            }

            PointInsert gardeCorpsInternePoint = new PointInsert();

            gardeCorpsInternePoint.X = myMaille.X2;
            gardeCorpsInternePoint.Y = myMaille.myFile.Y2;
            gardeCorpsInternePoint.Z = Z1;
            gardeCorpsInternePoint.angle = 180f;

            if (isGCBeforeEsc)
            {
                if (beforeNiveau != null && beforeNiveau.isPlancher)
                    gardeCorpsInt = new GardeCorps(gardeCorpsInternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1.0f, 1.0f, true);
                else
                    gardeCorpsInt = new GardeCorps(gardeCorpsInternePoint, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1.0f, 1.0f);
            }

            PointInsert gardeCorpsGauchePoint = new PointInsert();
            gardeCorpsGauchePoint.X = myMaille.X1;
            gardeCorpsGauchePoint.Y = myMaille.myFile.Y2;
            gardeCorpsGauchePoint.Z = Z1;
            gardeCorpsGauchePoint.angle = 270f;
            if (isGCPrevEsc)
            {
                if (prevNiveau != null && prevNiveau.isPlancher)
                    gardeCorpsG = new GardeCorps(gardeCorpsGauchePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1.0f, 1.0f, true);
                else
                    gardeCorpsG = new GardeCorps(gardeCorpsGauchePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1.0f, 1.0f);
            }

            PointInsert gardeCorpsDroitePoint = new PointInsert();
            gardeCorpsDroitePoint.X = myMaille.X2;
            gardeCorpsDroitePoint.Y = myMaille.myFile.Y1;
            gardeCorpsDroitePoint.Z = Z1;
            gardeCorpsDroitePoint.angle = 90f;
            if (isGCNextEsc)
            {
                if (nextNiveau != null && nextNiveau.isPlancher)
                    gardeCorpsD = new GardeCorps(gardeCorpsDroitePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1.0f, 1.0f, true);
                else
                    gardeCorpsD = new GardeCorps(gardeCorpsDroitePoint, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1.0f, 1.0f);
            }
        }
        /// <summary>
        /// Writes a single moise straight into the plan at Z1 + 1.5 instead of storing a part.
        /// Horizontal places the Y block from X1,Y1 at 90 degrees; otherwise the X block goes from
        /// X1,Y2 at 0 degrees.
        /// </summary>
        public void addMoiseGCMailleCoteEsc10p(Plan myPlan, bool isHorizontal)
        {
            if (isHorizontal)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.5f, 90f);
            }
            else
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1.5f, 0f);
            }
        }
        /// <summary>
        /// Entrance variant: horizontal puts the Y block at X2,Y1; otherwise the X block starts at
        /// X1,Y1.
        /// </summary>
        public void addMoiseGCMailleEntreeEsc10p(Plan myPlan, bool isHorizontal)
        {
            if (isHorizontal)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1.5f, 90f);
            }
            else
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.5f, 0f);
            }
        }

        /// <summary>
        /// Both anchors sit 0.2 below Z1 on the Y2 edge, with the long or short Y block chosen by
        /// isLong. The left one always passes true as the third argument, while addAmarrageD passes
        /// isLong.
        /// </summary>
        public override void addAmarrageG(bool isLong)
        {
            PointInsert amarrageGauche = new PointInsert();

            amarrageGauche.X = myMaille.X1;
            amarrageGauche.Y = myMaille.myFile.Y2;
            amarrageGauche.Z = Z1 - 0.2f;
            amarrageGauche.angle = 0f;
            if (isLong)
                amarrageG = new Amarrage(amarrageGauche, myMaille.myFile.BlocAmarrageLong_Y, true);
            else
                amarrageG = new Amarrage(amarrageGauche, myMaille.myFile.BlocAmarrageCourt_Y, true);
        }


        public override void addAmarrageD(bool isLong)
        {
            PointInsert amarrageDroite = new PointInsert();

            amarrageDroite.X = myMaille.X2;
            amarrageDroite.Y = myMaille.myFile.Y2;
            amarrageDroite.Z = Z1 - 0.2f;
            amarrageDroite.angle = 0f;
            if (isLong)
                amarrageD = new Amarrage(amarrageDroite, myMaille.myFile.BlocAmarrageLong_Y, isLong);
            else
                amarrageD = new Amarrage(amarrageDroite, myMaille.myFile.BlocAmarrageCourt_Y, isLong);
        }


        public override void rmAmarrageG()
        {
            amarrageG = null;
        }


        public override void rmAmarrageD()
        {
            amarrageD = null;
        }

        /// <summary>
        /// Trace le niveau dans le plan
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            // Moises are written first. The 1 m moises are added only when the structure asks for
            // them and a level exists above; both sides of that & are evaluated. Each stored part
            // is then traced when its flag holds, and the poteaux come last.
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
            tracerDemiMoisePlancher(myPlan);

            if (myMaille.myFile.myStructure.isMoise1m & myMaille.getUpperNiveau(this) != null)
            {
                tracerMoise1mX(myPlan);
                tracerMoise1mY(myPlan);
            }

            if (isPlancher)
            {
                plancher.tracer(myPlan);
            }

            if (isGardeCorpsExt)
            {
                gardeCorpsExt.tracer(myPlan);
            }
            if (isGardeCorpsInt)
            {
                gardeCorpsInt.tracer(myPlan);
            }
            if (isGardeCorpsG)
            {
                gardeCorpsG.tracer(myPlan);
            }
            if (isGardeCorpsD)
            {
                gardeCorpsD.tracer(myPlan);
            }

            if (isDiagoExt)
            {
                diagoExt.tracer(myPlan);
            }
            if (isDiagoInt)
            {
                diagoInt.tracer(myPlan);
            }
            if (isDiagoG)
            {
                diagoG.tracer(myPlan);
            }
            if (isDiagoD)
            {
                diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                diagoHorizontal.tracer(myPlan);
            }
            //Amarrage
            if (isAmarrageG)
            {
                amarrageG.tracer(myPlan);
            }
            if (isAmarrageD)
            {
                amarrageD.tracer(myPlan);
            }
            tracerPoteau(myPlan);
        }

        public override void redefineBloc()
        {

            // The access flag is read before rmPlancher, so the floor is rebuilt with the value it
            // had before removal.
            bool isAccesTemp = isAcces;

            // mise à jour plancher
            if (isPlancher)
            {
                rmPlancher();
                // Lengths of 35 and 50 are rebuilt as porteeX floors here, while
                // majPlancherToutNiv gives them a non-porteeX floor.
                if (longueurNiv == 35 || longueurNiv == 50)
                {
                    addPlancher(isAccesTemp, true);
                }
                else
                {
                    addPlancher(isAccesTemp, isPorteeX);
                }
            }

            // mise à jour garde corps
            clearGC();
            // Guard rails are cleared and then rebuilt through majGCNiv using the structure's
            // isGCInt, so a rail removed for any other reason can come back.
            majGCNiv(myMaille.myFile.myStructure.isGCInt);

            // mise à jour diagonal ext
            if (isDiagoExt && diagoExt.isInverse)
            {
                if (isDiagoExt)
                    diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y1, Z1);
            }
            else
            {
                if (isDiagoExt)
                    diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y1, Z1);
            }

            // mise à jour diagonal int
            if (isDiagoInt && diagoInt.isInverse)
            {
                if (isDiagoInt)
                    diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y2, Z1);
            }
            else
            {
                if (isDiagoInt)
                    diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y2, Z1);
            }

            // mise à jour diagonal g
            if (isDiagoG && diagoG.isInverse)
            {
                if (isDiagoG)
                    diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y1, Z1);
            }
            else
            {
                if (isDiagoG)
                    diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y2, Z1);
            }

            // mise à jour diagonal d
            if (isDiagoD && diagoD.isInverse)
            {
                if (isDiagoD)
                    diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y2, Z1);
            }
            else
            {
                if (isDiagoD)
                    diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y1, Z1);
            }
        }

        /// <summary>
        /// Clears all four sides so that majGCNiv in redefineBloc starts from no rails.
        /// </summary>
        protected void clearGC()
        {
            rmGardeCorpsD();
            rmGardeCorpsExt();
            rmGardeCorpsG();
            rmGardeCorpsInt();
        }

        //moise demi niveau d'un des 4 côté extérieur
        /// <summary>
        /// Trace les moises en haut du niveau sur les côtés libres d'une maille voisine d'un escalier.
        /// </summary>
        /// <param name="myPlan"></param>
        private void tracerDemiMoisePlancher(Plan myPlan)
        {
            // Runs only for a cell beside or at the entrance of a stair, and only when the level
            // above is a NiveauVide. The branches form an else-if chain, so only the first stair
            // direction found (prev, next, after, then before) is handled. The moises go at Z1 + 2
            // on the three other sides whose neighbour is missing, empty or a stabilisateur.
            if (myMaille.isMailleCoteEsc | myMaille.isMailleEntreeEsc)
            {
                if (myMaille.getUpperNiveau(this) is NiveauVide)
                {

                    bool isPrevMailleEscalier = myMaille.myFile.getPrevMaille(myMaille) != null && myMaille.myFile.getPrevMaille(myMaille).isEscalier;
                    bool isNextMailleEscalier = myMaille.myFile.getNextMaille(myMaille) != null && myMaille.myFile.getNextMaille(myMaille).isEscalier;
                    bool isAfterMailleEscalier = myMaille.myFile.getAfterMaille(myMaille) != null && myMaille.myFile.getAfterMaille(myMaille).isEscalier;
                    bool isBeforeMailleEscalier = myMaille.myFile.getBeforeMaille(myMaille) != null && myMaille.myFile.getBeforeMaille(myMaille).isEscalier;

                    if (isPrevMailleEscalier)
                    {
                        // With the stair on the prev side, the moises are drawn from X2 on the
                        // next, before and after sides.
                        if ((myMaille.getNextNiveau(this) == null | myMaille.getNextNiveau(this) is NiveauVide | myMaille.getNextNiveau(this) is NiveauStabilisateur | myMaille.getNextNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1+2f, 90f);
                        }
                        if ((myMaille.getBeforeNiveau(this) == null | myMaille.getBeforeNiveau(this) is NiveauVide | myMaille.getBeforeNiveau(this) is NiveauStabilisateur | myMaille.getBeforeNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X2, myMaille.myFile.Y2, Z1+2f, 180f);
                        }
                        if ((myMaille.getAfterNiveau(this) == null | myMaille.getAfterNiveau(this) is NiveauVide | myMaille.getAfterNiveau(this) is NiveauStabilisateur | myMaille.getAfterNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X2, myMaille.myFile.Y1, Z1+2f, 180f);
                        }
                    }
                    else if (isNextMailleEscalier)
                    {
                        // With the stair on the next side, the moises are drawn from X1 on the
                        // prev, before and after sides.
                        if ((myMaille.getPrevNiveau(this) == null | myMaille.getPrevNiveau(this) is NiveauVide | myMaille.getPrevNiveau(this) is NiveauStabilisateur | myMaille.getPrevNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1+2f, 90f);
                        }
                        if ((myMaille.getBeforeNiveau(this) == null | myMaille.getBeforeNiveau(this) is NiveauVide | myMaille.getBeforeNiveau(this) is NiveauStabilisateur | myMaille.getBeforeNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1+2f, 0f);
                        }
                        if ((myMaille.getAfterNiveau(this) == null | myMaille.getAfterNiveau(this) is NiveauVide | myMaille.getAfterNiveau(this) is NiveauStabilisateur | myMaille.getAfterNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1+2f, 0f);
                        }
                    }
                    else if (isAfterMailleEscalier)
                    {
                        if ((myMaille.getBeforeNiveau(this) == null | myMaille.getBeforeNiveau(this) is NiveauVide | myMaille.getBeforeNiveau(this) is NiveauStabilisateur | myMaille.getBeforeNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1+2f, 0f);
                        }
                        if ((myMaille.getPrevNiveau(this) == null | myMaille.getPrevNiveau(this) is NiveauVide | myMaille.getPrevNiveau(this) is NiveauStabilisateur | myMaille.getPrevNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y2, Z1+2f, 90f);
                        }
                        if ((myMaille.getNextNiveau(this) == null | myMaille.getNextNiveau(this) is NiveauVide | myMaille.getNextNiveau(this) is NiveauStabilisateur | myMaille.getNextNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y2, Z1+2f, 90f);
                        }
                    }
                    else if (isBeforeMailleEscalier)
                    {
                        if ((myMaille.getAfterNiveau(this) == null | myMaille.getAfterNiveau(this) is NiveauVide | myMaille.getAfterNiveau(this) is NiveauStabilisateur | myMaille.getAfterNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1+2f, 0f);
                        }
                        if ((myMaille.getPrevNiveau(this) == null | myMaille.getPrevNiveau(this) is NiveauVide | myMaille.getPrevNiveau(this) is NiveauStabilisateur | myMaille.getPrevNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1+2f, 270f);
                        }
                        if ((myMaille.getNextNiveau(this) == null | myMaille.getNextNiveau(this) is NiveauVide | myMaille.getNextNiveau(this) is NiveauStabilisateur | myMaille.getNextNiveau(this) is NiveauStabilisateurHaut))
                        {
                            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1+2f, 270f);
                        }
                    }
                }
            }
        }

        public virtual void tracerMoisePlancherX(Plan myPlan)
        {
            // Skipped when a floored level sits on a NiveauPoutreCrab whose decalagePoutreX is
            // exactly 2. The float is compared with ==.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreX == 2f)
                return;


            bool isRenforce = false;

            // schéma de raidissage
            INiveau niveauAfter = myMaille.getAfterNiveau(this);
            // This method writes isRenforcee only when isPorteeX holds, because the first branch
            // requires it and the others test it; tracerMoisePlancherY writes it only when
            // isPorteeX is false. Example: a 2.0 by 2.5 porteeX floor is reinforced and sets the
            // flag. The after-level check reads a flag set during that level's own tracing, so the
            // result depends on the order in which levels are traced.
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && isPorteeX && isPlancher)
            {
                isRenforce = true;
                isRenforcee = true;
            }
            else if (niveauAfter != null && niveauAfter.isRenforcee && niveauAfter.isPorteeX)
            {
                isRenforce = true;
                if (isPorteeX)
                    isRenforcee = false;
            }
            else
            {
                isRenforce = false;
                if (isPorteeX)
                    isRenforcee = false;
            }

            // go Moise X #1
            INiveau beforeNiv = myMaille.getAfterNiveau(this);
            // Taken together, the two tests draw the first moise unless the level returned by
            // getAfterNiveau is a NiveauEscalier10pAcier or a NiveauEscalier10pAcierHaut.
            if (beforeNiv == null || !(beforeNiv is NiveauEscalier10pAcier) || myMaille.longueur >= myMaille.myFile.largeur)
                if (!(beforeNiv is NiveauEscalier10pAcier) && !(beforeNiv is NiveauEscalier10pAcierHaut))
                {
                    myPlan.AddEntity((isRenforce ? getBlocMoiseRenf_X() : getBlocMoise_X()), myMaille.X1, myMaille.myFile.Y1, Z1, 0.0f);
                }

            // go Moise X #2
            INiveau afterNiv = myMaille.getBeforeNiveau(this);
            // The Y2 moise is drawn only when the before neighbour is missing, a wall, empty or a
            // beam, so a regular neighbour does not get a second moise there. Its reinforcement
            // uses this level's own flag, not the local isRenforce.
            if (afterNiv == null || (afterNiv is NiveauMur | afterNiv is NiveauVide | afterNiv is NiveauPoutreCrab))
                if (!(afterNiv is NiveauEscalier10pAcier) && !(afterNiv is NiveauEscalier10pAcierHaut))
                {
                    myPlan.AddEntity((this.isRenforcee & isPorteeX ? getBlocMoiseRenf_X() : getBlocMoise_X()), myMaille.X1, myMaille.myFile.Y2, Z1, 0.0f);
                }
        }


        public virtual void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreY == 2f)
                return;


            bool isRenforce = false;

            // schéma de raidissage
            INiveau niveauPrev = myMaille.getPrevNiveau(this);
            // Mirror of the X rule for a floor that is not porteeX, reading the prev level.
            // Example: a 2.0 by 2.0 floor without porteeX sets isRenforcee and gets an "lcr" Y
            // moise.
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && !isPorteeX && isPlancher)
            {
                isRenforce = true;
                isRenforcee = true;
            }
            else if (niveauPrev != null && niveauPrev.isRenforcee && !niveauPrev.isPorteeX)
            {
                isRenforce = true;
                if (!isPorteeX)
                    isRenforcee = false;
            }
            else
            {
                isRenforce = false;
                if (!isPorteeX)
                    isRenforcee = false;
            }

            // go Moise Y #1
            INiveau leftMoise = myMaille.getPrevNiveau(this);
            // The first Y moise is drawn unless the prev level is one of the two
            // NiveauEscalier10pAcier types.
            if (leftMoise == null || !(leftMoise is NiveauEscalier10pAcier) || myMaille.longueur <= myMaille.myFile.largeur)
                if (!(leftMoise is NiveauEscalier10pAcier) && !(leftMoise is NiveauEscalier10pAcierHaut))
                {
                    myPlan.AddEntity((isRenforce ? getBlocMoiseRenf_Y() : getBlocMoise_Y()), myMaille.X1, myMaille.myFile.Y1, Z1, 90.0F);
                }

            // go Moise Y #2.
            INiveau rightMoise = myMaille.getNextNiveau(this);
            // The second Y moise at X2 is drawn only when the next level is missing, a wall, empty
            // or a beam, and it is reinforced from this level's flag when isPorteeX is false.
            if ((rightMoise is NiveauMur | rightMoise is NiveauVide | rightMoise is NiveauPoutreCrab) | rightMoise == null)
                if (!(rightMoise is NiveauEscalier10pAcier) && !(rightMoise is NiveauEscalier10pAcierHaut))
                {
                    myPlan.AddEntity((this.isRenforcee & !isPorteeX ? getBlocMoiseRenf_Y() : getBlocMoise_Y()), myMaille.X2, myMaille.myFile.Y1, Z1, 90.0F);
                }
        }

        /// <summary>
        /// The 1 m moise at Z1 + 1 only replaces a missing guard rail. On the Y2 side it also needs
        /// a missing, wall, empty or beam level before, so a shared edge gets a single moise.
        /// </summary>
        private void tracerMoise1mX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreX == 2f)
                return;
            // ajoute le moise side 1 y1
            if (!isGardeCorpsExt)
            {
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1F, 0F);
            }
            // ajoute le moise side 1 y2
            if (!isGardeCorpsInt)
            {
                INiveau beforeNiv = myMaille.getBeforeNiveau(this);
                if (beforeNiv == null || beforeNiv is NiveauMur | beforeNiv is NiveauVide | beforeNiv is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1F, 0F);
                }
            }
        }

        private void tracerMoise1mY(Plan myPlan)
        {
            // Same rule for the Y sides: X1 when there is no left rail, and X2 when there is no
            // right rail and the next level allows it.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && (myMaille.getLowerNiveau(this) as NiveauPoutreCrab).decalagePoutreY == 2f)
                return;
            // ajoute le moise side 2 x1
            if (!isGardeCorpsG)
            {
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1F, 90F);
            }
            // ajoute le moise side 2 x2
            if (!isGardeCorpsD)
            {
                INiveau nextNiveau = myMaille.getNextNiveau(this);
                if (nextNiveau == null || nextNiveau is NiveauMur | nextNiveau is NiveauVide | nextNiveau is NiveauPoutreCrab)
                {
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1F, 90F);
                }
            }
        }

        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            // Poteaux, moise and vérins are always created. The other parts are added only when
            // the level holds them, and the access uses plancher.isInverse, so isAcces has to come
            // with a plancher.
            niv2Df.createPoteaux();
            niv2Df.createMoise();
            niv2Df.createVerinPieds();

            INiveau beforeNiveau = myMaille.getBeforeNiveau(this);

            bool isAmarrageDroit = isAmarrageD;
            bool isAmarrageGauche = isAmarrageG;

            if (isAmarrageDroit)
            {
                niv2Df.createAmarrage(false, amarrageD.isLong);
            }

            if (isAmarrageGauche)
            {
                niv2Df.createAmarrage(true, amarrageG.isLong);
            }

            if (isAcces)
            {
                niv2Df.createAcces(plancher.isInverse);
            }


            if (isDiagoInt | isDiagoExt)
            {
                niv2Df.createDiag();
            }

            // At most one garde-corps is sent, with priority: outer rail, console on the after
            // level, inner rail, then console on the before level. A console neighbour always
            // counts as a moise rail.
            if (isGardeCorpsExt)
            {
                niv2Df.createGardeCorps(gardeCorpsExt.isGCMoise);
            }
            else if (myMaille.getAfterNiveau(this) is object && myMaille.getAfterNiveau(this) is NiveauConsole)
            {
                niv2Df.createGardeCorps(true);
            }
            else if (isGardeCorpsInt)
            {
                niv2Df.createGardeCorps(gardeCorpsInt.isGCMoise);
            }
            else if (beforeNiveau is object && beforeNiveau is NiveauConsole)
            {
                niv2Df.createGardeCorps(true);
            }

            niv2Df.colorierNiv(isSurbrillance);
            if (isConsoleG)
            {
                niv2Df.createConsole(true);
            }
            if (isConsoleD)
            {
                niv2Df.createConsole(false);
            }

            // si protection couvreur
            bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
            if (isDernierNiveau && hauteur >= 1.5f || this is NiveauConsole & isDernierNiveau)
            {
                niv2Df.createProtectionCOuvreur(hauteur - 1f);
            }
        }

        public override void ParamNiveau2DCote(IParamNiveau2D niv2Dc)
        {
            niv2Dc.createPoteaux();
            niv2Dc.createMoise();
            niv2Dc.createVerinPieds();

            // This index is reused directly on the end cells' level lists, which must hold a level
            // at the same position.
            int indexNiv = myMaille.niveaux.IndexOf(this);

            // Side view priority: left rail, console at the left end, right rail, then console at
            // the right end; at most one is sent.
            if (isGardeCorpsG)
            {
                niv2Dc.createGardeCorps(gardeCorpsG.isGCMoise);
            }
            else if (myMaille.myFile.myStructure.extremiteGauche.niveaux[indexNiv] is object && myMaille.myFile.myStructure.extremiteGauche.niveaux[indexNiv] is NiveauConsole)
            {
                niv2Dc.createGardeCorps(true);
            }
            else if (isGardeCorpsD)
            {
                niv2Dc.createGardeCorps(gardeCorpsD.isGCMoise);
            }
            else if (myMaille.myFile.myStructure.extremiteDroite.niveaux[indexNiv] is object && myMaille.myFile.myStructure.extremiteDroite.niveaux[indexNiv] is NiveauConsole)
            {
                niv2Dc.createGardeCorps(true);
            }


            bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
            if (isConsoleInt)
            {
                niv2Dc.createConsole(true);
            }
            if (isConsoleExt)
            {
                niv2Dc.createConsole(false);
            }

            // si protection couvreur
            if (isDernierNiveau && hauteur >= 1.5f)
            {
                niv2Dc.createProtectionCOuvreur(hauteur - 1f);
            }

            if (isDiagoD | isDiagoG)
            {
                niv2Dc.createDiag();
            }
        }

        /// <summary>
        /// Top view: consoles and protection come first, and a plancher entry is always created,
        /// even when the level has no floor.
        /// </summary>
        public override void ParamNiveau2DDessus(IParamNiveau2D niv2Dd)
        {
            // si protection couvreur
            bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
            if (isConsoleInt)
            {
                niv2Dd.createConsole(true);
            }
            if (isConsoleExt)
            {
                niv2Dd.createConsole(false);
            }
            if (isDernierNiveau && hauteur >= 1.5f)
            {
                niv2Dd.createProtectionCOuvreur(hauteur - 1f);
            }

            niv2Dd.createPlancher();

        }

        public override void AjouterDonneParamNiv2DCote(IParamNiveau2D niv2Dc)
        {
            // Unlike ParamNiveau2DCote, both rails can be added, and poteaux, moise and protection
            // are not sent.
            if (isGardeCorpsG)
            {
                niv2Dc.createGardeCorps(gardeCorpsG.isGCMoise);
            }
            if (isGardeCorpsD)
            {
                niv2Dc.createGardeCorps(gardeCorpsD.isGCMoise);
            }
            if (isDiagoD | isDiagoG)
            {
                niv2Dc.createDiag();
            }
        }

        public override void addConsoleExt(ParamConsole paramConsole)
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);
            // The console goes into row 0 at the same cell and level indexes, replacing whatever
            // level was there.
            int indexMaille = myMaille.myFile.mailles.IndexOf(myMaille);

            //add the console
            NiveauConsoleExt addNivConsoleExt = new NiveauConsoleExt(paramConsole.taille, Convert.ToInt32(myMaille.longueur * 100f));
            addNivConsoleExt.hauteurCouvreur = paramConsole.hauteurCouvreur;
            addNivConsoleExt.Z1 = Z1;
            addNivConsoleExt.hauteur = hauteur;
            // myMaille is set before addPlancher and the guard rails, because those read the cell
            // and its neighbours.
            addNivConsoleExt.myMaille = myMaille.myFile.myStructure.rows[0].mailles[indexMaille];
            addNivConsoleExt.addPlancher(false, false);
            addNivConsoleExt.addGardeCorpsExt(1.0f);
            // The first cell gets a left rail and the last a right rail; with a single cell only
            // the left rail is added.
            if (indexMaille == 0)
            {
                addNivConsoleExt.addGardeCorpsG(1.0f);
            }
            else if (indexMaille == myMaille.myFile.mailles.Count - 1)
            {
                addNivConsoleExt.addGardeCorpsD(1.0f);
            }
            myMaille.myFile.myStructure.rows[0].mailles[indexMaille].niveaux[indexNiv] = addNivConsoleExt;
        }

        public override void rmConsoleExt()
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);
            int indexMaille = myMaille.myFile.mailles.IndexOf(myMaille);
            // The console is replaced by a NiveauVide built from this level, at the same row 0
            // position that addConsoleExt fills.
            myMaille.myFile.myStructure.rows[0].mailles[indexMaille].niveaux[indexNiv] = new NiveauVide(this);
        }

        /// <summary>
        /// Inner counterpart: it writes into row 2, and adds the inner rail only when the structure
        /// has isGCInt.
        /// </summary>
        public override void addConsoleInt(ParamConsole paramConsole)
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);
            int indexMaille = myMaille.myFile.mailles.IndexOf(myMaille);

            //add the console
            NiveauConsoleInt addNivConsoleInt = new NiveauConsoleInt(paramConsole.taille, Convert.ToInt32(myMaille.longueur * 100f));
            addNivConsoleInt.hauteurCouvreur = paramConsole.hauteurCouvreur;
            addNivConsoleInt.Z1 = Z1;
            addNivConsoleInt.hauteur = hauteur;
            addNivConsoleInt.myMaille = myMaille.myFile.myStructure.rows[2].mailles[indexMaille];
            addNivConsoleInt.addPlancher(false, false);
            if (myMaille.myFile.myStructure.isGCInt)
            {
                addNivConsoleInt.addGardeCorpsInt(1.0f);
            }
            if (indexMaille == 0)
            {
                addNivConsoleInt.addGardeCorpsG(1.0f);
            }
            else if (indexMaille == myMaille.myFile.mailles.Count - 1)
            {
                addNivConsoleInt.addGardeCorpsD(1.0f);
            }
            myMaille.myFile.myStructure.rows[2].mailles[indexMaille].niveaux[indexNiv] = addNivConsoleInt;
        }

        public override void rmConsoleInt()
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);
            int indexMaille = myMaille.myFile.mailles.IndexOf(myMaille);
            // Clears the row 2 position written by addConsoleInt.
            myMaille.myFile.myStructure.rows[2].mailles[indexMaille].niveaux[indexNiv] = new NiveauVide(this);
        }

        /// <summary>
        /// The console is sized from the file width, for example largeur 0.7 gives 70, before the
        /// left end cell's file width is itself set to 0.7.
        /// </summary>
        public override void addConsoleG(ParamConsole paramConsole)
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);

            //add the gauche console
            NiveauConsoleG addNivConsoleG = new NiveauConsoleG(Convert.ToInt32(myMaille.myFile.largeur * 100f), paramConsole.taille);
            addNivConsoleG.hauteurCouvreur = paramConsole.hauteurCouvreur;
            addNivConsoleG.Z1 = Z1;
            addNivConsoleG.hauteur = hauteur;
            addNivConsoleG.myMaille = myMaille.myFile.myStructure.extremiteGauche;
            addNivConsoleG.myMaille.myFile.largeur = 0.7f;
            if (!addNivConsoleG.myMaille.isStabilisateur)
            {
                // A stabilisateur end cell keeps its length; otherwise the length becomes taille /
                // 100, for example taille 70 gives 0.7.
                addNivConsoleG.myMaille.longueur = paramConsole.taille / 100f;
            }
            addNivConsoleG.addPlancher(false, false);
            addNivConsoleG.addGardeCorpsInt(1.0f);
            addNivConsoleG.addGardeCorpsExt(1.0f);
            addNivConsoleG.addGardeCorpsG(1.0f);
            // The left console gets inner, outer and left rails before its poteaux are updated and
            // it is stored at this level's index in the left end cell.
            addNivConsoleG.majPoteau(0);
            myMaille.myFile.myStructure.extremiteGauche.niveaux[indexNiv] = addNivConsoleG;
        }

        public override void rmConsoleG()
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);
            myMaille.myFile.myStructure.extremiteGauche.niveaux[indexNiv] = new NiveauVide(this);
        }

        /// <summary>
        /// Right counterpart of addConsoleG, working on extremiteDroite and adding a right rail
        /// instead of a left one.
        /// </summary>
        public override void addConsoleD(ParamConsole paramConsole)
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);

            //add the droite console
            NiveauConsoleD addNivConsoleD = new NiveauConsoleD(Convert.ToInt32(myMaille.myFile.largeur * 100f), paramConsole.taille);
            addNivConsoleD.hauteurCouvreur = paramConsole.hauteurCouvreur;
            addNivConsoleD.Z1 = Z1;
            addNivConsoleD.hauteur = hauteur;
            addNivConsoleD.myMaille = myMaille.myFile.myStructure.extremiteDroite;
            addNivConsoleD.myMaille.myFile.largeur = 0.7f;
            if (!addNivConsoleD.myMaille.isStabilisateur)
            {
                addNivConsoleD.myMaille.longueur = paramConsole.taille / 100f;
            }
            addNivConsoleD.addPlancher(false, false);
            addNivConsoleD.addGardeCorpsInt(1.0f);
            addNivConsoleD.addGardeCorpsExt(1.0f);
            addNivConsoleD.addGardeCorpsD(1.0f);
            addNivConsoleD.majPoteau(0);
            myMaille.myFile.myStructure.extremiteDroite.niveaux[indexNiv] = addNivConsoleD;
        }

        public override void rmConsoleD()
        {
            int indexNiv = myMaille.niveaux.IndexOf(this);
            myMaille.myFile.myStructure.extremiteDroite.niveaux[indexNiv] = new NiveauVide(this);
        }

        /// <summary>
        /// Looks up the Y moise name in the catalogue, for example largeurNiv 250 looks up "lc250".
        /// It returns 0 when no piece is found, and converts the weight to float.
        /// </summary>
        public override float getPoidsMoiseY()
        {

            float poids = 0;
            om_Piece pc = myMaille.myFile.myStructure.catalogue.TrouverDXF(getBlocMoise_Y());
            if (pc != null)
            {
                poids = (float)pc.Poids;
            }
            return poids;
        }

        /// <summary>
        /// Uses the default constructor, so hauteur starts at 2.0 before copierINiv runs. Only the
        /// plancher is copied explicitly here, through its own copier.
        /// </summary>
        public override INiveau copier()
        {
            NiveauCrab niv = new NiveauCrab();
            copierINiv(niv);

            if (isPlancher)
            {
                niv.plancher = plancher.copier();
            }

            return niv;
        }

    }
}

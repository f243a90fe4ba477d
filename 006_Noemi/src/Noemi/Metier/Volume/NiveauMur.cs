/*
 * Represents a level that is a wall block inside a cell (myMaille) and takes part only in drawing.
 * tracerMur starts from a box set 0.15 in from every side of the cell and its row. It then pushes
 * each side back out by 0.15, sometimes twice, depending on which neighbouring levels are also
 * NiveauMur, and adds that box to the plan. The neighbours come from the cell's
 * getPrev/getNext/getBefore/getAfter lookups, so myMaille must be set before tracer runs. The GC,
 * diagonal, console, post and calculerDescente overrides do nothing, and the four addPoteau
 * methods return their decalage argument unchanged.
 */
using Noemi.Metier.Volume.ParamInterface;
using System;
using Noemi.Utilitaires;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    public class NiveauMur : IMultidirectionnel
    {
        /// <summary>
        /// All four isGardeCorpsEscPalier flags are fixed at false for a wall level.
        /// </summary>
        public bool isGardeCorpsEscPalierBasG
        {
            get
            {
                return false;
            }
        }
        public bool isGardeCorpsEscPalierBasD
        {
            get
            {
                return false;
            }
        }
        public bool isGardeCorpsEscPalierHautG
        {
            get
            {
                return false;
            }
        }
        public bool isGardeCorpsEscPalierHautD
        {
            get
            {
                return false;
            }
        }


        /// <summary>
        /// A new wall level defaults to a hauteur of 2.
        /// </summary>
        public NiveauMur()
        {
            hauteur = 2;
        }
        /// <summary>
        /// hauteur is set before copierINiv runs, so it stays 2 unless copierINiv writes it. The
        /// cell is then taken from the source, so the new wall sits in the same MailleVolume as
        /// niv.
        /// </summary>
        public NiveauMur(IMultidirectionnel niv)
        {
            hauteur = 2;
            niv.copierINiv(this);
            myMaille = niv.myMaille;
        }



        /// <summary>
        /// Drawing a wall level is exactly tracerMur.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerMur(myPlan);
        }

        /// <summary>
        /// Builds one box from the cell, its row and up to eight neighbouring levels, and adds it
        /// to myPlan with the X, Y, Z, longueur, largeur and hauteur worked out here.
        /// </summary>
        public void tracerMur(Plan myPlan)
        {
            // Example: a cell of longueur 2.0 in a row of largeur 1.0 starts as 1.7 by 0.7. If it
            // has no neighbours at all, every side is pushed out once, giving 2.0 by 1.0 with X =
            // X1 and Y = Y2, which is the full cell.
            float X = this.myMaille.X1 + 0.15f;
            float Y = this.myMaille.myFile.Y2 - 0.15f;
            float Z = Z1;
            float longueur = this.myMaille.longueur - 0.3f;

            float largeur = this.myMaille.myFile.largeur - 0.3f;

            float hauteur = this.hauteur;

            // prevNiv and nextNiv come from getPrevNiveau/getNextNiveau on this cell, and prevFile
            // and nextFile from getBeforeNiveau/getAfterNiveau.
            INiveau prevNiv = this.myMaille.getPrevNiveau(this);
            INiveau nextNiv = this.myMaille.getNextNiveau(this);
            INiveau prevFile = this.myMaille.getBeforeNiveau(this);
            INiveau nextFile = this.myMaille.getAfterNiveau(this);
            // The four corner neighbours are looked up from prevFile and nextFile in their own
            // cells. Each one is null when the level it starts from is null.
            INiveau prevFilePrev = prevFile == null ? null : prevFile.myMaille.getPrevNiveau(prevFile);
            INiveau nextFileNext = nextFile == null ? null : nextFile.myMaille.getNextNiveau(nextFile);
            INiveau prevFileNext = prevFile == null ? null : prevFile.myMaille.getNextNiveau(prevFile);
            INiveau nextFilePrev = nextFile == null ? null : nextFile.myMaille.getPrevNiveau(nextFile);

            // Start edge along longueur: with no previous level the wall reaches the cell edge. A
            // previous level that is neither null nor a wall keeps the 0.15 inset.
            if (prevNiv == null)
            {
                X -= 0.15f;
                longueur += 0.15f;
            }
            else if (prevNiv is Noemi.Metier.Volume.NiveauMur)
            {
                // Extends in every case except one: prevFile is a wall and its own previous level
                // exists and is not a wall.
                if (!(prevFile is Noemi.Metier.Volume.NiveauMur) || prevFilePrev == null || prevFilePrev is Noemi.Metier.Volume.NiveauMur)
                {
                    X -= 0.15f;
                    longueur += 0.15f;
                }

                // This test is independent of the first. When both pass, the start moves back 0.30
                // in total, so X = X1 - 0.15 and longueur grows by 0.30.
                if (!(nextFile is Noemi.Metier.Volume.NiveauMur) && nextFilePrev != null && nextFilePrev is Noemi.Metier.Volume.NiveauMur)
                {
                    X -= 0.15f;
                    longueur += 0.15f;
                }
            }

            // The end edge along longueur mirrors the start edge, with next and prev swapped. X
            // does not move, because only the far end grows.
            if (nextNiv == null)
            {
                longueur += 0.15f;
            }
            else if (nextNiv is Noemi.Metier.Volume.NiveauMur)
            {
                if (!(nextFile is Noemi.Metier.Volume.NiveauMur) || nextFileNext == null || nextFileNext is Noemi.Metier.Volume.NiveauMur)
                {
                    longueur += 0.15f;
                }

                if (!(prevFile is Noemi.Metier.Volume.NiveauMur) && prevFileNext != null && prevFileNext is Noemi.Metier.Volume.NiveauMur)
                {
                    longueur += 0.15f;
                }
            }

            // The side edges follow the same pattern on Y and largeur, with prevFile and nextFile
            // as the direct neighbours and prevNiv and nextNiv in the tests. Y moves by +0.15
            // together with largeur only on the prevFile side.
            if (prevFile == null)
            {
                Y += 0.15f;
                largeur += 0.15f;
            }
            else if (prevFile is Noemi.Metier.Volume.NiveauMur)
            {
                if (!(nextNiv is Noemi.Metier.Volume.NiveauMur) || prevFileNext == null || prevFileNext is Noemi.Metier.Volume.NiveauMur)
                {
                    Y += 0.15f;
                    largeur += 0.15f;
                }

                // The prevNiv != null test matters: a null prevNiv would otherwise pass the !(is
                // NiveauMur) check.
                if (prevNiv != null && !(prevNiv is Noemi.Metier.Volume.NiveauMur) && prevFilePrev != null && prevFilePrev is Noemi.Metier.Volume.NiveauMur)
                {
                    Y += 0.15f;
                    largeur += 0.15f;
                }
            }

            if (nextFile == null)
            {
                largeur += 0.15f;
            }
            else if (nextFile is Noemi.Metier.Volume.NiveauMur)
            {
                if (!(prevNiv is Noemi.Metier.Volume.NiveauMur) || nextFilePrev == null || nextFilePrev is Noemi.Metier.Volume.NiveauMur)
                {
                    largeur += 0.15f;
                }

                if (nextNiv != null && !(nextNiv is Noemi.Metier.Volume.NiveauMur) && nextFileNext != null && nextFileNext is Noemi.Metier.Volume.NiveauMur)
                {
                    largeur += 0.15f;
                }
            }

            // The same box is added twice, under BlockMur and under BlockMurEO.
            myPlan.AddMur("BlockMur", X, Y, Z, longueur, largeur, hauteur);
            myPlan.AddMur("BlockMurEO", X, Y, Z, longueur, largeur, hauteur);
        }

        /// <summary>
        /// The copy starts from the parameterless constructor (hauteur 2) and then receives what
        /// copierINiv transfers.
        /// </summary>
        public override INiveau copier()
        {
            NiveauMur copie = new NiveauMur();
            copierINiv(copie);
            return copie;
        }

        public override void redefineBloc()
        {
        }

        #region GC

        /// <summary>
        /// A wall carries none of these elements, so every add and rm in this region does nothing.
        /// </summary>
        public override void addAmarrageG(bool isLong)
        {
        }
        public override void addAmarrageD(bool isLong)
        {
        }
        public override void rmAmarrageG()
        {
        }
        public override void rmAmarrageD()
        {
        }
        public override void addDiagoInt(bool inverse)
        {
        }
        public override void rmDiagoInt()
        {
        }
        public override void addVoleemarche(bool isDroiteGauche)
        {
        }
        public override void addGCPalierAlu(bool isMirrorZ)
        {
        }
        #endregion

        #region Diago

        /// <summary>
        /// Diagonals are ignored on a wall; each method is a no-op.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
        }
        public override void rmDiagoExt()
        {
        }
        public override void addDiagoG(bool inverse)
        {
        }
        public override void rmDiagoG()
        {
        }
        public override void addDiagoD(bool inverse)
        {
        }
        public override void rmDiagoD()
        {
        }
        public override void addDiagoHorizontal()
        {
        }
        public override void rmDiagoHorizontal()
        {
        }
        #endregion

        #region Console

        /// <summary>
        /// Consoles are ignored on a wall; each method is a no-op.
        /// </summary>
        public override void addConsoleExt(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void addConsoleInt(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void addConsoleG(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void addConsoleD(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void rmConsoleExt()
        {
        }

        public override void rmConsoleInt()
        {
        }

        public override void rmConsoleG()
        {
        }

        public override void rmConsoleD()
        {
        }

        #endregion

        #region poteau
        /// <summary>
        /// Returns decalage untouched: a wall adds no post and passes the offset through unchanged,
        /// as do the three methods below.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        /// <summary>
        /// Nothing to update, since a wall holds no posts.
        /// </summary>
        public override void majPoteau(int index)
        {

        }
        #endregion

        #region Descente de charges
        /// <summary>
        /// Both calculerDescente methods do nothing for a wall.
        /// </summary>
        public override void calculerDescentePoteaux(Plan myPlan)
        {
        }

        public override void calculerDescenteMoise()
        {
        }
        #endregion
    }
}

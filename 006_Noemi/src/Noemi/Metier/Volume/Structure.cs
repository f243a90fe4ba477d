/*
 * Holds the rows (StructureRow) of a volume, together with a right and a left extremity cell, the
 * post configuration, two Poteau templates, clearance lists and option flags. Drawing, majGC,
 * majDiag, majPoteau and clear are passed on to each row, and the extremities are drawn after the
 * rows. The measuring helpers read the first row for length, the second row and the extremities
 * for facade length and height, and one cell per row for width, converting int level sizes with
 * /100f. reSynchroElements and copier link both extremities to the second row, or to the first
 * when there is only one.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Metier.Volume
{
    public class Structure : ITracable
    {
        #region VARIABLE

        /// <summary>
        /// Created with this structure as parent, so each StructureRow added belongs to it; the
        /// setter is internal.
        /// </summary>
        public Noemi.Utilitaires.ChildItemCollection<Structure, StructureRow> rows { get; internal set; }
        /// <summary>
        /// Extra cells outside the rows. They are drawn after the rows and linked to a row by
        /// reSynchroElements and copier.
        /// </summary>
        public MailleVolume extremiteDroite;
        public MailleVolume extremiteGauche;
        public ConfigurationPoteau configPoteau;
        public int idTypeGC;
        public bool isGCInt;
        public bool isDiagInt;
        public bool isGC1m50 = true;
        public Noemi.Metier.Amarrage optionAmarrage;
        public string emplacementPassagePieton = "Int";
        public string emplacementDiagPP = "1/2";
        public bool isMoise1m;
        public bool isSol = true;
        public bool isMurTop;
        public bool isMurBottom;
        public bool isMurLeft;
        public bool isMurRight;
        public float hauteurCouvreur;
        public bool isPassagePieton;
        public Poteau poteauExt;
        public Poteau poteauInt;
        public List<Degagement> degagementsX;
        public List<Degagement> degagementsY;
        
        public CollectionPiece catalogue;

        #endregion

        /// <summary>
        /// Leaves both extremities null; createExtremite or the list constructor provides them.
        /// </summary>
        public Structure()
        {
            rows = new Noemi.Utilitaires.ChildItemCollection<Structure, StructureRow>(this);
            this.degagementsX = new List<Degagement>();
            this.degagementsY = new List<Degagement>();
        }

        public void createExtremite()
        {
            this.extremiteDroite = new MailleVolume();
            this.extremiteGauche = new MailleVolume();
        }

        /// <summary>
        /// Wraps the given rows under this structure and also creates both extremity cells.
        /// </summary>
        public Structure(IList<StructureRow> rows)
        {
            this.rows = new Noemi.Utilitaires.ChildItemCollection<Structure, StructureRow>(this, rows);
            this.degagementsX = new List<Degagement>();
            this.degagementsY = new List<Degagement>();
            this.extremiteDroite = new MailleVolume();
            this.extremiteGauche = new MailleVolume();
        }

        /// <summary>
        /// Returns null for the last row, whose index + 1 equals rows.Count.
        /// </summary>
        public StructureRow getNextRow(StructureRow currentRow)
        {
            if (currentRow == null)
            {
                throw new ArgumentNullException("currentStructureRow");
            }
            int index = this.rows.IndexOf(currentRow) + 1;
            if ((index >= 0) && (index < rows.Count))
            {
                return rows[index];
            }
            return null;
        }

        /// <summary>
        /// Returns null for the first row, whose index - 1 is -1.
        /// </summary>
        public StructureRow getPrevRow(StructureRow currentRow)
        {
            if (currentRow == null)
            {
                throw new ArgumentNullException("currentStructureRow");
            }
            int index = this.rows.IndexOf(currentRow) - 1;
            if ((index >= 0) && (index < rows.Count))
            {
                return rows[index];
            }
            return null;
        }

        /// <summary>
        /// All levels of every cell and both extremities are reset before any drawing starts, so
        /// the reset holds for the whole pass rather than being repeated between rows.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            foreach (StructureRow f in rows)
            {
                foreach (MailleVolume m in f.mailles)
                {
                    resetDejaTrace(m);
                }
            }
            if (extremiteDroite != null)
            {
                resetDejaTrace(extremiteDroite);
            }
            if (extremiteGauche != null)
            {
                resetDejaTrace(extremiteGauche);
            }
            foreach (StructureRow f in rows)
            {
                f.tracer(myPlan);
            }
            if (extremiteDroite != null)
            {
                extremiteDroite.tracer(myPlan);
            }
            if (extremiteGauche != null)
            {
                extremiteGauche.tracer(myPlan);
            }
        }

        private static void resetDejaTrace(MailleVolume m)
        {
            foreach (INiveau n in m.niveaux)
            {
                n.reinitTracerPoteauPoteau();
            }
        }

        /// <summary>
        /// Each row is cleared first, then the collection is emptied.
        /// </summary>
        public void clear()
        {
            foreach (StructureRow f in rows)
            {
                f.clear();
            }
            rows.Clear();
        }

        /// <summary>
        /// The length is the sum of cell lengths in the first row only; with no rows it is 0.
        /// </summary>
        public float getLongueurStructure()
        {
            if (rows.Count < 1)
            {
                return 0;
            }
            float result = 0;
            foreach (MailleVolume m in rows[0].mailles)
            {
                result += m.longueur;
            }
            return result;
        }
        /// <summary>
        /// Needs at least two rows. It measures the second row, then adds the longest non-empty
        /// level of each extremity, dividing the int longueurNiv by 100f. Cells of 2.0 and 2.5 plus
        /// extremity levels of 70 and 0 give 4.5 + 0.7 = 5.2.
        /// </summary>
        public float getLongueurStructureFacade()
        {
            if (rows.Count < 2)
            {
                return 0;
            }
            float result = 0;
            foreach (MailleVolume m in rows[1].mailles)
            {
                result += m.longueur;
            }
            int nivCote = 0;
            if(this.extremiteDroite!= null)
            foreach (INiveau niv in this.extremiteDroite.niveaux)
            {
                if (niv is NiveauVide)
                    continue;
                if(niv.longueurNiv > nivCote)
                {
                    nivCote = niv.longueurNiv;
                }
            }

            result += nivCote / 100f;

            nivCote = 0;
            if (this.extremiteGauche != null)
                foreach (INiveau niv in this.extremiteGauche.niveaux)
                {
                    if (niv is NiveauVide)
                        continue;
                    if (niv.longueurNiv > nivCote)
                    {
                        nivCote = niv.longueurNiv;
                    }
                }

            result += nivCote / 100f;
            return result;
        }

        /// <summary>
        /// Same as getLongueurStructureFacade, but NiveauVide levels count too. Both extremities
        /// must be non-null here, because they are not tested.
        /// </summary>
        public float getLongueurStructureFacadeAvecNivVide()
        {
            if (rows.Count < 2)
            {
                return 0;
            }
            float result = 0;
            foreach (MailleVolume m in rows[1].mailles)
            {
                result += m.longueur;
            }
            int nivCote = 0;
            foreach (INiveau niv in this.extremiteDroite.niveaux)
            {
                if (niv.longueurNiv > nivCote)
                {
                    nivCote = niv.longueurNiv;
                }
            }
            result += nivCote / 100f;

            nivCote = 0;
            foreach (INiveau niv in this.extremiteGauche.niveaux)
            {
                if (niv.longueurNiv > nivCote)
                {
                    nivCote = niv.longueurNiv;
                }
            }

            result += nivCote / 100f;
            return result;
        }
        /// <summary>
        /// Sums the hauteur of every level, NiveauVide included, in the first cell of the second
        /// row; gives 0 when that cell does not exist.
        /// </summary>
        public float getHauteurStructureFacade()
        {
            if (rows.Count < 2 || rows[1].mailles.Count < 1)
            {
                return 0;
            }
            float result = 0;
            foreach (INiveau niv in rows[1].mailles[0].niveaux)
            {
                result += niv.hauteur;
            }
            return result;
        }

        /// <summary>
        /// Per row, it stops at the first non-empty cell but reads levels from f.mailles[0]. It
        /// adds the widest non-NiveauVide largeurNiv/100f, plus f.largeur when that first cell has
        /// no levels. A row whose cells are all isVide adds nothing. Levels of 73 and 109 add 1.09.
        /// </summary>
        public float getLargeurStructure()
        {
            float result = 0;
            foreach (StructureRow f in rows)
            {
                foreach (MailleVolume m in f.mailles)
                {
                    if (!(m.isVide))
                    {
                        float subresult = 0;
                        foreach(INiveau niv in f.mailles[0].niveaux)
                        {
                            if(niv.largeurNiv/100f > subresult && !(niv is NiveauVide))
                            {
                                subresult = (niv.largeurNiv/100f);
                            }
                        }
                        result += subresult;
                        if(f.mailles[0].niveaux.Count == 0)
                        {
                            result += f.largeur;
                        }
                        break;
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Only each row's first cell is read, because of the break. The widest non-NiveauVide
        /// width is used, and f.largeur is added when that gives 0. A cell holding only NiveauVide
        /// levels therefore adds f.largeur, and a row with no cells adds nothing.
        /// </summary>
        public float getLargeurStructureAvecNivVide()
        {
            float result = 0;
            foreach (StructureRow f in rows)
            {
                foreach (MailleVolume m in f.mailles)
                {
                    float subresult = 0;
                    foreach (INiveau niv in m.niveaux)
                    {
                        if (niv.largeurNiv / 100f > subresult && !(niv is NiveauVide))
                        {
                            subresult = (niv.largeurNiv / 100f);
                        }
                    }
                    result += subresult;
                    if (f.mailles[0].niveaux.Count == 0 || subresult == 0)
                    {
                        result += f.largeur;
                    }
                    break;
                }
            }
            return result;
        }

        /// <summary>
        /// majGC, majDiag and majPoteau each pass the call to every row in order.
        /// </summary>
        public void majGC(Plan myPlan)
        {
            foreach (StructureRow f in rows)
            {
                f.majGC(myPlan);
            }
        }
        public void majDiag()
        {
            foreach (StructureRow f in rows)
            {
                f.majDiag();
            }
        }

        public void majPoteau()
        {
            foreach(StructureRow f in rows)
            {
                f.majPoteau();
            }
        }

        /// <summary>
        /// Restores each row's link back to this structure before letting the row resync. It then
        /// links both extremities to the second row, or to the first when there is only one. It
        /// needs at least one row, since First() throws InvalidOperationException on an empty
        /// collection, and both extremities must be set.
        /// </summary>
        public void reSynchroElements()
        {
            foreach (StructureRow f in rows)
            {
                f.myStructure = this;
                f.reSynchroElements();
            }
            if (rows.Count > 1)
            {
                extremiteDroite.myFile = rows[1];
            }
            else
            {
                extremiteDroite.myFile = rows.First();
            }
            if (rows.Count > 1)
            {
                extremiteGauche.myFile = rows[1];
            }
            else
            {
                extremiteGauche.myFile = rows.First();
            }
        }

        /// <summary>
        /// Needs configPoteau to be non-null. Every field is carried over; reference members go
        /// through their own copier or Copie methods, and the Poteau copies rerun init.
        /// </summary>
        public Structure copier()
        {
            Structure result = new Structure();
            result.configPoteau = this.configPoteau.copier();
            foreach (StructureRow f in rows)
            {
                result.rows.Add(f.copier());
            }
            if(this.extremiteDroite != null)
            {
                result.extremiteDroite = this.extremiteDroite.copier();
                // The copied extremities are linked to the copy's rows, not the source's. With no
                // rows at all, rows[0] throws.
                if (result.rows.Count > 1)
                {
                    result.extremiteDroite.myFile = result.rows[1];
                }
                else
                {
                    result.extremiteDroite.myFile = result.rows[0];
                }
            }
            if(this.extremiteGauche != null)
            {
                result.extremiteGauche = this.extremiteGauche.copier();
                if (result.rows.Count > 1)
                {
                    result.extremiteGauche.myFile = result.rows[1];
                }
                else
                {
                    result.extremiteGauche.myFile = result.rows[0];
                }
            }
            result.idTypeGC = this.idTypeGC;
            result.isGC1m50 = this.isGC1m50;
            result.isGCInt = this.isGCInt;
            result.isDiagInt = this.isDiagInt;
            result.isMoise1m = this.isMoise1m;
            result.isSol = this.isSol;
            result.isMurTop = this.isMurTop;
            result.isMurBottom = this.isMurBottom;
            result.isMurLeft = this.isMurLeft;
            result.isMurRight = this.isMurRight;
            result.hauteurCouvreur = this.hauteurCouvreur;
            result.isPassagePieton = this.isPassagePieton;
            result.emplacementPassagePieton = this.emplacementPassagePieton;
            result.emplacementDiagPP = this.emplacementDiagPP;
            if (this.poteauExt != null)
            {
                result.poteauExt = this.poteauExt.copier();
            }
            if (this.poteauInt != null)
            {
                result.poteauInt = this.poteauInt.copier();
            }

            foreach (Degagement d in this.degagementsX)
            {
                result.degagementsX.Add(d.copier());
            }

            foreach(Degagement d in this.degagementsY)
            {
                result.degagementsY.Add(d.copier());
            }
            
            if (this.optionAmarrage != null)
            {
                result.optionAmarrage = this.optionAmarrage.copier();
            }
            
            if(this.catalogue != null)
            {
                result.catalogue = this.catalogue.Copie();
            }

            return result;
        }

        /// <summary>
        /// Returns the largest row largeur or cell longueur across all rows, or 0 when there are
        /// none. Rows of largeur 1.0 with cells of 2.5 and 3.0 give 3.0.
        /// </summary>
        public float taillePanacierMax()
        {
            float max = 0;
            foreach (StructureRow f in rows)
            {
                if (f.largeur > max)
                {
                    max = f.largeur;
                }
                foreach (MailleVolume m in f.mailles)
                {
                    if (m.longueur > max)
                    {
                        max = m.longueur;
                    }
                }
            }

            return max;
        }
    }
}

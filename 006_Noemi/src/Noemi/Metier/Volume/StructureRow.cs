/*
 * Represents a row of cells along Y, running from Y1 to Y2 = Y1 + largeur, and carries the
 * Y-direction block names. Its cells live in a ChildItemCollection owned by this row, and most
 * methods apply the same operation to each cell in collection order. Navigation helpers find
 * neighbouring cells within the row, reaching the structure's left and right extremity cells only
 * on row index 1, or the same index in the adjacent rows. myStructure is not serialized and must
 * be set before any member that reads it.
 */
namespace Noemi.Metier.Volume
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows;
    using System.Xml.Serialization;
    using Noemi.Metier;
    using Noemi.Metier.Volume;
    using Noemi.Metier.TaldaNor;
    using Noemi.Utilitaires;
    using System.Collections;

    public class StructureRow : ITracable, IChildItem<Structure>
    {
        #region ATTRIBUTS

        public float Y1;
        public float largeur;
        public string BlocMoise_Y;
        public string BlocMoiseR_Y;
        public string BlocMoiseDemi_Y;
        public string BlocMoiseDemiR_Y;
        public string BlocConsole_Y;
        public string BlocDiago_Y;
        public string BlocGardeCorps_Y;
        public string BlocGardeCorpsInt_Y;
        public string BlocGardeCorpsExt_Y;
        public string BlocPlinthe_Y;
        public int idLargeurMaille;

        #endregion Attributs

        #region PROPRIETES

        /// <summary>
        /// XmlSerializer neither writes nor reads this property, so a deserialized row gets its
        /// structure only when the parent is assigned again.
        /// </summary>
        [XmlIgnore]
        public Structure myStructure { get; internal set; }
        /// <summary>
        /// Cells of this row; both constructors create the collection with this row as its owner.
        /// </summary>
        public ChildItemCollection<StructureRow, MailleVolume> mailles { get; internal set; }

        public float Y2
        {
            // Example: Y1 = 3.0 and largeur = 1.5 give Y2 = 4.5.
            get { return this.Y1 + this.largeur; }
        }

        public string BlocAmarrageCourt_Y
        {
            get
            {
                // The suffix is 2b when the structure's raccord type idp is raccord1 and 4b
                // otherwise, giving amcourt2b or amcourt4b. This reads myStructure, so the row
                // must be attached first.
                string n = "4b";
                if (this.myStructure.optionAmarrage.typeRaccord.idp == "raccord1")
                {
                    n = "2b";
                }
                return "amcourt" + n;
            }
        }

        public string BlocAmarrageLong_Y
        {
            get
            {
                string n = "4b";
                if (this.myStructure.optionAmarrage.typeRaccord.idp == "raccord1")
                {
                    n = "2b";
                }
                // Appends width × 100 as text: largeur 1.5 with a type other than raccord1 gives
                // amlong4b150.
                return "amlong" + n + (this.largeur * 100).ToString();
            }
        }

        #endregion Proprietes

        #region PROPRIETES CALCULEES

        /// <summary>
        /// Retourne le bloc moise taille dessus selon la largeur
        /// </summary>
        public string BlocMoiseTailleDessus
        {
            get
            {
                // These are exact float comparisons: only 0.7, 1.0, 1.5, 2.0 and 2.5 have their
                // own entries (lc100 up to lc300). Any other width, such as 1.2, keeps the lc300
                // default.
                string _p = "lc300";

                if (this.largeur == 0.7f)
                {
                    _p = "lc100";
                }
                else if (this.largeur == 1.0f)
                {
                    _p = "lc150";
                }
                else if (this.largeur == 1.5f)
                {
                    _p = "lc200";
                }
                else if (this.largeur == 2.0f)
                {
                    _p = "lc250";
                }
                else if (this.largeur == 2.5f)
                {
                    _p = "lc300";
                }

                return _p;
            }
        }

        #endregion PROPRIETES CALCULEES

        #region CONSTRUCTEURS

        public StructureRow()
        {
            // Starts with an empty cell collection owned by this row.
            mailles = new ChildItemCollection<StructureRow, MailleVolume>(this);
        }

        public StructureRow(IList<MailleVolume> mailles)
        {
            // Wraps the given cells in a collection owned by this row.
            this.mailles = new ChildItemCollection<StructureRow, MailleVolume>(this, mailles);
        }

        #endregion CONSTRUCTEURS

        #region METHODES

        /// <summary>
        /// Methode permettant de calculer la descente de planchers sur toutes les mailles de cette row
        /// </summary>
        /// <param name="myPlan"></param>
        /// <param name="indexEtagePlancherMax"></param>
        /// <param name="indexEtagePlancherDeuxiemeMax"></param>
        /// <param name="chargeExploitation"></param>
        public void calculerDescentePlanchers(Plan myPlan, float indexEtagePlancherMax, float indexEtagePlancherDeuxiemeMax, int chargeExploitation)
        {
            // Passes the same plan, floor indices and load to every cell in order; the row adds no
            // logic of its own.
            foreach (MailleVolume maille in this.mailles)
            {
                maille.calculerDescentePlanchers(myPlan, indexEtagePlancherMax, indexEtagePlancherDeuxiemeMax, chargeExploitation);
            }
        }

        /// <summary>
        /// Methode permettant de calculer la desente de moise sur toutes les mailles de cette row
        /// </summary>
        public void calculerDescenteMoise()
        {
            // Passes the call to every cell in collection order.
            foreach (MailleVolume maille in this.mailles)
            {
                maille.calculerDescenteMoise();
            }
        }

        /// <summary>
        /// Methode permettant de calculer la descente de poteaux sur toutes les mailles de cette row
        /// </summary>
        /// <param name="myPlan"></param>
        public void calculerDescentePoteaux(Plan myPlan)
        {
            // Only the second row (index 1) of a structure with more than one row also handles the
            // extremity cells: the left one before this row's cells and the right one after them,
            // so posts are computed left to right across the structure.
            if (this.myStructure.rows.Count > 1 && this == this.myStructure.rows[1] && this.myStructure.extremiteGauche != null)
            {
                this.myStructure.extremiteGauche.calculerDescentePoteaux(myPlan);
            }
            foreach (MailleVolume maille in this.mailles)
            {
                maille.calculerDescentePoteaux(myPlan);
            }

            if (this.myStructure.rows.Count > 1 && this == this.myStructure.rows[1] && this.myStructure.extremiteDroite != null)
            {
                this.myStructure.extremiteDroite.calculerDescentePoteaux(myPlan);
            }
        }

        /// <summary>
        /// Methode permettant de calculer les second passage sur toutes les mailles de cette row
        /// </summary>
        public void calculerSecondPassage(Plan myPlan)
        {
            // Passes the plan to every cell in collection order.
            foreach (MailleVolume maille in this.mailles)
            {
                maille.calculerSecondPassage(myPlan);
            }
        }

        /// <summary>
        /// Methode permettant de recuperer la maille suivante
        /// </summary>
        /// <param name="currentMaille"></param>
        /// <returns></returns>
        public MailleVolume getNextMaille(MailleVolume currentMaille)
        {
            if (currentMaille == null)
            {
                throw new ArgumentNullException("currentMaille");
            }
            int new_index = mailles.IndexOf(currentMaille) + 1;

            // Case 1: a following cell exists and the current cell is not the structure's right
            // extremity. That extremity is read through currentMaille.myFile, which must therefore
            // be set.
            if (new_index >= 0 && new_index < mailles.Count && currentMaille != currentMaille.myFile.myStructure.extremiteDroite)
            {
                return mailles[new_index];
            }
            else if (this.myStructure.extremiteGauche == currentMaille)
            {
                // Case 2: stepping right from the left extremity enters this row at its first
                // cell.
                return this.mailles[0];
            }
            else if (new_index == mailles.Count && this.myStructure.extremiteDroite != null && !this.myStructure.extremiteDroite.isNull() &&
            this.myStructure.rows.IndexOf(this) == 1 && this.myStructure.extremiteDroite != currentMaille)
            {
                // Case 3: past the last cell of row index 1, a right extremity that is present and
                // not isNull() comes next. Example: with 3 cells and the current cell at index 2,
                // new_index 3 equals Count, so row 1 returns the right extremity and other rows
                // return null.
                return this.myStructure.extremiteDroite;
            }
            // No neighbour was found, so the result is null.
            return null;
        }

        /// <summary>
        /// Methode permettant de recuperer la maille precdente
        /// </summary>
        /// <param name="currentMaille"></param>
        /// <returns></returns>
        public MailleVolume getPrevMaille(MailleVolume currentMaille)
        {
            if (currentMaille == null)
            {
                throw new ArgumentNullException("currentMaille");
            }

            // Works like getNextMaille, looking one position back.
            int new_index = mailles.IndexOf(currentMaille) - 1;

            if (new_index >= 0 && new_index < mailles.Count)
            {
                return mailles[new_index];
            }
            else if (this.myStructure.extremiteDroite == currentMaille)
            {
                // Stepping left from the right extremity enters this row at its last cell.
                return this.mailles[this.mailles.Count - 1];
            }
            else if (new_index <= 0 && this.myStructure.extremiteGauche != null && !this.myStructure.extremiteGauche.isNull() &&
            this.myStructure.rows.IndexOf(this) == 1 && this.myStructure.extremiteGauche != currentMaille)
            {
                // On row index 1, stepping left from the first cell (new_index is -1) gives the
                // left extremity if it is present and not isNull().
                return this.myStructure.extremiteGauche;
            }

            return null;
        }

        /// <summary>
        /// Methode permettant de recuperer la maille après
        /// </summary>
        /// <param name="currentMaille"></param>
        /// <returns></returns>
        public MailleVolume getAfterMaille(MailleVolume currentMaille)
        {
            if (currentMaille == null)
            {
                throw new ArgumentNullException("currentMaille");
            }

            int new_index = mailles.IndexOf(currentMaille);

            if (new_index >= 0 && new_index < mailles.Count)
            {
                // Takes the same index in the row returned by myStructure.getPrevRow. Cells are
                // paired by position only, so the rows are expected to line up cell for cell.
                StructureRow after_row = this.myStructure.getPrevRow(this);

                if (after_row == null)
                {
                    // With no such row there is no neighbour, so the result is null.
                    return null;
                }

                return after_row.mailles[new_index];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Methode permettant de recuperer la maille avant
        /// </summary>
        /// <param name="currentMaille"></param>
        /// <returns></returns>
        public MailleVolume getBeforeMaille(MailleVolume currentMaille)
        {
            if (currentMaille == null)
            {
                throw new ArgumentNullException("currentMaille");
            }

            int new_index = mailles.IndexOf(currentMaille);

            if (new_index >= 0 && new_index < mailles.Count)
            {
                // Same pairing by position, but through getNextRow.
                StructureRow before_row = this.myStructure.getNextRow(this);

                if (before_row == null)
                {
                    return null;
                }

                return before_row.mailles[new_index];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// This interface parent maps onto myStructure. With the internal setter, it is how code
        /// outside the assembly attaches a row to its structure.
        /// </summary>
        Structure IChildItem<Structure>.parent
        {
            get
            {
                return this.myStructure;
            }
            set
            {
                this.myStructure = value;
            }
        }

        public void tracer(Plan myPlan)
        {
            // Draws every cell in collection order.
            foreach (MailleVolume maille in this.mailles)
            {
                maille.tracer(myPlan);
            }
        }

        public void clear()
        {
            // Each cell is cleared before the collection is emptied, while the cells are still
            // reachable through it.
            foreach (MailleVolume maille in this.mailles)
            {
                maille.clear();
            }
            this.mailles.Clear();
        }

        public void majGC(Plan myPlan)
        {
            foreach (MailleVolume maille in this.mailles)
            {
                // Passes the plan to every cell for its guard-rail update.
                maille.majGC(myPlan);
            }
        }

        public void majDiag()
        {
            foreach (MailleVolume maille in this.mailles)
            {
                // Passes the call to every cell in order.
                maille.majDiag();
            }
        }

        public void majPoteau()
        {
            foreach (MailleVolume maille in this.mailles)
            {
            }
        }

        /// <summary>
        /// Methode permettant de synchroniser toutes les mailles avec la masse
        /// </summary>
        public void reSynchroElements()
        {
            // Points each cell's myFile back at this row before that cell resynchronizes its own
            // elements, so the cell sees this row during the call.
            foreach (MailleVolume maille in this.mailles)
            {
                maille.myFile = this;
                maille.reSynchroElements();
            }
        }

        /// <summary>
        /// Takes the largest largeurNivCalcul over every level of every cell. It starts from 0, so
        /// a row with no levels, or only non-positive widths, returns 0.
        /// </summary>
        public float getLargeurMaxRow()
        {
            float max = 0;
            foreach (MailleVolume m in this.mailles)
            {
                foreach (INiveau n in m.niveaux)
                {
                    if (n.largeurNivCalcul > max)
                    {
                        max = n.largeurNivCalcul;
                    }
                }
            }
            return max;
        }

        /// <summary>
        /// Methode permettant de calculer et de renvoyer la largeur max de la row
        /// </summary>
        /// <returns></returns>
        public float getLargeurMaxRowSiVide()
        {
            float max = 0;
            foreach (MailleVolume m in this.mailles)
            {
                foreach (INiveau n in m.niveaux)
                {
                    // NiveauVide levels are left out of the maximum.
                    if (n.largeurNivCalcul > max && !(n is NiveauVide))
                    {
                        max = n.largeurNivCalcul;
                    }
                }
            }

            // Fallback when no level counted: largeur × 100. For example, a row holding only empty
            // levels with largeur 1.5 returns 150.
            if (max == 0) max = this.largeur * 100f;

            return max;
        }

        public StructureRow copier()
        {
            // Builds a new row; myStructure is not assigned here, so the copy stays detached until
            // it is given a parent.
            StructureRow r = new StructureRow();
            foreach (MailleVolume m in this.mailles)
            {
                // Each cell is copied and pointed at the new row before being added.
                MailleVolume m2 = m.copier();
                m2.myFile = r;
                r.mailles.Add(m2);
            }
            r.Y1 = this.Y1;
            r.largeur = this.largeur;
            // BlocMoiseDemi_Y, BlocMoiseDemiR_Y and BlocConsole_Y are copied like the other block
            // names.
            r.BlocMoise_Y = this.BlocMoise_Y;
            r.BlocMoiseR_Y = this.BlocMoiseR_Y;
            r.BlocMoiseDemi_Y = this.BlocMoiseDemi_Y;
            r.BlocMoiseDemiR_Y = this.BlocMoiseDemiR_Y;
            r.BlocConsole_Y = this.BlocConsole_Y;
            r.BlocDiago_Y = this.BlocDiago_Y;
            r.BlocGardeCorps_Y = this.BlocGardeCorps_Y;
            r.BlocGardeCorpsInt_Y = this.BlocGardeCorpsInt_Y;
            r.BlocGardeCorpsExt_Y = this.BlocGardeCorpsExt_Y;
            r.BlocPlinthe_Y = this.BlocPlinthe_Y;
            r.idLargeurMaille = this.idLargeurMaille;
            return r;
        }

        #endregion METHODES
    }
}

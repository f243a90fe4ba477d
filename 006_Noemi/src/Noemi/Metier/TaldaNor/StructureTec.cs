/*
 * Holds the whole grid as an ordered list of rows. GetRowDevant returns the previous row and
 * GetRowDerriere the next, so the first row has none in front; the rows use these to find cells in
 * front and behind. Drawing, clearing and updates are passed down row by row. Size totals are
 * summed from the rows and cells. copier builds a new structure from row copies plus the settings
 * fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Noemi.Utilitaires;
using Noemi.Metier.TaldaNor;


namespace Noemi.Metier.TaldaNor
{
    public class StructureTec : ITracable
    {
        /// <summary>
        /// Rows are kept in order, and StructureRowTec.GetMailleDevant and GetMailleDerriere index
        /// into neighbouring entries.
        /// </summary>
        public ChildItemCollection<StructureTec, StructureRowTec> rows { get; internal set; }

        public string BlocPied;
        public string BlocFourche;
        public float AngleFourche;
        public int liaisonDecHaut;
        public int liaisonIdHeight;
        public int liaisonPitch;
        public bool isLiaisonInf;
        public bool isGC;
        /// <summary>
        /// Starts true for new structures, and copier carries the current value over.
        /// </summary>
        public bool isSol = true;
        public bool isMurTop;
        public bool isMurBottom;
        public bool isMurLeft;
        public bool isMurRight;
        public float ZMoiseSol;
        public bool isPlintheAcier;

        public StructureTec() : base()
        {
            this.rows = new ChildItemCollection<StructureTec, StructureRowTec>(this);
        }

        public StructureTec(IList<StructureRowTec> rows)
        {
            this.rows = new ChildItemCollection<StructureTec, StructureRowTec>(this, rows);
        }

        public StructureRowTec GetRowDerriere(StructureRowTec currentRow)
        {
            if (currentRow == null) throw new ArgumentNullException("currentStructureRow");

            // Index + 1: the last row gives Count, so the result is null. If IndexOf reports -1
            // for a row outside the structure, the first row is returned.
            int indexStructureRow = this.rows.IndexOf(currentRow) + 1;
            if (indexStructureRow >= 0 && indexStructureRow < this.rows.Count)
            {
                return this.rows[indexStructureRow];
            }
            else
            {
                return null;
            }
        }

        public StructureRowTec GetRowDevant(StructureRowTec currentRow)
        {
            if (currentRow == null) throw new ArgumentNullException("currentStructureRow");

            // Index - 1: the first row gives -1, so the result is null.
            int indexStructureRow = this.rows.IndexOf(currentRow) - 1;
            if (indexStructureRow >= 0 && indexStructureRow < this.rows.Count)
            {
                return this.rows[indexStructureRow];
            }
            else
            {
                return null;
            }
        }

        public void tracer(Plan myPlan)
        {
            foreach (StructureRowTec structureRow in this.rows)
            {
                structureRow.tracer(myPlan);
            }
        }

        public void tracer2(Plan myPlan)
        {
            // Each row applies its own access-cell grouping, independently of the other rows'
            // drawing order.
            foreach (StructureRowTec structureRow in this.rows)
            {
                structureRow.tracer2(myPlan);
            }
        }

        public void clear()
        {
            // Rows clear their cells first; the row list is emptied afterwards.
            foreach (StructureRowTec structureRow in this.rows)
            {
                structureRow.clear();
            }
            this.rows.Clear();
        }
        /// <summary>
        /// Only the first row's cell lengths are summed: cells of 2.5 and 2.0 give 4.5. With no
        /// rows the result is 0.
        /// </summary>
        public float getLongueurStructure()
        {
            float a = 0;
            if (this.rows.Count < 1)
            {
                return 0;
            }
            else
            {
                foreach (MailleVolumeTec structuremaille in this.rows[0].mailles)
                {
                    a += structuremaille.longueur;
                }

                return a;
            }
        }
        /// <summary>
        /// Sums every row's largeur, for example 1.5 + 1.0 = 2.5. With no rows the result is 0.
        /// </summary>
        public float getLargeurStructure()
        {
            float a = 0;

            foreach (StructureRowTec structureRow in this.rows)
            {
                a += structureRow.largeur;
            }

            return a;
        }

        public void majGC()
        {
            foreach (StructureRowTec structureRow in this.rows)
            {
                structureRow.majGC();
            }
        }

        public void majPlinthe()
        {
            foreach (StructureRowTec structureRow in this.rows)
            {
                structureRow.majPlinthe();
            }
        }

        /// <summary>
        /// Rows are copied through StructureRowTec.copier and added in the same order. The settings
        /// fields listed below are copied by value.
        /// </summary>
        public StructureTec copier()
        {
            StructureTec _copie = new StructureTec();
            foreach (StructureRowTec _row in this.rows)
            {
                _copie.rows.Add(_row.copier());
            }
            _copie.BlocPied = this.BlocPied;
            _copie.liaisonDecHaut = this.liaisonDecHaut;
            _copie.liaisonIdHeight = this.liaisonIdHeight;
            _copie.liaisonPitch = this.liaisonPitch;
            _copie.isLiaisonInf = this.isLiaisonInf;
            _copie.isGC = this.isGC;
            _copie.isSol = this.isSol;
            _copie.isMurTop = this.isMurTop;
            _copie.isMurBottom = this.isMurBottom;
            _copie.isMurLeft = this.isMurLeft;
            _copie.isMurRight = this.isMurRight;
            _copie.ZMoiseSol = this.ZMoiseSol;
            _copie.isPlintheAcier = this.isPlintheAcier;

            return _copie;
        }
    }
}

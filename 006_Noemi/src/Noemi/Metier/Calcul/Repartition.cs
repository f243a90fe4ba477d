/*
 * Splits a length into a row of structure pieces (Tec, mostly 1 m or 1.5 m) separated by link gaps
 * taken from a fixed catalogue of sizes, with an edge offset decBorder at each end. Three variants
 * each offer a repTec call that builds a first layout and an addTec call that rebuilds it with
 * more pieces. addTec works on the lists, the pair and the last sizes left by the matching repTec,
 * so that repTec must run first. Each call ends by centring the layout through decBorder and
 * returns getListe, which emits offsets, pieces and gaps in order.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Metier.Calcul
{
    public class Repartition
    {
        #region Private attribut
        /// <summary>
        /// Optional pair of pieces laid back to back with no gap between them. getListe emits it
        /// first, and nbTec counts it as two pieces.
        /// </summary>
        private Tec6p tec6p;
        /// <summary>
        /// Gaps in lVide interleave with these pieces: after the first piece (or the pair), each
        /// gap is followed by the next piece in lTec.
        /// </summary>
        private List<Tec> lTec;
        private List<Liais> lVide;
        /// <summary>
        /// Edge offset at each end, starting at decBorderDef. It is recomputed to centre the layout
        /// at the end of every repTec and addTec call, so lengthStruct depends on the previous
        /// call.
        /// </summary>
        private double decBorder;
        private double length;
        private double defTec;
        private double minLiais;
        private double maxLiais;
        private double maxLiaisBord;
        /// <summary>
        /// Gap and piece sizes used by the last V7 layout; addTecV7 shrinks the next layout
        /// starting from these values.
        /// </summary>
        private double lastLiais;
        private double lastTec;
        private double hauteur;
        #endregion
        #region Public attribut
        #region Structure
        private double lengthStruct => Math.Round(this.length - this.decBorder * 2, 2);
        /// <summary>
        /// Example for length 5: lengthStructMin = 5 − 0.7 = 4.3 (widest offsets) and
        /// lengthStructMax = 5 − 0.3 = 4.7 (narrowest offsets). These two values bound the room
        /// that pieces and gaps may fill.
        /// </summary>
        private double lengthStructMin => Math.Round(this.length - this.decBorderMax * 2, 2);
        private double lengthStructMax => Math.Round(this.length - this.decBorderMin * 2, 2);
        #endregion
        #region Tec
        public double totTec
        {
            get
            {
                double ret = this.lTec.Sum(t => t.length);
                if (tec6p != null)
                {
                    ret += tec6p.length;
                }
                return ret;
            }
        }
        public double nbTec
        {
            get
            {
                double ret = this.lTec.Count;
                if(tec6p != null)
                {
                    ret += 2;
                }
                return ret;
            }
        }
        public double densityTec { get => this.nbTec / this.length; }
        #endregion
        #region Liais
        public double totVide { get => this.lVide.Sum(t => t.length); }
        #endregion
        #region bool
        public bool isAddPossible
        {
            get
            {
                // Simulates one more metre of pieces and one more gap. It accepts when the equal
                // gap would still reach 0.35 m, the smallest catalogue size; the V6 form measures
                // against lengthStructMax instead.
                return this.getDimLiaisV5(this.totTec + 1, this.lVide.Count + 1) >= 0.35;
            }
        }
        public bool isAddPossibleV6
        {
            get
            {
                return this.getDimLiaisV6(this.totTec + 1, this.lVide.Count + 1) >= 0.35;
            }
        }
        /// <summary>
        /// renvoit true tant que la dernière liaison fait au moins 1 m ou la dernière tec au moins 1.5 m
        /// </summary>
        public bool isAddPossibleV7
        {
            get
            {
                return !(this.lastLiais < 1) || !(this.lastTec < 1.5);
            }
        }
        #endregion
        #endregion

        #region Constante
        private double[] TecSizes = { 1, 1.5 };
        /// <summary>
        /// Gap sizes in ascending order; getNextDimMailleLiais relies on this order to find the
        /// next larger size.
        /// </summary>
        private double[] LiaisonSizes = { 0.35, 0.7, 1, 1.5, 2, 2.5, 3 };
        private double decBorderDef = 0.2;
        private double decBorderMin = 0.15;
        /// <summary>
        /// Bounds accepted for each edge offset; they give lengthStructMax and lengthStructMin.
        /// </summary>
        private double decBorderMax = 0.35;
        #endregion

        #region Construteur
        public Repartition(double length, double defTec, double minLiais, double maxLiais, double maxLiaisBord, double maxRive, double hauteur)
        {
            this.lVide = new List<Liais>();
            this.lTec = new List<Tec>();
            this.decBorder = decBorderDef;
            this.length = length;
            this.defTec = defTec;
            this.minLiais = minLiais;
            this.maxLiais = maxLiais;
            this.maxLiaisBord = maxLiaisBord;
            this.hauteur = hauteur;
        }
        #endregion

        #region public function
        public ListMailleCalcul getListe()
        {
            ListMailleCalcul ret = new ListMailleCalcul();
            System.Collections.Generic.IEnumerator<Tec> tecE = this.lTec.GetEnumerator();
            System.Collections.Generic.IEnumerator<Liais> liaisE = this.lVide.GetEnumerator();
            // A pair, when present, is emitted first as two pieces with no gap. Otherwise the
            // first list piece is emitted here, and the loop continues from the second piece.
            ret.AddRive(decBorder);
            if (tec6p != null)
            {
                ret.AddStruct(tec6p.t1.length);
                ret.AddStruct(tec6p.t2.length);
            }
            else
            {
                tecE.MoveNext();
                ret.AddStruct(tecE.Current.length);
            }
            // The non-short-circuit | advances both enumerators on every pass, so each pass emits
            // the next gap and then the next piece. Once a list runs out, its Current is null and
            // the check skips it.
            while (tecE.MoveNext() | liaisE.MoveNext())
            {
                if (liaisE.Current != null)
                    ret.Add(liaisE.Current.length, liaisE.Current.isVide);
                if (tecE.Current != null)
                    ret.AddStruct(tecE.Current.length);

            }
            ret.AddRive(decBorder);
            return ret;
        }

        #region Variante 5
        public ListMailleCalcul repTecV5()
        {
            this.tec6p = null;
            this.lTec.Clear();
            this.lVide.Clear();
            // Short rooms get fixed layouts chosen by lengthStructMin. For example, length 2.9
            // gives 2.2, which selects two 1 m pieces with lengthStruct − 2 left as the gap.
            // lengthStruct uses the decBorder left by the previous call.
            if (lengthStructMin <= 1)
            {
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 1.5)
            {
                this.lTec.Add(new Tec(1.5));
            }
            else if (lengthStructMin <= 2)
            {
                this.lTec.Add(new Tec(1));
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 2.5)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(this.lengthStruct - 2));
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 3)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(this.lengthStruct - 2.5));
                this.lTec.Add(new Tec(1.5));
            }
            else
            {
                // Example: length 10, decBorder 0.2, defTec 1.5, maxLiais 2. lengthStruct is 9.6,
                // nbt = trunc(8.1 / 3.5) = 2 and nt6p = 9.6 − 1.5 − 7 = 1.1. In the loop, the
                // first gap uses the snapped maxLiaisBord and the rest use maxLiais.
                double nbt = Math.Truncate((this.lengthStruct - this.defTec) / (this.maxLiais + this.defTec));
                double nt6p = lengthStruct - this.defTec - nbt * (this.maxLiais + this.defTec);
                for (int i = 0; i < nbt; i++)
                {
                    this.lTec.Add(new Tec(defTec));
                    if (i == 0)
                        this.lVide.Add(new Liais(this.getDimMailleLiais(this.maxLiaisBord)));
                    else
                        this.lVide.Add(new Liais(maxLiais));
                }
                // A remainder small enough to widen both offsets within decBorderMax goes to the
                // borders. A remainder shorter than one piece turns the last piece into a pair,
                // and a larger one adds piece, gap, piece. In the example, 1.1 is not below 0.3
                // but is below 1.5, so a pair is made.
                if (nt6p < (this.decBorderMax - this.decBorder) * 2)
                {
                    decBorder += nt6p / 2;
                    this.lTec.Add(new Tec(defTec));
                }
                else if (nt6p < defTec)
                {
                    this.tec6p = new Tec6p(new Tec(defTec), new Tec(defTec));
                }
                else
                {
                    this.lTec.Add(new Tec(defTec));
                    this.lVide.Add(new Liais(maxLiais));
                    this.lTec.Add(new Tec(defTec));
                }
                // Every gap is then set to the same length so pieces and gaps fill lengthStruct
                // exactly; this value is not snapped to the catalogue. In the example, (9.6 − 6) /
                // 2 = 1.8 m each.
                double dimLiaison = this.getDimLiaisV5(this.totTec, this.lVide.Count);
                foreach (Liais l in this.lVide)
                {
                    l.length = dimLiaison;
                }
            }
            // Centres the layout. In the example, (10 − 9.6) / 2 gives 0.2 at each end.
            this.decBorder = (this.length - (this.totTec + this.totVide)) / 2;
            return this.getListe();
        }

        /// <summary>
        /// Ajoute une tec et repartis le restant sur les différent espace structure sans dépasser les liaisons adminstratif 
        /// (premiere liaison = admi bord deuxieme = admi liaison standart)
        /// </summary>
        public ListMailleCalcul addTecV5()
        {
            double dimLiaison;
            // Successive calls alternate. An existing pair is split into two list pieces plus one
            // new gap; without a pair, the first piece is removed and paired with a new defTec
            // piece, adding a piece but no gap.
            if (this.tec6p != null)
            {
                this.lTec.Add(new Tec(this.tec6p.t1.length));
                this.lTec.Add(new Tec(this.tec6p.t2.length));
                this.lVide.Add(new Liais(this.defTec));
                this.tec6p = null;
            }
            else
            {
                Tec tecTmp = this.lTec[0];
                this.lTec.Remove(tecTmp);
                this.tec6p = new Tec6p(tecTmp, new Tec(defTec));
            }
            dimLiaison = this.getDimLiaisV5(this.totTec, this.lVide.Count);
            // When the equal gap falls below 1 m, any pair is replaced by two defTec pieces and a
            // gap. All pieces are then shrunk to 1 m to win back room, and the gap is recomputed.
            if (dimLiaison < 1)
            {
                if (this.tec6p != null)
                {
                    this.lTec.Add(new Tec(defTec));
                    this.lTec.Add(new Tec(defTec));
                    this.lVide.Add(new Liais(this.defTec));
                    this.tec6p = null;
                }
                foreach (Tec t in this.lTec)
                {
                    t.length = 1;
                }
                dimLiaison = this.getDimLiaisV5(this.totTec, this.lVide.Count);
            }
            foreach (Liais l in this.lVide)
            {
                l.length = dimLiaison;
            }
            return this.getListe();
        }
        #endregion

        #region Variante 6
        public ListMailleCalcul repTecV6()
        {
            this.tec6p = null;
            this.lTec.Clear();
            this.lVide.Clear();
            if (lengthStructMin <= 1)
            {
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 1.5)
            {
                this.lTec.Add(new Tec(1.5));
            }
            else if (lengthStructMin <= 2)
            {
                this.lTec.Add(new Tec(1));
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 2.5)
            {
                this.lTec.Add(new Tec(1));
                // Unlike V5, every gap in V6 is snapped down to a catalogue size.
                this.lVide.Add(new Liais(this.getDimMailleLiais(this.lengthStruct - 2)));
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 3)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(this.getDimMailleLiais(this.lengthStruct - 2.5)));
                this.lTec.Add(new Tec(1.5));
            }
            else if (this.lengthStruct < 3)
            {
                this.lTec.Add(new Tec(1));
                this.lTec.Add(new Tec(1.5));
            }
            else if (this.lengthStruct < 3.5)
            {
                this.lTec.Add(new Tec(1.5));
                this.lTec.Add(new Tec(1.5));
            }
            else if (this.lengthStruct < 4)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(1));
                this.lTec.Add(new Tec(1.5));
            }
            else
            {
                // Example: length 10, maxLiais 2, defTec 1.5. lengthStructMax is 9.7, nbt =
                // trunc(9.7 / 3.5) = 2 and resteT = 9.7 − 7 = 2.7.
                double dimLiaisons = this.getDimMailleLiais(this.maxLiais);

                double nbt = Math.Truncate(this.lengthStructMax / (dimLiaisons + this.defTec));
                double resteT = this.lengthStructMax - nbt * (dimLiaisons + this.defTec);
                //
                // 1 tec de minimume ;
                //
                if (resteT < 1)
                {
                    nbt--;
                    resteT = this.lengthStructMax - nbt * (dimLiaisons + this.defTec);
                }
                for (int i = 0; i < nbt; i++)
                {
                    this.lTec.Add(new Tec(defTec));
                    this.lVide.Add(new Liais(dimLiaisons));
                }
                // The thresholds add the 0.4 m band between lengthStructMax and lengthStructMin.
                // With defTec 1.5, resteT up to 1.4 gives a 1 m piece, up to 1.9 a 1.5 m piece, up
                // to 2.9 a 1.5 + 1 pair, up to 3.4 a 1.5 + 1.5 pair, and anything larger gives
                // piece, gap, piece. In the example, 2.7 gives the 1.5 + 1 pair.
                if (resteT <= this.lengthStructMax - this.lengthStructMin + 1)
                {
                    this.lTec.Add(new Tec(1));
                }
                else if (resteT <= this.lengthStructMax - this.lengthStructMin + this.defTec)
                {
                    this.lTec.Add(new Tec(this.defTec));
                }
                else if (resteT <= this.lengthStructMax - this.lengthStructMin + this.defTec + 1)
                {
                    this.tec6p = new Tec6p(new Tec(this.defTec), new Tec(1));
                }
                else if (resteT <= this.lengthStructMax - this.lengthStructMin + this.defTec + this.defTec)
                {
                    this.tec6p = new Tec6p(new Tec(this.defTec), new Tec(this.defTec));
                }
                else
                {
                    double l = this.getDimMailleLiais(resteT - this.defTec - this.defTec);
                    this.lTec.Add(new Tec(this.defTec));
                    this.lVide.Add(new Liais(l));
                    this.lTec.Add(new Tec(this.defTec));
                    this.repartirLiaisonV6();
                }

                this.decBorder = (this.length - (this.totTec + this.totVide)) / 2;
                // If the centred offset falls outside 0.15 to 0.35, all gaps are reset to the
                // equal snapped size. Then, starting from the first gap, each gap is enlarged
                // while more than 0.7 m of slack is left.
                if (this.decBorder < this.decBorderMin || this.decBorder > this.decBorderMax)
                {
                    double dim = this.getDimLiaisV6(this.totTec, this.lVide.Count);
                    double dimMaille = this.getDimMailleLiais(dim);
                    foreach (Liais vide in this.lVide)
                    {
                        vide.length = dimMaille;
                    }
                    resteT = this.length - (this.totTec + this.totVide);
                    int idx = 0;
                    while (idx < this.lVide.Count && resteT > this.decBorderMax * 2)
                    {
                        // Each gap takes all the slack beyond the two minimum offsets, snapped
                        // down and capped at the snapped maxLiais; the slack is then recomputed
                        // before the next gap.
                        double newDim = this.getDimMailleLiais(this.lVide[idx].length + (resteT - this.decBorderMin * 2));
                        if (newDim > this.maxLiais)
                        {
                            this.lVide[idx].length = this.getDimMailleLiais(this.maxLiais);
                        }
                        else
                        {
                            this.lVide[idx].length = this.getDimMailleLiais(newDim);
                        }
                        idx++;
                        resteT = this.length - (this.totTec + this.totVide);
                    }
                }
            }
            // In the example, pieces 5.5 and gaps 4 leave (10 − 9.5) / 2 = 0.25 at each end.
            this.decBorder = (this.length - (this.totTec + this.totVide)) / 2;
            return this.getListe();
        }

        public ListMailleCalcul addTecV6()
        {
            if (this.tec6p != null)
            {
                this.lTec.Add(new Tec(this.tec6p.t1.length));
                this.lTec.Add(new Tec(this.tec6p.t2.length));
                this.lVide.Add(new Liais(this.defTec));
                this.tec6p = null;
            }
            else
            {
                Tec tecTmp = this.lTec[0];
                this.lTec.Remove(tecTmp);
                this.tec6p = new Tec6p(tecTmp, new Tec(defTec));
            }
            this.repartirLiaisonV6();
            this.decBorder = (this.length - (this.totTec + this.totVide)) / 2;
            return this.getListe();
        }

        /// <summary>
        /// Sets all gaps to the equal size for lengthStructMax, snapped down, after dropping the
        /// pair and shrinking pieces to 1 m if that size is under 1 m. It then raises gaps by one
        /// catalogue step each, from the first gap onward.
        /// </summary>
        private void repartirLiaisonV6()
        {
            double dimLiaison = this.getDimLiaisV6(this.totTec, this.lVide.Count);
            if (dimLiaison < 1)
            {
                if (this.tec6p != null)
                {
                    this.lTec.Add(new Tec(1));
                    this.lTec.Add(new Tec(1));
                    this.lVide.Add(new Liais(1));
                    this.tec6p = null;
                }
                foreach (Tec t in this.lTec)
                {
                    t.length = 1;
                }
                dimLiaison = this.getDimLiaisV6(this.totTec, this.lVide.Count);
            }
            double dimMaille = this.getDimMailleLiais(dimLiaison);
            foreach (Liais l in this.lVide)
            {
                l.length = dimMaille;
            }
            foreach (Liais l in this.lVide)
            {
                double resteT = this.length - (this.totTec + this.totVide);
                // The loop stops once the leftover is below 0.7, the room of both offsets at their
                // maximum.
                if (resteT < this.decBorderMax * 2)
                {
                    break;
                }
                double nextDim = this.getNextDimMailleLiais(l.length);
                // A step is also refused if it would leave less than the two minimum offsets. For
                // example, with 0.7 left, raising 1 to 1.5 needs 0.5, more than 0.4, so the loop
                // stops.
                if (nextDim - l.length > resteT - this.decBorderMin * 2)
                {
                    break;
                }
                l.length = nextDim;
            }
        }
        #endregion

        #region Variante 7
        public ListMailleCalcul repTecV7()
        {
            this.tec6p = null;
            this.lTec.Clear();
            this.lVide.Clear();
            if (lengthStructMin <= 1)
            {
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 1.5)
            {
                this.lTec.Add(new Tec(1.5));
            }
            else if (lengthStructMin <= 2)
            {
                this.lTec.Add(new Tec(1));
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 2.5)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(this.getDimMailleLiais(this.lengthStruct - 2)));
                this.lTec.Add(new Tec(1));
            }
            else if (lengthStructMin <= 3)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(this.getDimMailleLiais(this.lengthStruct - 2.5)));
                this.lTec.Add(new Tec(1.5));
            }
            else
            {
                // Longer rooms use the private overload, with both gap sizes snapped down to the
                // catalogue.
                double dimMailleLiais = this.getDimMailleLiais(this.maxLiais);
                double dimMailleLiaisBord = this.getDimMailleLiais(this.maxLiaisBord);
                this.repTecV7(this.defTec, dimMailleLiais, dimMailleLiaisBord);
            }
            // lastLiais keeps the unsnapped maxLiais, so the first addTecV7 snaps maxLiais − 0.1.
            this.lastLiais = this.maxLiais;
            this.lastTec = this.defTec;
            this.decBorder = (this.length - (this.totTec + this.totVide)) / 2;
            return this.getListe();

        }

        public ListMailleCalcul addTecV7()
        {
            double tecTmp = this.lastTec;
            // Subtracting 0.1 before snapping gives the next smaller catalogue size: 2 → 1.5 → 1 →
            // 0.7 → 0.35.
            double liaisTmp = this.getDimMailleLiais(this.lastLiais - 0.1);
            // When the gap would drop below 0.7 while pieces are longer than 1 m, the layout
            // switches to 1 m pieces with 1 m gaps instead.
            if (liaisTmp < 0.7)
            {
                if (this.lastTec > 1)
                {
                    liaisTmp = 1;
                    tecTmp = 1;
                }
            }
            this.repTecV7(tecTmp, liaisTmp, liaisTmp);

            this.lastLiais = liaisTmp;
            this.lastTec = tecTmp;

            this.decBorder = (this.length - (this.totTec + this.totVide)) / 2;
            return this.getListe();
        }

        private void repTecV7(double currentTec, double currentLiais, double currentLiaisBord)
        {
            this.lTec.Clear();
            this.lVide.Clear();
            this.tec6p = null;
            // Reserves at least 1 m for the closing pieces. Example: lengthStructMax 9.7 with
            // pieces 1.5 and gaps 2 gives trunc(8.7 / 3.5) = 2 pairs, filling 7 m.
            double nbTec = Math.Truncate((this.lengthStructMax - 1) / (currentLiais + currentTec));
            for (int i = 0; i < nbTec; i++)
            {
                this.lTec.Add(new Tec(currentTec));
                if (i == 0)
                    this.lVide.Add(new Liais(currentLiaisBord));
                else
                    this.lVide.Add(new Liais(currentLiais));
            }
            // Rounding to centimetres keeps the range checks in repFinV7 exact. In the example,
            // restMin is 2.3 and restMax is 2.7.
            double restMin = Math.Round(this.lengthStructMin - (this.totTec + this.totVide), 2);
            double restMax = Math.Round(this.lengthStructMax - (this.totTec + this.totVide), 2);
            bool find = this.repFinV7(currentTec, currentLiais, restMin, restMax);
            // On failure, the first gaps are shrunk by one catalogue step each, at most three gaps
            // and never the last one, retrying after each shrink; the shrinks add up.
            for (int i = 0; !find && i < this.lVide.Count - 1 && i < 3; i++)
            {
                Liais liaisTmp = this.lVide[i];
                liaisTmp.length = this.getDimMailleLiais(liaisTmp.length - 0.1);
                restMin = Math.Round(this.lengthStructMin - (this.totTec + this.totVide), 2);
                restMax = Math.Round(this.lengthStructMax - (this.totTec + this.totVide), 2);
                find = this.repFinV7(currentTec, currentLiais, restMin, restMax);
            }
            // If no fit is found, one defTec piece is appended anyway, and the borders absorb the
            // difference.
            if (!find)
            {
                this.lTec.Add(new Tec(this.defTec));
            }

        }

        private bool repFinV7(double currentTec, double currentLiais, double restMin, double restMax)
        {
            // Closing options are tried from fewest pieces to most: one piece, a 1 m piece, then
            // pairs of currentTec+currentTec, currentTec+1 and 1+1. With restMin 2.3, restMax 2.7
            // and currentTec 1.5, the currentTec+1 pair (2.5) is chosen.
            bool find = true;
            if (currentTec >= restMin && currentTec <= restMax)
            {
                this.lTec.Add(new Tec(currentTec));
                return find;
            }
            if (1 >= restMin && 1 <= restMax)
            {
                this.lTec.Add(new Tec(1));
                return find;
            }

            if (currentTec + currentTec >= restMin && currentTec + currentTec <= restMax)
            {
                this.tec6p = new Tec6p(new Tec(currentTec), new Tec(currentTec));
                return find;
            }
            if (currentTec + 1 >= restMin && currentTec + 1 <= restMax)
            {
                this.tec6p = new Tec6p(new Tec(currentTec), new Tec(1));
                return find;
            }
            if (2 >= restMin && 2 <= restMax)
            {
                this.tec6p = new Tec6p(new Tec(1), new Tec(1));
                return find;
            }
            // The last options put a gap between two pieces, sized as the largest catalogue value
            // that fits in restMax; a combination is kept only if its total still reaches restMin.
            double tmp = 2 * currentTec;

            double liaisTmp2 = this.getDimMailleLiais(restMax - tmp);
            bool find1 = liaisTmp2 + tmp >= restMin && liaisTmp2 + tmp <= restMax;
            tmp = currentTec + 1;

            double liaisTmp3 = this.getDimMailleLiais(restMax - tmp);
            bool find2 = liaisTmp3 + tmp >= restMin && liaisTmp3 + tmp <= restMax;

            tmp = 2;
            double liaisTmp4 = this.getDimMailleLiais(restMax - tmp);
            bool find3 = liaisTmp4 + tmp >= restMin && liaisTmp4 + tmp <= restMax;

            if (find1)
            {
                this.lTec.Add(new Tec(currentTec));
                this.lVide.Add(new Liais(liaisTmp2));
                this.lTec.Add(new Tec(currentTec));
            }
            else if (find2)
            {
                this.lTec.Add(new Tec(currentTec));
                this.lVide.Add(new Liais(liaisTmp3));
                this.lTec.Add(new Tec(1));
            }
            else if (find3)
            {
                this.lTec.Add(new Tec(1));
                this.lVide.Add(new Liais(liaisTmp4));
                this.lTec.Add(new Tec(1));
            }
            else
            {
                find = false;
            }

            return find;
        }
        #endregion

        private double getDimLiaisV5(double totalTec, int nbVide)
        {
            // With no gaps, the double division gives infinity or NaN instead of throwing.
            return (this.lengthStruct - totalTec) / nbVide;
        }

        private double getDimLiaisV6(double totalTec, int nbVide)
        {
            return (this.lengthStructMax - totalTec) / nbVide;
        }

        private double getDimMailleLiais(double dim)
        {
            // Picks the largest catalogue size not above dim, but never less than 0.35. For
            // example, 1.8 gives 1.5, and 0.2 gives 0.35.
            double ret = 0.35;
            foreach (double l in this.LiaisonSizes)
            {
                if (l > ret && l <= dim)
                    ret = l;
            }
            return ret;
        }

        private double getNextDimMailleLiais(double dim)
        {
            // Returns the first size larger than dim, or the last size (3) when none is larger.
            // For example, 1 gives 1.5, and 3 gives 3.
            double ret = 0;
            foreach (double l in this.LiaisonSizes)
            {
                ret = l;
                if (ret > dim)
                {
                    break;
                }
            }
            return ret;
        }
        #endregion

        #region Class
        private class Tec6p
        {
            public Tec t1;
            public Tec t2;

            public double length { get { return this.t1.length + this.t2.length; } }

            public Tec6p(Tec t1, Tec t2)
            {
                this.t1 = t1;
                this.t2 = t2;
            }
        }

        private class Tec
        {
            public double length;

            public Tec(double length)
            {
                this.length = length;
            }
        }

        private class Liais
        {
            public double length;
            /// <summary>
            /// Always false here; getListe passes it on to ListMailleCalcul.Add.
            /// </summary>
            public bool isVide;

            public Liais(double length)
            {
                this.length = length;
                isVide = false;
            }
        }
        #endregion
    }
}

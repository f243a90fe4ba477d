/*
 * Estimates the linear metres (ml) of transport needed for five kinds of storage item, taken from
 * a list of part counters by their reference. calculerTransport copies each counter's total into a
 * StockageItem and adds a fixed start allowance. It then adds the full columns through addColonne,
 * and pairs leftover piles (sol section) and leftover loose items (pile section) through
 * addColonneMixte, each pairing costing the longer length plus one spacing. The constructor reads
 * the spacing from the registry and saveEspacement writes it back. Ml and StrMl only report the
 * last computed total, and chargerListePiece separately fills refPieceTransport from the packing
 * database.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BC = Noemi.Persistance.bd_Colisage;
using Noemi.Utilitaires;
using static Noemi.Metier.om_Structure;

namespace Noemi.Metier
{
    public class Transport
    {
        #region variables
        /// <summary>
        /// Registry key under which the spacing, in metres, is stored as text.
        /// </summary>
        const string RegKeyEspacement = "TransportEsp";
        S_WinReg winReg; 

        /// <summary>
        /// Fixed allowance, counted twice at the start of every non-empty calculation.
        /// </summary>
        double espacementDec;
        double espacement;
        double ml;
        List<CompteurPiece> lcp;
        /// <summary>
        /// Null until chargerListePiece runs.
        /// </summary>
        public HashSet<string> refPieceTransport;
        #endregion

        #region propriétés
        public double Espacement
        {
            get { return espacement; }
            set { espacement = value; }
        }
        /// <summary>
        /// The same spacing in centimetres: setting 25 stores 0.25.
        /// </summary>
        public double EspacementCm
        {
            get { return espacement * 100; }
            set { espacement = value / 100; }
        }
        public double Ml { get { return ml; } }
        /// <summary>
        /// Rounded up to whole metres, so 12.3 gives "13 ml", with the group separator of the
        /// current culture.
        /// </summary>
        public string StrMl { get { return Math.Ceiling(ml).ToString("n0") + " ml"; } }
        #endregion

        #region constructeur
        public Transport(List<CompteurPiece> lcp)
        {
            winReg = S_WinReg.Instance;

            try
            {
                string valbrute = winReg.getParamReg(RegKeyEspacement);
                if (valbrute != null)
                    espacement = Convert.ToDouble(valbrute);
                else
                    espacement = 0.25;
            }
            catch
            {
                espacement = 0.25;
            }
            espacementDec = 0.12;
            this.lcp = lcp;
        }
        #endregion

        #region méthodes
        public void calculerTransport()
        {
            // With no list, ml keeps the value from the previous call and is not reset.
            if (lcp == null)
                return;

            BacTec bt = new BacTec();
            BerceauCadres100Tec bc100 = new BerceauCadres100Tec();
            BerceauCadres150Tec bc150 = new BerceauCadres150Tec();
            BerceauPlanchers100Tec bp100 = new BerceauPlanchers100Tec();
            BerceauPlanchers150Tec bp150 = new BerceauPlanchers150Tec();

            // Counts are assigned, not added, so if two counters share one of these references the
            // last one wins. Other references are ignored.
            foreach (CompteurPiece cp in lcp)
            {
                // These five references must match the codes set in the StockageItem subclasses
                // and the set in chargerListePiece.
                switch (cp.piece.Reference)
                {
                    case "011165-8":
                        bt.nb = cp.nombreTotal;
                        break;
                    case "011159-1":
                        bc100.nb = cp.nombreTotal;
                        break;
                    case "011160-9":
                        bc150.nb = cp.nombreTotal;
                        break;
                    case "011158-3":
                        bp100.nb = cp.nombreTotal;
                        break;
                    case "011161-7":
                        bp150.nb = cp.nombreTotal;
                        break;
                }
            }
            // Reset here so that an empty selection yields 0.
            ml = 0;
            if (bt.nb + bc100.nb + bc150.nb + bp100.nb + bp150.nb < 1)
                return;
            // Start allowance: with the default spacing, 0.25 + 2 × 0.12 = 0.49 m.
            ml += espacement + 2 * espacementDec;

            // Full columns come first. Example: 13 bt items make 4 piles of 3 with 1 loose item,
            // which is 2 columns of 2 piles with no pile left, adding 2 × (1.670 + 0.25) = 3.84 m.
            addColonne(bt);
            addColonne(bc100);
            addColonne(bc150);
            addColonne(bp100);
            addColonne(bp150);

            // The *c values count piles left short of a column, and the *p values count loose
            // items left short of a pile. bt and bc150 both have length 1.670, and their leftovers
            // are pooled in levec and levep.
            int bc100c = bc100.restColonne;
            int bp100c = bp100.restColonne;
            int bc100p = bc100.restPile;
            int bp100p = bp100.restPile;
            int levec = bt.restColonne + bc150.restColonne;
            int bp150c = bp150.restColonne;
            int levep = bt.restPile + bc150.restPile;
            int bp150p = bp150.restPile;

            #region sol

            // on vide les bp
            if (bp100c > 1)
            {
                // on ajoute un bp150
                if (bp150c == 1)
                {
                    // With two leftover bp100 piles, one column takes both, plus the bp150 pile
                    // when exactly one remains. restColonne for bp100 is at most 2, so a single
                    // column covers them.
                    addColonneMixte(bp100, bp150);
                    bp100c -= 2;
                    bp150c--;
                }
                // on ajoute un bp100
                else
                {
                    addColonneMixte(bp100, bp100);
                    bp100c -= 2;
                }
            }
            // on vide les bp150
            if (bp150c > 1)
            {
                // on ajoute un bp150
                if (bp100c == 0)
                {
                    // Same for two bp150 piles, topped up with a bp100 pile if one is still left.
                    // The length counted is always bp150's 1.640.
                    addColonneMixte(bp150, bp150);
                    bp150c -= 2;
                }
                // on ajoute un bp100
                else
                {
                    addColonneMixte(bp150, bp100);
                    bp150c -= 2;
                    bp100c--;
                }
            }
            // on empile les bt
            if (bt.restPile > 1)
            {
                // Loose bt and bc150 items become one more pile in levec. Two bt items, or one bt
                // and one bc150, remove two loose items, and a single loose item removes one. The
                // tests read the original restPile values, so at most one pile forms here.
                levec++;
                levep -= 2;
            }
            else if (bt.restPile > 0 && bc150.restPile > 0)
            {
                levec++;
                levep -= 2;
            }
            else if (bt.restPile > 0 || bc150.restPile > 0)
            {
                levec++;
                levep -= 1;
            }
            // on associe bp
            if (bc100c > 0 && bp100c > 0)
            {
                addColonneMixte(bc100, bp100);
                bc100c -= 1;
                bp100c -= 1;
            }
            // on commence à empiler les bc150
            while (levec > 1)
            {
                // Leftover bt/bc150 piles go two to a column, matching their column capacity of 2;
                // for example, levec 3 gives one column and leaves 1.
                addColonneMixte(bc150, bc150);
                levec -= 2;
            }
            // on associe les bc150 et les bp150
            if (levec > 0 && bp150c > 0)
            {
                // A lone bt/bc150 pile shares a column with a remaining bp150 pile, and the longer
                // length, 1.670, is counted.
                addColonneMixte(bc150, bp150);
                levec -= 1;
                bp150c -= 1;
            }
            // on utilise les bp100 et bp150
            if (levec > 0)
            {
                // Otherwise the lone pile takes a column and absorbs one leftover bc100 pile, or
                // else a bp100 pile, if any. bc150's 1.670 is the length counted in every branch.
                if (bc100c > 0)
                {
                    addColonneMixte(bc150, bc150);
                    levec--;
                    bc100c--;
                }
                else if (bp100c > 0)
                {
                    addColonneMixte(bc150, bc150);
                    levec--;
                    bp100c--;
                }
                else
                {
                    addColonneMixte(bc150, bc150);
                    levec--;
                }
            }
            if (bp150c > 0)
            {
                // A lone bp150 pile is handled the same way, counting 1.640 whatever it absorbs.
                if (bc100c > 0)
                {
                    addColonneMixte(bp150, bp150);
                    bp150c--;
                    bc100c--;
                }
                else if (bp100c > 0)
                {
                    addColonneMixte(bp150, bp150);
                    bp150c--;
                    bp100c--;
                }
                else
                {
                    addColonneMixte(bp150, bp150);
                    bp150c--;
                }
            }
            // on ajoute les reste des bc100 et bp100
            if (bc100c > 0)
            {
                // Any bc100 or bp100 pile still left gets a column of its own.
                addColonneMixte(bc100, bc100);
                bc100c--;
            }
            if (bp100c > 0)
            {
                addColonneMixte(bp100, bp100);
                bp100c--;
            }
            #endregion

            #region pile

            // on associe les bc100 et les bp100
            if (bc100p > 0 && bp100p > 0)
            {
                // The pile section repeats this pairing for items that never filled a pile. Each
                // pairing adds one column length plus the spacing.
                addColonneMixte(bc100, bp100);
                bc100p--;
                bp100p--;
            }

            // on associe bp
            if (levep > 0 && bp150p > 0)
            {
                addColonneMixte(bc150, bp150);
                levep--;
                bp150p--;
            }

            // on commence à empiler les bc150
            if (levep > 0)
            {
                if (bc100p > 0)
                {
                    addColonneMixte(bc150, bc150);
                    levep--;
                    bc100p--;
                }
                else if (bp100p > 0)
                {
                    addColonneMixte(bc150, bc150);
                    levep--;
                    bp100p--;
                }
                else
                {
                    addColonneMixte(bc150, bc150);
                    levep--;
                }
            }
            // on empile les bp150
            if (bp150p > 0)
            {
                // A loose bp150 item absorbs one loose bc100 or bp100 item when there is one, as
                // in the sol section.
                if (bc100p > 0)
                {
                    addColonneMixte(bp150, bp150);
                    bp150p--;
                    bc100p--;
                }
                else if (bp100p > 0)
                {
                    addColonneMixte(bp150, bp150);
                    bp150p--;
                    bp100p--;
                }
                else
                {
                    addColonneMixte(bp150, bp150);
                    bp150p--;
                }
            }

            // on ajoute les reste des bc100 et bp100
            if (bc100p > 0)
            {
                addColonneMixte(bc100, bc100);
                bc100p--;
            }
            if (bp100p > 0)
            {
                addColonneMixte(bp100, bp100);
                bp100p--;
            }
            #endregion
        }

        /// <summary>
        /// Adds nothing when there is no full column; otherwise each column costs its length plus
        /// one spacing.
        /// </summary>
        void addColonne(StockageItem stockageItem)
        {
            if(stockageItem.nbColonne > 0)
                ml += stockageItem.nbColonne * (stockageItem.longueur + espacement);
        }

        void addColonneMixte(StockageItem stockageItem1, StockageItem stockageItem2)
        {
            // Only length counts for a mixed column: the longer of the two items, then one
            // spacing.
            ml += Math.Max(stockageItem1.longueur, stockageItem2.longueur);
            ml += espacement;
        }
        public void chargerListePiece(BC bdColisage)
        {
            // Must match the references that calculerTransport recognises.
            HashSet<string> hsRefTransport = new HashSet<string>()
            {
                "011165-8",
                "011159-1",
                "011160-9",
                "011158-3",
                "011161-7"
            };
            refPieceTransport = new HashSet<string>();
            foreach (Persistance.Colis c in bdColisage.listColis)
            {
                // Only the first piece of each colis decides. Colis without pieces are skipped,
                // and a matching colis contributes every key of pieceColiser.
                if (c.listPieceColis.Count > 0)
                {
                    string reference = c.listPieceColis[0].reference;
                    if (hsRefTransport.Contains(reference))
                        refPieceTransport.UnionWith(c.pieceColiser.Keys);
                }
            }
            // The five references are included even when no colis matches.
            refPieceTransport.UnionWith(hsRefTransport);
        }
        public void saveEspacement()
        {
            try
            {
                winReg.setParamReg(RegKeyEspacement, espacement.ToString());
            }
            catch
            {

            }
        }
        #endregion
    }
}

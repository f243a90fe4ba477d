/*
 * Describes stackable storage items by size and capacity. A count nb splits, by integer division
 * and remainder, into full piles of nbDansPile items plus loose items, and piles split into full
 * columns of nbPileDansColonne piles plus loose piles. Five subclasses fix the reference code,
 * dimensions in metres and capacities, and Transport reads their lengths and derived counts.
 * ColonneMixt and PileMixt combine two items side by side or stacked.
 */
using System;
using System.Linq;
using BC = Noemi.Persistance.bd_Colisage;

namespace Noemi.Metier
{
    class StockageItem
    {
        public string code;
        public double longueur;
        public double largeur;
        public double hauteur;
        public int nbDansPile;
        public int nbPileDansColonne;
        public int nb;

        /// <summary>
        /// Both capacities must be non-zero before these are read, or the integer division throws.
        /// Example with capacities 2 and 3 and nb = 14: 7 piles, 0 loose items, 2 columns and 1
        /// loose pile.
        /// </summary>
        public int nbPile { get { return nb / nbDansPile; } }
        public int restPile { get { return nb % nbDansPile; } }
        public int nbColonne { get { return nbPile / nbPileDansColonne; } }
        public int restColonne { get { return nbPile % nbPileDansColonne; } }
    }

    class BacTec : StockageItem
    {
        public BacTec()
        {
            // This code must match the reference that Transport switches on.
            code = "011165-8";
            longueur = 1.670;
            largeur = 1.205;
            hauteur = 0.845;
            nbDansPile = 3;
            nbPileDansColonne = 2;
        }
    }

    class BerceauCadres100Tec : StockageItem
    {
        public BerceauCadres100Tec()
        {
            code = "011159-1";
            longueur = 1.205;
            largeur = 1.205;
            hauteur = 1.245;
            nbDansPile = 2;
            nbPileDansColonne = 2;
        }
    }

    class BerceauCadres150Tec : StockageItem
    {
        public BerceauCadres150Tec()
        {
            code = "011160-9";
            longueur = 1.670;
            largeur = 1.205;
            hauteur = 1.245;
            nbDansPile = 2;
            nbPileDansColonne = 2;
        }
    }

    class BerceauPlanchers100Tec : StockageItem
    {
        public BerceauPlanchers100Tec()
        {
            code = "011158-3";
            longueur = 1.14;
            largeur = 0.800;
            hauteur = 1.220;
            nbDansPile = 2;
            nbPileDansColonne = 3;
        }
    }

    class BerceauPlanchers150Tec : StockageItem
    {
        public BerceauPlanchers150Tec()
        {
            code = "011161-7";
            longueur = 1.640;
            largeur = 0.800;
            hauteur = 1.220;
            nbDansPile = 2;
            nbPileDansColonne = 3;
        }
    }

    class ColonneMixt
    {
        StockageItem item1;
        StockageItem item2;

        /// <summary>
        /// Side by side: the longer length and the taller height, with the widths summed.
        /// </summary>
        public double longueur { get { return Math.Max(item1.longueur, item2.longueur); } }
        public double largeur { get { return item1.largeur + item2.largeur; } }
        public double hauteur { get { return Math.Max(item1.hauteur, item2.hauteur); } }
    }

    class PileMixt : StockageItem
    {
        StockageItem item1;
        StockageItem item2;

        /// <summary>
        /// Stacked: item1's footprint, with the heights summed.
        /// </summary>
        public double longueur { get { return item1.longueur; } }
        public double largeur { get { return item1.largeur; } }
        public double hauteur { get { return item1.hauteur + item2.hauteur; } }
    }
}

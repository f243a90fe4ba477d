/*
 * Summarizes an om_Liste parts list: piece counts and total lengths per beam family, picked by
 * substrings of each Designation, panel area from fixed references, and weights.
 * calculerInfoPoutrelle resets every total, walks MonDecompte once, then derives the overall
 * counts. The material weight is what remains of the list's total weight after removing beams,
 * panels and packaging. getLongueur is called for each beam piece to look up its length by
 * reference in a beam library read from "BibPoutrelle.xml".
 */
using Noemi.Metier.Calcul;
using System;

namespace Noemi.Metier
{
    public class InfoPoutrelle
    {
        /// <summary>
        /// Counts are sums of each piece's total. Lengths are length times total, per family.
        /// </summary>
        public Double nbM20 ;
        public Double longueurM20 ;
        public Double nbP1 ;
        public Double longueurP1 ;
        public Double nbP3 ;
        public Double longueurP3 ;
        public Double nbMp3 ;
        public Double longueurMp3 ;
        public Double nbMp1 ;
        public Double longueurMp1 ;
        public Double nbP11 ;
        public Double longueurP11 ;
        public Double nbTotal ;
        public Double longueurTotal;
        public decimal poidsPoutrelles;
        public decimal poidsMateriel;
        public decimal surfacePanneaux;
        public decimal poidsPanneaux;
        public decimal poidsColisage;

        public InfoPoutrelle()
        {

        }



        /// <summary>
        /// All totals are reset first, so repeated calls on the same instance do not accumulate.
        /// </summary>
        public void calculerInfoPoutrelle(om_Liste maListe)
        {
            nbM20 = 0;
            nbP1 = 0;
            nbP3 = 0;
            nbMp3 = 0;
            nbMp1 = 0;
            nbP11 = 0;
            nbTotal = 0;
            longueurM20 = 0;
            longueurP1 = 0; ;
            longueurP3 = 0; ;
            longueurMp3 = 0;
            longueurMp1 = 0;
            longueurP11 = 0;
            longueurTotal = 0;
            poidsPoutrelles = new Decimal();
            poidsMateriel = new Decimal();
            surfacePanneaux = new Decimal();
            poidsPanneaux = new Decimal();
            poidsColisage = new Decimal();


            // An else-if chain, so each piece lands in its first matching branch only. Pieces
            // matching none count only through PoidsTotal, in poidsMateriel.
            foreach (om_Piece unePiece in maListe.MonDecompte)
            {
                // The surrounding spaces keep " P1 " from matching a " P11 " designation.
                if (unePiece.Designation.Contains(" M20 "))
                {
                    // A negative length becomes 1 for M20, P1, P3 and P11, but not for MP3 or MP1.
                    // A zero length, returned when the reference is not found, leaves the piece
                    // out of count, length and beam weight.
                    double longueur = getLongueur(unePiece.Reference.ToString());
                    if (longueur < 0)
                        longueur = 1;
                    if (longueur >0)
                    {
                        nbM20 += unePiece.total;
                        longueurM20 += (longueur * unePiece.total);
                        poidsPoutrelles += unePiece.Poids * (decimal)unePiece.total;
                    }                 
                }
                else if (unePiece.Designation.Contains("MP3"))
                {
                    double longueur = getLongueur(unePiece.Reference.ToString());
                    if (longueur > 0)
                    {
                        nbMp3 += unePiece.total;
                        longueurMp3 += (longueur * unePiece.total);
                        poidsPoutrelles += unePiece.Poids * (decimal)unePiece.total;
                    }
                        
                }
                else if (unePiece.Designation.Contains("MP1"))
                {
                    double longueur = getLongueur(unePiece.Reference.ToString());
                    if (longueur > 0)
                    {
                        nbMp1 += unePiece.total;
                        longueurMp1 += (longueur * unePiece.total);
                        poidsPoutrelles += unePiece.Poids * (decimal)unePiece.total;
                    }
                        
                }
                else if (unePiece.Designation.Contains(" P1 "))
                {
                    double longueur = getLongueur(unePiece.Reference.ToString());
                    if (longueur < 0)
                        longueur = 1;
                    if (longueur > 0)
                    {
                        nbP1 += unePiece.total;
                        longueurP1 += (longueur * unePiece.total);
                        poidsPoutrelles += unePiece.Poids * (decimal)unePiece.total;
                    }
                       
                }
                else if (unePiece.Designation.Contains(" P3 "))
                {
                    double longueur = getLongueur(unePiece.Reference.ToString());
                    if (longueur < 0)
                        longueur = 1;
                    if (longueur > 0)
                    {
                        nbP3 += unePiece.total;
                        longueurP3 += (longueur * unePiece.total);
                        poidsPoutrelles += unePiece.Poids * (decimal)unePiece.total;
                    }
                        
                }
                else if (unePiece.Designation.Contains(" P11 "))
                {
                    double longueur = getLongueur(unePiece.Reference.ToString());
                    if (longueur < 0)
                        longueur = 1;
                    if (longueur > 0)
                    {
                        nbP11 += unePiece.total;
                        longueurP11 += (longueur * unePiece.total);
                        poidsPoutrelles += unePiece.Poids * (decimal)unePiece.total;
                    }
                        
                }
                // Calcul surface panneaux
                else if (unePiece.Reference == "074001-9")
                {
                    // Area per unit is fixed by reference: 5, 10, 7.5, 15, 5.6 and 8.4. Four
                    // pieces of "074003-5" add 30.
                    surfacePanneaux += (decimal)(5 * unePiece.total);
                    poidsPanneaux += unePiece.Poids * (decimal)unePiece.total;
                }
                else if (unePiece.Reference == "074002-7")
                {
                    surfacePanneaux += (decimal)(10 * unePiece.total);
                    poidsPanneaux += unePiece.Poids * (decimal)unePiece.total;
                }
                else if (unePiece.Reference == "074003-5")
                {
                    surfacePanneaux += (decimal)(7.5) * (decimal)unePiece.total;
                    poidsPanneaux += unePiece.Poids * (decimal)unePiece.total;
                }
                else if (unePiece.Reference == "074004-3")
                {
                    surfacePanneaux += (decimal)(15 * unePiece.total);
                    poidsPanneaux += unePiece.Poids * (decimal)unePiece.total;
                }
                else if (unePiece.Reference == "074041-5")
                {
                    surfacePanneaux += (decimal)(5.6) * (decimal)unePiece.total;
                    poidsPanneaux += unePiece.Poids * (decimal)unePiece.total;
                }
                else if (unePiece.Reference == "074040-7")
                {
                    surfacePanneaux += (decimal)(8.4) * (decimal)unePiece.total;
                    poidsPanneaux += unePiece.Poids * (decimal)unePiece.total;
                }
            }

            //Apres remise à zéro on garde les MP au total | Cette solution existe car on somme 4 fois le même document omPiece (4 fois pour chaqque longueur MP)
            nbTotal = nbM20 + nbMp3 + nbMp1 + nbP1 + nbP3 + nbP11;
            // The MP3 length is tripled after summing, before the overall total: 2 pieces of
            // length 2 give 4, then 12.
            longueurMp3 *= 3;

            longueurTotal = longueurM20 + longueurMp3 + longueurMp1 + longueurP1 + longueurP3 + longueurP11;

            poidsColisage = maListe.PoidsColisage();
            // Computed on unrounded values; each figure is rounded separately afterwards.
            poidsMateriel = maListe.PoidsTotal() - poidsPoutrelles - poidsPanneaux - poidsColisage;

            //Arrodi
            poidsMateriel = Math.Round(poidsMateriel * 100 / 100, 2);
            // Multiplying by 100 and dividing by 100 leaves the decimal as it is. Math.Round on a
            // decimal defaults to round-half-to-even, so 12.345 gives 12.34.
            poidsPanneaux = Math.Round(poidsPanneaux * 100 / 100, 2);
            poidsPoutrelles = Math.Round(poidsPoutrelles * 100 / 100, 2);
            surfacePanneaux = Math.Round(surfacePanneaux * 100 / 100, 2);
            poidsColisage = Math.Round(poidsColisage * 100 / 100, 2);

            
        }//End calculerInfoPoutrelle()

        /// <summary>
        /// Builds a new GestionPoutrelle on every call, so the library is read again for each beam
        /// piece.
        /// </summary>
        public double getLongueur(String codeMateriel)
        {

            //Récupération de la métrage correspondant au code matériel
            //Initialisation de la classe GestionPoutrelle
            GestionPoutrelle var = new GestionPoutrelle("BibPoutrelle.xml");

            // Stays 0 when no dimension matches, which calculerInfoPoutrelle treats as not a beam.
            double mWithCodeMateriel = 0;
            bool isCodeMatTrouve = false;
            foreach (TypePoutrelle type in var.bibPoutrelleDef.listPoutrelle)
            {
                // The flag stops the search after the type holding the first match. Within that
                // type, a later dimension with the same reference overwrites the earlier value.
                if (!isCodeMatTrouve)
                {
                    foreach (DimensionPoutrelle dimension in type.Dimension)
                    {
                        if (codeMateriel == dimension.Reference)
                        {
                            isCodeMatTrouve = true;
                            mWithCodeMateriel = dimension.Dimension;
                        }

                    }
                }
            }
            return mWithCodeMateriel;
        } //End getLongueur()

    }//End InfoPoutrelle
}

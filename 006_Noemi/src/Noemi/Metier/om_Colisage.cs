using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using Noemi.Persistance;

namespace Noemi.Metier
{
    /// <summary>
    /// Packaging view: turns the parts of all other structures into parcel counts, then loads them
    /// for transport.
    /// </summary>
    public class om_Colisage  : om_Structure
    {
        public static readonly Color color = Color.FromArgb(100, 100, 100);

        /// <summary>
        /// permet de connaitre la couleur du metier har défaut
        /// </summary>
        public override Color getColor { get => color; }
        /// <summary>
        /// Parcel definitions are read once per instance from this XML file in the base directory.
        /// </summary>
        public static readonly string nomBdd = Constante.CheminBase + "\\" + "base_colisage.xml";
        private bd_Colisage bdColisage;
        private Transport _transport;
        public Transport transport { get { return _transport; } }

        [System.Xml.Serialization.XmlIgnore]
        public override Color ForeColor { get { return color; } }

        public override bool StructureCopiable { get { return false; } }

        public om_Colisage() : base()
        {
            NomMateriel = maRM.GetString("Colisage").ToUpper();
            chargerColisage();
        }

        public om_Colisage(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index,catalogue, uneCollection)
        {
            NomMateriel = maRM.GetString("Colisage").ToUpper();
            chargerColisage();
        }
        private void chargerColisage()
        {
            bdColisage = bd_Colisage.lireColisage(nomBdd);
        }

        public void decompteColisage(List<om_Structure> structures)
        {
            // raz des compteurs avant décompte.
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                cp.nombreAuto = 0;
            }

            // initialisation des compteur total des colis avec les pièces des berceaux
            bdColisage.initTotalColis();

            //décompte de tous les départs
            foreach (om_Structure depart in structures)
            {
                // Excludes packaging structures so their own parcel parts are not counted back
                // into parcels.
                if(depart.isOnTotalStruct && depart.GetType() != typeof(om_Colisage)) 
                    decompteStructure(depart);
            }
            foreach (Colis c in bdColisage.listColis)
            {
                addColis(c);
            }
        }

        private void addColis(Colis myColis)
        {
            // Fractional totals are turned into whole parcels, then each parcel's contents are
            // added as parts.
            int nbColis = repartir(myColis.total, myColis.supplement, myColis.maxRepartie);
            foreach (Colis.Piece pieceC in myColis.listPieceColis)
            {
                addPieceCompteurs(pieceC.reference, pieceC.designation, nbColis * pieceC.nombre, 0);
            }
        }

        /// <summary>
        /// calcul le nombre de colis à prévoir
        /// </summary>
        /// <param name="totalNbBerceau">la quantité d'ensemble à prévoir</param>
        /// <param name="supplementBerceau">le pourcentage autorisé avant de nouveau colis (0.3 pour 30% )</param>
        /// <returns>le nombre de colis</returns>
        private int repartir(decimal totalNbBerceau,decimal supplementBerceau, decimal maxRepartie)
        {
            int repartition;
            if (supplementBerceau > 0)
            {
                decimal entierTotal = Math.Truncate(totalNbBerceau);
                decimal decimales = totalNbBerceau - entierTotal;
                // Rounds down only when the leftover, spread over the full parcels, stays under
                // the allowed extra share and below the cap. E.g. total 3.5, share 0.3, cap 1:
                // 0.5/0.3 = 1.67 < 3, so 3 parcels; total 1.5 gives 1.67 >= 1, so 2.
                if ((decimales / supplementBerceau) < entierTotal && decimales < maxRepartie)
                {
                    repartition = (int)entierTotal;
                }
                else
                {
                    repartition = (int)Math.Ceiling(totalNbBerceau);
                }
            }
            else
            {
                repartition = (int)Math.Ceiling(totalNbBerceau);
            }
            return repartition;
        }

        private void decompteStructure(om_Structure myStructure)
        {
            foreach (Colis c in bdColisage.listColis)
            {
                c.total += calculerNbColis(myStructure, c.pieceColiser);
                // Rounded to three decimals on each addition so fractions from several structures
                // do not pile up as long decimals.
                c.total = Math.Round(c.total, 3);
            }
        }
        /// <summary>
        /// permet de calculer le nombre de colis pour un ensemble de pièce
        /// </summary>
        /// <param name="myStructure">la structure contenant les pièces d'un berceaux</param>
        /// <param name="dico">Dictionaire de reftérences contenu dans un colis</param>
        /// <returns>le nombre de colis (entier moins 3 décimales après la virgule)</returns>
        private decimal calculerNbColis(om_Structure myStructure, DicoPieceColiser dico)
        {
            decimal nbColis = 0;
            foreach (CompteurPiece cPiece in myStructure.mesCompteursPiece)
            {
                if (dico.TryGetValue(cPiece.piece.Reference, out int qte))
                {
                    // Each part counts as a fraction of a parcel, e.g. 5 parts with 10 per parcel
                    // add 0.5; a quantity of zero in the table would throw.
                    nbColis += (decimal)cPiece.nombre / (decimal)qte;
                }
            }
            // Scaled by the number of identical structures.
            return nbColis * myStructure.NbStructures;
        }

        public void chargerTransport()
        {
            // Uses the counters filled by decompteColisage, so that must run first.
            _transport = new Transport(mesCompteursPiece);
            _transport.chargerListePiece(bdColisage);
            _transport.calculerTransport();

        }
    }
}

/*
 * Builds a structure whose part counts come from other structures. calculerOperation first runs
 * CreerDocumentDxf. It then walks one of two ElementOperation lists and folds each referenced
 * structure's nombreTotal into this object's counters. The operation list is combined by adding
 * and subtracting through addPieceCompteurs. The maxCalcul list is combined through
 * maxPieceCompteurs. The chosen formula, plus a filter tag, is written to Commentaire.
 * FiltrageValeurs zeroes counts of the unwanted sign: on the summed result in the add/subtract
 * path, and on each input in the max path.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Metier
{
    public class om_CalculStructure : om_Structure
    {
        public static readonly Color color = Color.FromArgb(13, 148, 68);

        /// <summary>
        /// max routes calculerOperation to maxCalcul and calculerMax; operation routes it to the
        /// add/subtract list.
        /// </summary>
        public enum typeOperation
        {
            max,
            operation
        }

        /// <summary>
        /// Aucun keeps signed counts, Positif turns negative counts into zero, and Negatif turns
        /// positive counts into zero.
        /// </summary>
        public enum TypeFiltrage
        {
            Aucun,
            Positif,
            Negatif
        }

        /// <summary>
        /// Selects which of the two operation lists is used; the other list is kept but ignored by
        /// calculerOperation, and majOperation only drops from it the structures removed from the list.
        /// </summary>
        public typeOperation operationChoisi = typeOperation.operation;

        public TypeFiltrage FiltrageValeurs { get; set; }

        public Noemi.Metier.CalculStructure.Operation operation;
        public Noemi.Metier.CalculStructure.Operation maxCalcul;

        public om_CalculStructure() : base() {
            Initialisation();
        }


        public om_CalculStructure(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            Initialisation();           
        }


        /// <summary>
        /// Both constructors end here, so every new instance has two empty operation lists, the
        /// add/subtract mode and no filtering.
        /// </summary>
        private void Initialisation()
        {
          
           
            operationChoisi = typeOperation.operation;
            operation = new CalculStructure.Operation();
            maxCalcul = new CalculStructure.Operation();
            FiltrageValeurs = TypeFiltrage.Aucun;

            
            

        }

        /// <summary>
        /// Runs the base DXF step, then freezes the template layer named MELVARIO and copies
        /// Constante.LastCodeDXF onto the writer.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();
            ecrireDxf.GelerCalqueGabarit("MELVARIO");
            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }


        /// <summary>
        /// The chosen operation's columns leave the total; the other list only drops the structures
        /// that left MaListe, so it names none of them when the user switches to it.
        /// </summary>
        public void majOperation(om_Liste MaListe)
        {
            if (operationChoisi == typeOperation.max)
            {
                maxCalcul.retirerStructTotal(MaListe);
                operation.RemoveAll(eo => eo.structure != null && !MaListe.MesStructures.Contains(eo.structure));
            }
            else
            {
                operation.retirerStructTotal(MaListe);
                maxCalcul.RemoveAll(eo => eo.structure != null && !MaListe.MesStructures.Contains(eo.structure));
            }
        }
        public void calculerOperation()
        {
            // Runs before any operand is folded in, so the base document step always precedes the
            // combination below.
            CreerDocumentDxf();

            // The suffix marks the filter in the label; for example, Positif with the max list
            // gives "Max(...) (Unique +)".
            string unique = "";
            if (FiltrageValeurs == TypeFiltrage.Positif)
            {
                unique = " (Unique +)";
            }
            else if (FiltrageValeurs == TypeFiltrage.Negatif)
            {
                unique = " (Unique -)";
            }
            
            if (operationChoisi == typeOperation.max)
            {
                calculerMax();
                Commentaire = "Max(" + maxCalcul.getString() +")"+unique;
            }
            else
            {
                calculerAdditionSoustraction();
                Commentaire = operation.getString() + unique;
            }











        }


        /// <summary>
        /// Entries are applied in list order. Both first and add entries add; sub entries subtract;
        /// any other operand kind is ignored. The sign filter runs once, after the whole sum.
        /// </summary>
        private void calculerAdditionSoustraction()
        {
            foreach (CalculStructure.ElementOperation eo in operation)
            {
                if ((eo.operande.operandeChoisie == CalculStructure.Operande.operande.add) || (eo.operande.operandeChoisie == CalculStructure.Operande.operande.first))
                {
                    add(eo.structure);
                }
                else if (eo.operande.operandeChoisie == CalculStructure.Operande.operande.sub)
                {
                    sub(eo.structure);

                }
            }
            // Filtering the total rather than each input matters. If A has 3 of a part and B has
            // 5, A minus B gives -2. Positif then sets it to 0, and Negatif keeps -2.
            appliquerFiltrageFinal();
        }
        /// <summary>
        /// Only first and max entries take part. There is no final filter pass, because
        /// maxAvecFiltrage clamps each input before it is compared.
        /// </summary>
        public void calculerMax()
        {
            foreach (CalculStructure.ElementOperation eo in maxCalcul)
            {
                if ((eo.operande.operandeChoisie == CalculStructure.Operande.operande.first) || (eo.operande.operandeChoisie == CalculStructure.Operande.operande.max))
                {
                    maxAvecFiltrage(eo.structure);
                }
            }
        }
        


        /// <summary>
        /// Only nombreAuto is read and rewritten; nombreUser is left as it is. With Aucun the loop
        /// changes nothing.
        /// </summary>
        private void appliquerFiltrageFinal()
        {
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                int total = cp.nombreAuto;
                if ((FiltrageValeurs == TypeFiltrage.Positif) && (total < 0))
                {
                    cp.nombreAuto = 0;
                }
                else if ((FiltrageValeurs == TypeFiltrage.Negatif) && (total > 0))
                {
                    cp.nombreAuto = 0;
                }

            }
        }




        /// <summary>
        /// Each input total is clamped before the comparison. With Positif, an input of -3 enters
        /// as 0. Counters without a piece are skipped.
        /// </summary>
        public void maxAvecFiltrage(om_Structure structToMax)
        {
            foreach (om_Structure.CompteurPiece cp in structToMax.mesCompteursPiece)
            {
                int total = cp.nombreTotal;
                

                if ((FiltrageValeurs == TypeFiltrage.Positif) && (total < 0))
                {
                    total = 0;
                }
                if ((FiltrageValeurs == TypeFiltrage.Negatif) && (total > 0))
                {
                    total = 0;
                }



                if (cp.piece != null)
                {
                    maxPieceCompteurs(cp.piece, total, 0);
                }
            }
        }
        


        /// <summary>
        /// Adds each counter's nombreTotal, skipping counters whose piece is null, and passes 0 as
        /// the last argument unchanged.
        /// </summary>
        public void add(om_Structure structToAdd) {
            foreach (om_Structure.CompteurPiece cp in structToAdd.mesCompteursPiece) {
                if (cp.piece != null) {
                    addPieceCompteurs(cp.piece, cp.nombreTotal, 0);
                }
            }
        }
        /// <summary>
        /// Mirrors add with the negated total, so an operand count of 4 contributes -4.
        /// </summary>
        public void sub(om_Structure structToAdd)
        {
            foreach (om_Structure.CompteurPiece cp in structToAdd.mesCompteursPiece)
            {
                addPieceCompteurs(cp.piece, -cp.nombreTotal, 0);
            }
        }

        /// <summary>
        /// Unlike maxAvecFiltrage, passes nombreTotal without any sign clamping.
        /// </summary>
        public void max(om_Structure structToMax) {
            foreach (om_Structure.CompteurPiece cp in structToMax.mesCompteursPiece) {
                if (cp.piece != null) {
                    maxPieceCompteurs(cp.piece, cp.nombreTotal, 0);
                }
            }
        }
        
        /// <summary>
        /// The copy gets new CompteurPiece objects owned by it, with the same automatic and user
        /// counts. Both operation lists go through their own copier. The filter and chosen mode are
        /// carried over.
        /// </summary>
        public override om_Structure copier()
        {
            om_CalculStructure sq = new om_CalculStructure();
            foreach (CompteurPiece cp in mesCompteursPiece)
            {
                CompteurPiece newCp = new CompteurPiece(sq, cp.piece);
                newCp.nombreAuto = cp.nombreAuto;
                newCp.nombreUser = cp.nombreUser;
                sq.mesCompteursPiece.Add(newCp);
            }
            sq.FiltrageValeurs = this.FiltrageValeurs;
            sq.cataloguePiece = cataloguePiece;
            sq.collecPiece = collecPiece;
			sq.isLock = isLock;

            sq.NomMateriel = NomMateriel;
            sq.Commentaire = Commentaire;
            sq.FichierPlan3D = FichierPlan3D;

            sq.NomStructure = NomStructure;
            sq.NbStructures = NbStructures;
            sq.loaded = loaded;
            sq.ListeVide = ListeVide;
            sq.operation = operation.copier();
            sq.maxCalcul = maxCalcul.copier();
            sq.operationChoisi = this.operationChoisi;

            return sq;
        }
    }
}

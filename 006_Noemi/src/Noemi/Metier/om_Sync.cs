/*
 * Represents a structure that is painted with its own structure colour as background and a
 * readable contrasting text colour, reports itself as not copiable, produces no DXF document, and
 * carries a phase name. Its copy method builds a new instance field by field and rebuilds the
 * piece counters against the new instance.
 */
using Noemi.Utilitaires;
using System.Drawing;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    public class om_Sync : om_Structure
    {
        public string NomPhase;

        /// <summary>
        /// Both colours are computed from ColorStruct, so they are excluded from XML serialization.
        /// </summary>
        [XmlIgnore]
        public override Color ForeColor => ToolBox.getReadableForeColor(this.ColorStruct);

        [XmlIgnore]
        public override Color BackColor => this.ColorStruct;

        public override bool StructureCopiable => false;

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor, and copier also uses this one.
        /// </summary>
        public om_Sync()
        {
            this.Initialisation();
        }

        public om_Sync(int index, CollectionPiece catalogue, CollectionPiece uneCollection)
            : base(index, catalogue, uneCollection) => this.Initialisation();

        private void Initialisation()
        {
        }

        public override void CreerDocumentDxf()
        {
        }

        public override om_Structure copier()
        {
            om_Sync omSync = new om_Sync()
            {
                cataloguePiece = this.cataloguePiece,
                collecPiece = this.collecPiece,
                NomMateriel = this.NomMateriel,
                Commentaire = this.Commentaire,
                FichierPlan3D = this.FichierPlan3D,
                NomStructure = this.NomStructure,
                NbStructures = this.NbStructures,
                isLock = this.isLock,
                loaded = this.loaded,
                ListeVide = this.ListeVide,
                LargeurStructure = this.LargeurStructure,
                LongueurStructure = this.LongueurStructure,
                HauteurPlancher = this.HauteurPlancher,
                idGoupilles = this.idGoupilles,
                typeCalage = this.typeCalage
            };
            // Each counter is recreated with the copy as its owner and the same piece, keeping
            // both the automatic and user counts.
            foreach (om_Structure.CompteurPiece compteurPiece in this.mesCompteursPiece)
            {
                om_Structure.CompteurPiece compteurPiece2 = new om_Structure.CompteurPiece((om_Structure)omSync, compteurPiece.piece)
                {
                    nombreAuto = compteurPiece.nombreAuto,
                    nombreUser = compteurPiece.nombreUser
                };
                omSync.mesCompteursPiece.Add(compteurPiece2);
            }
            // Phase name is the only field specific to this type.
            omSync.NomPhase = this.NomPhase;
            return (om_Structure)omSync;
        }
    }
}

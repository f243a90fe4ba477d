/*
 * Defines a concrete volume structure on top of om_StructureVolume. Its constructors forward to
 * the base constructors, and CreerDocumentDxf defers entirely to the base. copier builds a new
 * om_Volume: it assigns the piece catalogue and collection as they are, duplicates the structure
 * and both bracing objects through their own copier methods, copies the scalar settings, and
 * rebuilds each piece counter for the new volume.
 */
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
	public class om_Volume : om_StructureVolume
	{

		public om_Volume () 
		{
			// Initialisation has an empty body, so this constructor only sets up the base part.
			Initialisation ();
		}
		public om_Volume (int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base (index, catalogue, uneCollection)
			// Constructeur : Initialisation
		{
			Initialisation ();
		}
        /// <summary>
        /// This overload passes the structure type to the base and does not call Initialisation.
        /// </summary>
        public om_Volume(int index, CollectionPiece catalogue, CollectionPiece uneCollection, om_Structure.typeStructure typeStructure) : base(index, catalogue, uneCollection, typeStructure)
		{
						
		}
		private void Initialisation ()
		{


		}

        public override void CreerDocumentDxf()
        {
            
            base.CreerDocumentDxf();
        }

        public override om_Structure copier()
        {
            // copier uses the parameterless constructor and then assigns every field itself.
            om_Volume v = new om_Volume();

            v.cataloguePiece = this.cataloguePiece;
            v.collecPiece = this.collecPiece;
            v.structure = this.structure.copier();

            v.NomMateriel = this.NomMateriel;
            v.Commentaire = this.Commentaire;
            v.FichierPlan3D = this.FichierPlan3D;
            v.NomStructure = this.NomStructure;
            v.NbStructures = this.NbStructures;
            v.loaded = this.loaded;
            v.ListeVide = this.ListeVide;
            v.isLock = this.isLock;
            v.LargeurStructure = this.LargeurStructure;
            v.LongueurStructure = this.LongueurStructure;
            v.HauteurPlancher = this.HauteurPlancher;
            v.idGoupilles = this.idGoupilles;
            v.typeCalage = this.typeCalage;

            // Each counter is recreated with v as owner and the same piece, then its automatic and
            // user counts are copied, so the copy's counters belong to the copy rather than to
            // this volume.
            foreach (om_Structure.CompteurPiece c in this.mesCompteursPiece)
            {
                om_Structure.CompteurPiece cp = new om_Structure.CompteurPiece((om_Structure)v, c.piece);
                cp.nombreAuto = c.nombreAuto;
                cp.nombreUser = c.nombreUser;
                v.mesCompteursPiece.Add(cp);
            }

            v.isPlancherAuto = isPlancherAuto;
            v.isPlancherDamier = isPlancherDamier;
            v.idTrappeAcces = idTrappeAcces;
            v.isPlancherTousNiv = isPlancherTousNiv;
            v.idMontDepInt = idMontDepInt;
            v.idMontDepExt = idMontDepExt;
            v.idFinitionInt = idFinitionInt;
            v.idFinitionExt = idFinitionExt;
            v.idTypeDepart = idTypeDepart;
            v.idTypeBase = idTypeBase;
            v.idProtecCouvreur = idProtecCouvreur;
            v.idTypeAmarrage = idTypeAmarrage;
            v.idTypeRaccordAmarrage = idTypeRaccordAmarrage;
            v.nbAmarrage = nbAmarrage;
            v.isLevage = isLevage;
            v.isDiagoAuto = isDiagoAuto;
            // Both bracing objects go through their own copier, unlike cataloguePiece and
            // collecPiece, which are assigned directly.
            v.contreventementLarg = contreventementLarg.copier();
            v.contreventementLong = contreventementLong.copier();
            v.typeCalage = typeCalage;
            v.NomMateriel = NomMateriel;


            return v;
        }

    }

}

/*
 * Applies one of four numbered calage types to a DXF drawing. Cale.LireFichierTypeCalage writes
 * the same height to the om_CreaDxf object and to the Cale, copies the matching block file,
 * inserts that block at the origin of the given block and records it in the Liste_Imbrik list.
 * PieceDepartOption is a plain record of a starting piece, with a field-by-field copy.
 */
using Noemi.DXF;

namespace Noemi.Metier
{
    public class Cale
    {
        /// <summary>
        /// Height set by LireFichierTypeCalage, always equal to the value it writes to omCrea.Z_VP;
        /// 0 for type 0.
        /// </summary>
        public float hauteurCale;
        /// <summary>
        /// Name of the inserted block, or an empty string when no block was inserted.
        /// </summary>
        public string blocCale;

        public Cale()
        {

        }
        public void LireFichierTypeCalage(int typeCalage, Block block, Liste_Imbrik unBlockImb, om_CreaDxf omCrea)
        {

            string nomCalage = string.Empty;
            // Types 1 to 3 each pair a block name with a height (0.018, 0.07, 0.14). Type 0 resets
            // both heights to 0. Any other value leaves Z_VP and hauteurCale unchanged and inserts
            // nothing.
            switch (typeCalage)
            {
                case 0:
                    omCrea.Z_VP = 0;
                    hauteurCale = 0;
                    break;

                case 1:
                    nomCalage = "cal2020";
                    omCrea.Z_VP = 0.018f;
                    hauteurCale = 0.018f;
                    // The block file is copied before the Insert that refers to it is added. Only
                    // type 3 passes true as the second argument.
                    omCrea.CopierFichier(nomCalage, false);
                    block.AddEntity(new Insert(nomCalage, 0f, 0f, 0f));
                    break;

                case 2:
                    nomCalage = "calmad721";
                    omCrea.Z_VP = 0.07f;
                    hauteurCale = 0.07f;
                    omCrea.CopierFichier(nomCalage, false);
                    block.AddEntity(new Insert(nomCalage, 0f, 0f, 0f));
                    break;

                case 3:
                    nomCalage = "blochmad721";
                    omCrea.Z_VP = 0.14f;
                    hauteurCale = 0.14f;
                    omCrea.CopierFichier(nomCalage, true);
                    block.AddEntity(new Insert(nomCalage, 0f, 0f, 0f));
                    break;
                default:
                    break;
            }

            // Overwritten on every call, so an unknown type also clears the previous block name.
            blocCale = nomCalage;

            // Only an inserted block is recorded, with a count of 1. Calling twice with the same
            // type records it twice.
            if (nomCalage != string.Empty)
            {
                unBlockImb.Add(new Liste_Imbrik(nomCalage, 1));
            }
        }
    }

    public class PieceDepartOption
    {
        public string idp { get; set; }
        public string nomp { get; set; }
        public float hauteur { get; set; }
        public string nom_code { get; set; }
                
        public PieceDepartOption() { }
        public PieceDepartOption(string id, string nom, float hauteur, string nom_code)
        {
            idp = id;
            nomp = nom;
            this.hauteur = hauteur;
            this.nom_code = nom_code;
        }

        /// <summary>
        /// Returns a new instance holding the same four values. Strings are immutable, so the copy
        /// can be changed without affecting the source.
        /// </summary>
        public PieceDepartOption copier()
        {
            PieceDepartOption pieceDepClone = new PieceDepartOption();
            pieceDepClone.idp = this.idp;
            pieceDepClone.nomp = this.nomp;
            pieceDepClone.hauteur = this.hauteur;
            pieceDepClone.nom_code = this.nom_code;
            return pieceDepClone;
        }
    }
}

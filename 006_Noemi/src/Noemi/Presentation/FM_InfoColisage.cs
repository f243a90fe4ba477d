/*
 * Shows the result of a packing run in two read-only grids. The constructor stores the bd_Colisage
 * and the full piece collection. The Load handler reads them to fill one grid with a row per colis
 * and the other with a row per colis and piece pair. Header and background colours depend on
 * Constante.societe.
 */
using System;
using System.Windows.Forms;

using System;
using System.Windows.Forms;

using Noemi.Persistance;
using Noemi.Metier;


namespace Noemi.Presentation
{
    public partial class FM_InfoColisage : Form
    {
        bd_Colisage bdColisage;
        CollectionPiece Piece_collec_All;

        /// <summary>
        /// Constructeur
        /// </summary>
        public FM_InfoColisage(bd_Colisage bdColisage, CollectionPiece Piece_collec_All)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            
            // Only "EE" gets AliceBlue grid backgrounds and light blue headers; any other value
            // keeps the default background and gets beige headers.
            if (Constante.societe == "EE")
            {
                this.dataGridViewColis.BackgroundColor = System.Drawing.Color.AliceBlue;
                this.dataGridViewColis.ColumnHeadersDefaultCellStyle.BackColor = 
                    System.Drawing.Color.FromArgb(220, 230, 250);

                this.dataGridViewPiece.BackgroundColor = System.Drawing.Color.AliceBlue;
                this.dataGridViewPiece.ColumnHeadersDefaultCellStyle.BackColor = 
                    System.Drawing.Color.FromArgb(220, 230, 250);
            }
            else
            {
                this.dataGridViewColis.ColumnHeadersDefaultCellStyle.BackColor = 
                    System.Drawing.Color.FromArgb(245, 245, 215);
                this.dataGridViewPiece.ColumnHeadersDefaultCellStyle.BackColor = 
                    System.Drawing.Color.FromArgb(245, 245, 215);
            }


            this.bdColisage = bdColisage;
            this.Piece_collec_All = Piece_collec_All;
        }

        private void FM_InfoColisage_Load(object sender, EventArgs e)
        {
            // Rempllissage des colonnes colis
            foreach (Colis colis in bdColisage.listColis)
            {
                // Each colis needs at least one entry in listPieceColis, whose first piece names
                // the colis. The (int) casts truncate the scaled ratios, e.g. supplement 0.157
                // becomes 15.7, then 15.
                this.dataGridViewColis.Rows.Add(
                    colis.listPieceColis[0].reference,
                    colis.listPieceColis[0].designation,
                    (int) (colis.supplement * 100),
                    (int) (colis.maxRepartie*100)
                    );
            }

            // Rempllissage des pièces par colis
            foreach (Colis colis in bdColisage.listColis)
            {
                // Rows are grouped by colis, then follow the order of Piece_collec_All. A piece
                // missing from a colis's pieceColiser map gets no row for that colis.
                foreach (om_Piece piece in Piece_collec_All)
                {
                    int quantite;
                    if (colis.pieceColiser.TryGetValue(piece.Reference, out quantite))
                    {
                        // The third cell repeats the colis's first-piece designation so each row
                        // shows which colis the quantity belongs to.
                        this.dataGridViewPiece.Rows.Add(
                            piece.Reference,
                            piece.Designation,
                            colis.listPieceColis[0].designation,
                            quantite
                            );
                    }
                }
            }
        }
    }
}

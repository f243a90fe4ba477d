using System;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;

namespace Noemi.Presentation.Transport
{
    /// <summary>
    /// Transport of a packing structure: the crates and cradles it counts and the truck floor
    /// length they need, with the spacing between loads that the user can change.
    /// </summary>
    public partial class FM_Transport : Form
    {
        private ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
        private CollectionPiece Piece_collec_All;
        private Noemi.Metier.Transport transport;
        private bool isInit;

        public FM_Transport(CollectionPiece Piece_collec_All)
        {
            InitializeComponent();
            Utilitaires.ToolBox.initSocieteForm(this);
            this.Piece_collec_All = Piece_collec_All;
        }

        /// <summary>
        /// Shows this transport: its spacing and its result.
        /// </summary>
        public void initTransport(Noemi.Metier.Transport transport)
        {
            this.transport = transport;
            isInit = true;
            nud_Espacement.Value = Math.Max(nud_Espacement.Minimum, Math.Min(nud_Espacement.Maximum, (decimal)transport.EspacementCm));
            isInit = false;
            majTransport();
        }

        /// <summary>
        /// Recalculates after the part list changed and shows the result.
        /// </summary>
        public void majTransport()
        {
            if (transport == null)
                return;
            transport.calculerTransport();
            lb_ValMl.Text = transport.StrMl;
            dgv_Pieces.Rows.Clear();
            foreach (om_Piece piece in Piece_collec_All)
            {
                if (transport.refPieceTransport != null && transport.refPieceTransport.Contains(piece.Reference))
                {
                    dgv_Pieces.Rows.Add(piece.Reference, piece.Designation);
                }
            }
        }

        private void nud_Espacement_ValueChanged(object sender, EventArgs e)
        {
            if (isInit || transport == null)
                return;
            transport.EspacementCm = (double)nud_Espacement.Value;
            transport.saveEspacement();
            majTransport();
        }

        /// <summary>
        /// Closing only hides the window: the main window keeps it and shows it again.
        /// </summary>
        private void FM_Transport_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                Hide();
            }
        }

        private void bt_Fermer_Click(object sender, EventArgs e)
        {
            Hide();
        }
    }
}

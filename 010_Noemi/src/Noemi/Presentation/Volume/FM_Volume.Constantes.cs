/*
 * Holds the static resources shared by the volume form and the mesh classes: cursors loaded from
 * files in the resource folder, the images painted on mesh and diagonal controls, and the mesh
 * size tables. The size tables run in parallel. cmMailleSizes and mMailleSizes have one more entry
 * than strMailleSizes, a leading zero, so index i in them matches strMailleSizes[i - 1].
 */
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Volume
{
    /// <summary>
    /// FM_Volume est la Form qui represente un volume utile construit par Noemi
    /// </summary>
    public partial class FM_Volume : Form
    {
        //les curseur special pour le diagonales
        public static readonly Cursor cursor = Utilitaires.ToolBox.loadCursor(Constante.CheminResource + "\\cursor.cur");
        /// <summary>
        /// InfoDiag.majControlDiag(Rectangle) picks cursor_w when the diagonal's rectangle is at
        /// least as wide as it is tall, and cursor_h otherwise.
        /// </summary>
        public static readonly Cursor cursor_w = Utilitaires.ToolBox.loadCursor(Constante.CheminResource + "\\cursor_diag_w.cur");
        public static readonly Cursor cursor_h = Utilitaires.ToolBox.loadCursor(Constante.CheminResource + "\\cursor_diag_h.cur");

        //images utilisee
        public static readonly System.Drawing.Image imgSplh = Properties.Resources.splh;
        public static readonly System.Drawing.Image imgSplv = Properties.Resources.splv;
        public static readonly System.Drawing.Image imgNpl = Properties.Resources.npl;
        /// <summary>
        /// InfoDiag shows firm (non-palee) diagonals with dashed when the control is wider than 4
        /// px, and with dashed_h otherwise.
        /// </summary>
        public static readonly System.Drawing.Image dashed = Properties.Resources.dashed;
        public static readonly System.Drawing.Image dashed_h = Properties.Resources.dashed_h;
        public static readonly System.Drawing.Image imgEscalierh = Properties.Resources.escalier_h;
        public static readonly System.Drawing.Image imgEscalierv = Properties.Resources.escalier_v;
        public static readonly System.Drawing.Image imgEchelleh = Properties.Resources.echelle_h;
        public static readonly System.Drawing.Image imgEchellev = Properties.Resources.echelle_v;

        //les tailles de plancher possibles
        public static readonly string[] strTypeDeg = new string[] { "MD", "Poutre" };
        /// <summary>
        /// These labels use a comma as the decimal separator and are only displayed; InfoRangee
        /// reads them at idDimension - 1.
        /// </summary>
        public static readonly string[] strMailleSizes = new string[] { "0,35", "0,50", "0,70", "1,00", "1,50", "1,80", "2,00", "2,50", "3,00" };
        /// <summary>
        /// Index 0 holds zero. For example, an id of 3 gives 70 cm here, .7f in mMailleSizes and
        /// the label "0,70" at strMailleSizes[2].
        /// </summary>
        public static readonly int[] cmMailleSizes = new int[] { 0, 35, 50, 70, 100, 150, 180, 200, 250, 300 };
        public static readonly float[] mMailleSizes = new float[] { 0f, .35f, .5f, .7f, 1f, 1.5f, 1.8f, 2f, 2.5f, 3f };
    }
}

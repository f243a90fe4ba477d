using System.Drawing.Printing;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    public partial class FM_Tableau : Form
    {
        // extensions supportées
        private static readonly string[] _imgExts =
            { ".png", ".jpg", ".jpeg", ".bmp", ".gif" };
    }
}

using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Foot jack entry by altitude: the text box edits the foot altitude of the jack view model the parent sets as its DataContext, the text block shows the matching offset.
    /// </summary>
    public partial class UC_ReglageVerinAltimetriePied : UserControl
    {
        public UC_ReglageVerinAltimetriePied()
        {
            InitializeComponent();
        }
    }
}

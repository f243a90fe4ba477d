using System.Windows.Controls;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Foot jack entry by offset: the text box edits the foot offset of the jack view model the parent sets as its DataContext, the text block shows the matching altitude.
    /// </summary>
    public partial class UC_ReglageVerinDecalagePied : UserControl
    {
        public UC_ReglageVerinDecalagePied()
        {
            InitializeComponent();
        }
    }
}

/*
 * Empty view model with no state or commands; it supplies only ObservableObject change
 * notification.
 */
using CommunityToolkit.Mvvm.ComponentModel;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    internal class WindowAideViewModel : ObservableObject
    {
        public WindowAideViewModel() { }
    }
}

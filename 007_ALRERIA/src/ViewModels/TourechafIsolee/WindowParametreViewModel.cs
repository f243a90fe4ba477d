/*
 * Carries no properties or commands; a binding to it gets only ObservableObject's notification
 * support.
 */
using CommunityToolkit.Mvvm.ComponentModel;

namespace ALRERIA.ViewModels.TourechafIsolee
{
    internal class WindowParametreViewModel : ObservableObject
    {
        public WindowParametreViewModel() { }
    }
}

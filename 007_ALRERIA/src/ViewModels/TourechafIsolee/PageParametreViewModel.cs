/*
 * Declares an observable view model for the settings page with only an empty constructor and no
 * state.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;


namespace ALRERIA.ViewModels.TourechafIsolee {
    public class PageParametreViewModel : ObservableObject {
        public PageParametreViewModel() { }
    }
} 

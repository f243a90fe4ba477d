/*
 * Exposes four option toggles to the view and mirrors each one into an
 * IConfigurationTourechafIsolee model, so the view-model fields and the model flags stay equal.
 * Each setter raises PropertyChanging, stores the value locally, writes it to the model, then
 * raises PropertyChanged. The constructor that takes a model starts with altimetry and origin
 * point enabled. A command opens the settings window.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using Noemi.Metier.Interfaces.TourechafIsolee;
using ALRERIA.Views.TourechafIsolee;
using System.Windows.Input;

namespace ALRERIA.ViewModels.TourechafIsolee {
    public class PageOptionViewModel : ObservableObject {
        private IConfigurationTourechafIsolee model;
        private bool isAltimetrie = false;
        private bool isDecalage = false;
        private bool isPointOrigine = false;
        private bool isPointTopo = false;

        /// <summary>
        /// No equality check, so assigning the current value still raises both notifications and
        /// rewrites the model.
        /// </summary>
        public bool IsAltimetrie {
            get => isAltimetrie;
            set {
                OnPropertyChanging(nameof(IsAltimetrie));
                isAltimetrie = value;
                model.IsAltimetrie = value;
                OnPropertyChanged(nameof(IsAltimetrie));
            }
        }

        public bool IsDecalage {
            get => isDecalage;
            set {
                OnPropertyChanging(nameof(IsDecalage));
                isDecalage = value;
                model.IsDecalage = value;
                OnPropertyChanged(nameof(IsDecalage));
            }
        }

        public bool IsPointOrigine {
            get => isPointOrigine;
            set {
                OnPropertyChanging(nameof(IsPointOrigine));
                isPointOrigine = value;
                model.IsPointOrigine = value;
                OnPropertyChanged(nameof(IsPointOrigine));
            }
        }


        public bool IsPointTopo {
            get => isPointTopo;
            set {
                OnPropertyChanging(nameof(IsPointTopo));
                isPointTopo = value;
                model.IsPointTopo = value;
                OnPropertyChanged(nameof(IsPointTopo));
            }
        }
        /// <summary>
        /// Leaves model unset; the setters write through to model, so they depend on the other
        /// constructor.
        /// </summary>
        public PageOptionViewModel() {
            ShowParametreCommand = new RelayCommand(ShowParametre);

        }



        public PageOptionViewModel(IConfigurationTourechafIsolee _model) {
            model = _model;
            // Assigned through the properties rather than the fields so the model receives true as
            // well and bindings are notified.
            IsAltimetrie = true;
            IsPointOrigine = true;

            ShowParametreCommand = new RelayCommand(ShowParametre);
        }


        public ICommand ShowParametreCommand { get;}

        /// <summary>
        /// Each execution creates and shows a new non-modal window, so repeated clicks open several
        /// windows.
        /// </summary>
        private void ShowParametre() {
            WindowParametre windowParametre = new WindowParametre();
            windowParametre.Show();
        }



    }
}

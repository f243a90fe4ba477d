/*
 * Builds a family node of the library tree and wraps the family's items as type nodes, mirroring
 * the folder node's expand, select and name-filter logic. Expanding or collapsing updates only the
 * direct children's visibility, based on each child's IsFiltre flag. Selection is kept in a static
 * field shared by all family nodes, separate from the folder nodes' field, and is also passed to
 * the library page's single instance. The displayed Name removes a fixed list of range prefixes
 * and markers from the stored name.
 */
using ALRERIA.Interfaces.Bibliotheque;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows.Input;

namespace ALRERIA.ViewModels.Bibliotheque
{
    public class FamilleItemViewModel : ITreeItemViewModel, INotifyPropertyChanged
    {
        private bool _isVisible;

        public string ItemName { get; set; } // Propriété pour accéder au nom de l'élément
        public string ParentName { get; set; }
        public string PathFile { get; set; }
        public string PathImage { get; set; }

        public ObservableCollection<ITreeItemViewModel> Children { get; } = new ObservableCollection<ITreeItemViewModel>(); // Pour stocker les enfants

        public ICommand DoubleClickCommand { get; }

        /// <summary>
        /// From a folder model, only its families are read and each is wrapped as a
        /// DossierItemViewModel; subfolders are not added, and PathImage stays unset.
        /// </summary>
        public FamilleItemViewModel(IDossierItem model)
        {
            ItemName = model.Name;
            IsVisible = true;
            // Initialiser les enfants à partir du modèle
            foreach (var child in model.ListeFamille)
            {
                Children.Add(new DossierItemViewModel(child));
            }
            

            PathFile = model.PathFile;
        }

        /// <summary>
        /// Each family item becomes a type node; these are the only children a family built this
        /// way has.
        /// </summary>
        public FamilleItemViewModel(IFamilleItem model)
        {

            ItemName = model.Name;
            IsVisible = true;
            PathImage = model.PathImage;
            // Initialiser les enfants à partir du modèle
            foreach (var child in model.Items)
            {
                Children.Add(new TypeItemVueModel(child));
            }
            PathFile = model.PathFile;
        }

        /// <summary>
        /// Leaf node with no children.
        /// </summary>
        public FamilleItemViewModel(ITypeItem model)
        {
            ItemName = model.Name;
            IsVisible = true;
            PathImage = model.PathImage;
            PathFile = model.PathFile;
            PathImage = model.PathImage;
        }
        public bool IsVisible
        {
            get => _isVisible;
            set
            {
                if (_isVisible != value)
                {
                    _isVisible = value;
                    OnPropertyChanged(nameof(IsVisible));
                }
            }
        }

        /// <summary>
        /// The parent's HideChild shows this node on expand only when this flag is true.
        /// </summary>
        public bool IsFiltre { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        public string Name => filtrerAffichageNom(ItemName);

        private bool _isSelected;

        public bool IsSelected
        {
            get => _isSelected;
            set
            {
                if (_isSelected != value)
                {
                    _isSelected = value;
                    OnPropertyChanged(nameof(IsSelected));
                    // Only the change to true updates the shared selection and the library page;
                    // deselecting just notifies.
                    if (_isSelected)
                    {
                        SelectedItem = this; // Set the selected item in the parent view model
                        PageBibliothequeViewModel.INSTANCE.setSelectedItem(this);
                    }
                }
            }
        }
        /// <summary>
        /// Shared by every FamilleItemViewModel instance and distinct from
        /// DossierItemViewModel._selectedItem, so each node type remembers its own last selection.
        /// </summary>
        public static ITreeItemViewModel _selectedItem;
        public ITreeItemViewModel SelectedItem
        {
            get => _selectedItem;
            set
            {
                if (_selectedItem != value)
                {
                    _selectedItem = value;
                    OnSelectedItemChanged();
                }
            }
        }

        private bool _isExpanded;
        public bool IsExpanded
        {
            get => _isExpanded;
            set
            {
                if (_isExpanded != value)
                {
                    _isExpanded = value;
                    OnPropertyChanged(nameof(IsExpanded));
                    // Collapse hides every direct child; expand shows only those with IsFiltre
                    // true.
                    HideChild(_isExpanded);
                    OnPropertyChanged(nameof(IsVisible));

                }
            }
        }
        public string CodeArt => "";
        public void HideChild(bool visible)
        {
            foreach (var v in Children)
            {
                v.IsVisible = visible && v.IsFiltre;
            }
        }

        public void OnSelectedItemChanged()
        {
            // This method will be called whenever the selected item changes.
        }
        protected virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        public void interactionSelectItem(IGestionBibliotheque context, bool IsAccrocheNOEMI, int rotation, bool isMirrorX, bool isMirrorY, bool IsInsertionMultiple)
        {
        }
        /// <summary>
        /// Each listed string is removed wherever it occurs, not only at the start, and in list
        /// order. The order matters: "CRABESCAL_PUBLIC_Garde-corps" loses "CRABESCAL_PUBLIC_" first
        /// and becomes "Garde-corps", whereas removing "PUBLIC_" first would leave
        /// "CRABESCAL_Garde-corps". Short entries such as "TE_" also strip matching text from
        /// inside a name. A null name throws on Contains.
        /// </summary>
        public string filtrerAffichageNom(string nom)
        {
            string filtredString = nom;
            var filtre = new[] {"NOEMI_","ALSAZO_",
                                "CRABESCAL_CHANTIER_ACIER_","CRABESCAL_CHANTIER_ALU_","CRABESCAL_PUBLIC_","HELICRAB_",
                                "CRABETAI_",
                                "FP35_",
                                "FPA100_",
                                "PODIUM_",
                                " [INTERNE]", "TOEC_",
                                "MT_",
                                "ETAI_",
                                "TE_",
                                "ALPHI_",
                                "ETAIS_",
                                "POUTRELLE_",
                                "GCC_",
                                "CINTRE_",
                                "BELRIREL_",
                                "ESCACHAN_",
                                "PUBLIC_",
                                "CK800_",
                                "BACHE_",
                                "PLATO_",
                                "ELIB_",
                                "MINI_",
                                "TCOL_",
                                "DIVERS_"};
            foreach (var nomASupprimer in filtre)
            {
                if (filtredString.Contains(nomASupprimer))
                {
                    filtredString = filtredString.Replace(nomASupprimer, "");
                }
            }
            return filtredString;
        }

        public void ExecuteDoubleClick()
        {

        }
    }
}

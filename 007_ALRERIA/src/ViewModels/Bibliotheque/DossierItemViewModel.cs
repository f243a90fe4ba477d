/*
 * Builds one node of the library tree from a folder, family or type model and recursively wraps
 * its children as further tree nodes. The whole subtree is created eagerly in the constructors,
 * and Children is not changed afterwards. Expanding or collapsing a node rewrites the visibility
 * of its direct children. Selecting a node stores it in a static field shared by all folder nodes
 * and passes it to the library page's single instance. The displayed Name is derived from the
 * stored name on each read.
 */
using ALRERIA.Interfaces.Bibliotheque;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows.Input;

namespace ALRERIA.ViewModels.Bibliotheque
{
    public class DossierItemViewModel : ITreeItemViewModel, INotifyPropertyChanged
    {
        private bool _isVisible;

        public string DossierItemName { get; set; } // Propriété pour accéder au nom du DossierItem
        public string ParentName { get; set; }
        public string PathFile { get; set; }
        public string PathImage { get; set; }

        /// <summary>
        /// Filled only by the constructors; HideChild walks it to show or hide the direct children.
        /// </summary>
        public ObservableCollection<ITreeItemViewModel> Children { get; } = new ObservableCollection<ITreeItemViewModel>(); // Pour stocker les enfants

        public ICommand DoubleClickCommand { get; }

        /// <summary>
        /// For a folder, subfolders are added before families, so subfolders always appear first
        /// among this node's children; each child constructor recurses into its own children.
        /// </summary>
        public DossierItemViewModel(IDossierItem model)
        {
            DossierItemName = model.Name;
            IsVisible = true;
            PathImage = model.PathImage;
            // Initialiser les enfants à partir du modèle
            foreach (var child in model.ListeSousDossier)
            {
                Children.Add(new DossierItemViewModel(child));
            }
            foreach (var child in model.ListeFamille)
            {
                Children.Add(new FamilleItemViewModel(child));
            }
            PathFile = model.PathFile;
        }

        /// <summary>
        /// Wraps a family as a folder-style node; each family item becomes a type node.
        /// </summary>
        public DossierItemViewModel(IFamilleItem model)
        {
            
            DossierItemName = model.Name;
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
        /// Leaf node: a type has no children.
        /// </summary>
        public DossierItemViewModel(ITypeItem model)
        {
            DossierItemName = model.Name;
            IsVisible = true;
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
        /// Read by the parent's HideChild: a node is shown on expand only when this flag is true.
        /// </summary>
        public bool IsFiltre { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Recomputed on every read, e.g. "Coffrage [INTERNE]" displays as "Coffrage".
        /// </summary>
        public string Name => filtrerAffichageNom(DossierItemName);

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
                    // Only the change to true selects the node; clearing the flag just raises the
                    // change notification.
                    if (_isSelected)
                    {
                        SelectedItem = this; // Set the selected item in the parent view model
                        PageBibliothequeViewModel.INSTANCE.setSelectedItem(this);

                    }
                }
            }
        }
        /// <summary>
        /// Static, so one value is shared by every DossierItemViewModel; setting SelectedItem on
        /// any instance changes what all of them return. FamilleItemViewModel keeps its own
        /// separate static.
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
                    // Only direct children are updated; grandchildren keep their own visibility.
                    HideChild(_isExpanded);
                    OnPropertyChanged(nameof(IsVisible));

                }
            }
        }
        public string CodeArt => "";
        /// <summary>
        /// Collapsing (false) hides every child; expanding (true) shows only children whose
        /// IsFiltre is true, e.g. two children flagged true and false give visible and hidden.
        /// </summary>
        public void HideChild(bool visible)
        {
            foreach(var v in Children)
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

        /// <summary>
        /// Removes every occurrence of " [INTERNE]", including its leading space. A null name
        /// throws on Contains.
        /// </summary>
        public string filtrerAffichageNom(string nom)
        {
            string filtredString = nom;
            var filtre = new[]{" [INTERNE]"};
            foreach(var nomASupprimer in filtre)
            {
                if (filtredString.Contains(nomASupprimer))
                {
                    filtredString = filtredString.Replace(nomASupprimer, "");
                }
            }
            return filtredString;
        }

        public void interactionSelectItem(IGestionBibliotheque context, bool IsAccrocheNOEMI, int rotation, bool isMirrorX, bool isMirrorY, bool IsInsertionMultiple)
        {

        }

        public void ExecuteDoubleClick()
        {

        }
    }
}

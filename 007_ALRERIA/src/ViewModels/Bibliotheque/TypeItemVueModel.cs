/*
 * Represents one library entry in the tree and performs its insertion. Each constructor copies
 * names and paths from a type, family or folder model, and the family and folder constructors also
 * build child view models. Selection is shared: the static _selectedItem holds the last selected
 * item for all instances. Setting IsSelected to true stores the item there and reports it to the
 * page's INSTANCE, which loads the preview. Insertion, whether from the page or a double-click,
 * reads that shared selection, converts the rotation to radians and asks the context to insert the
 * piece.
 */
using CommunityToolkit.Mvvm.Input;
using ALRERIA.Interfaces.Bibliotheque;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Input;

namespace ALRERIA.ViewModels.Bibliotheque
{
    public class TypeItemVueModel : ITreeItemViewModel, INotifyPropertyChanged
    {
        private bool _isVisible;
        private bool _isSelected;
        /// <summary>
        /// Static, so one selection is shared by every instance; it is written through
        /// SelectedItem.
        /// </summary>
        public static ITreeItemViewModel _selectedItem;
        private bool _isExpanded;

        public string ItemName { get; set; }
        public string CodeArt { get; set; }

        public string ParentName { get; set; }

        public string PathFile { get; set; }
        public string PathImage { get; set; }
        public ObservableCollection<ITreeItemViewModel> Children { get; } = new ObservableCollection<ITreeItemViewModel>();
        public ICommand DoubleClickCommand { get; }

        public bool IsVisible
        {
            get { return _isVisible; }
            set
            {
                if (_isVisible != value)
                {
                    _isVisible = value;
                    OnPropertyChanged(nameof(IsVisible));
                }
            }
        }

        public bool IsFiltre { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// ParentName becomes the family's name, or stays null when the type has no family, which
        /// later prevents insertion.
        /// </summary>
        public TypeItemVueModel(ITypeItem model)
        {
            ItemName = model.Name;
            CodeArt = model.CodeArt;
            IsVisible = true;

            DoubleClickCommand = new RelayCommand(ExecuteDoubleClick);

            if (model.Famille != null)
            {
                ParentName = model.Famille.Name;
            }
            

            PathFile = model.PathFile;
            PathImage = model.PathImage;
        }

        /// <summary>
        /// ParentName equals the item's own name; CodeArt and PathImage stay null.
        /// </summary>
        public TypeItemVueModel(IFamilleItem model)
        {
            ItemName = model.Name;
            ParentName = model.Name;
            IsVisible = true;

            DoubleClickCommand = new RelayCommand(ExecuteDoubleClick);
            foreach (var item in model.Items)
            {
                Children.Add(new FamilleItemViewModel(item));
            }

            PathFile = model.PathFile;
        }
        /// <summary>
        /// Builds one DossierItemViewModel child per entry of ListeFamille; ParentName equals the
        /// item's own name.
        /// </summary>
        public TypeItemVueModel(IDossierItem model)
        {
            ItemName = model.Name;
            ParentName = model.Name;
            IsVisible = true;

            DoubleClickCommand = new RelayCommand(ExecuteDoubleClick);

            foreach (var item in model.ListeFamille)
            {
                Children.Add(new DossierItemViewModel(item));
            }
            PathFile = model.PathFile;
        }
        public string Name => ItemName;

        public bool IsSelected
        {
            get { return _isSelected; }
            set
            {
                if (_isSelected != value)
                {
                    _isSelected = value;
                    OnPropertyChanged(nameof(IsSelected));

                    // Only a change to true propagates; deselecting leaves the shared selection
                    // and the page's preview untouched.
                    if (_isSelected == true)
                    {
                        SelectedItem = this;
                        PageBibliothequeViewModel.INSTANCE.setSelectedItem(this);
                    }
                }
            }
        }

        public ITreeItemViewModel SelectedItem
        {
            get { return _selectedItem; }
            set
            {
                if (_selectedItem != value)
                {
                    _selectedItem = value;
                    OnSelectedItemChanged();
                }
            }
        }

        public bool IsExpanded
        {
            get { return _isExpanded; }
            set
            {
                if (_isExpanded != value)
                {
                    _isExpanded = value;
                    OnPropertyChanged(nameof(IsExpanded));
                }
            }
        }

        public void OnSelectedItemChanged()
        {
            
        }

        protected virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        /// <summary>
        /// Acts on the shared selection, not on this instance. Example: a rotation of 180 gives rad
        /// of about 3.1416. Nothing is inserted when no item was selected or when its ParentName is
        /// null or empty.
        /// </summary>
        public void interactionSelectItem(IGestionBibliotheque context, bool IsAccrocheNOEMI, int rotation,  bool isMirrorX, bool isMirrorY,  bool isInsertionMultiple)
        {
            if (_selectedItem != null)
            {
                float rad = (float)((rotation) * Math.PI / 180.0);
                if (!string.IsNullOrEmpty(_selectedItem.ParentName))
                {
                    context.InsertPiece(_selectedItem.ParentName, _selectedItem.Name, _selectedItem.PathFile, IsAccrocheNOEMI, rad, isMirrorX, isMirrorY, isInsertionMultiple);
                }                
            }
        }

        /// <summary>
        /// Inserts whatever the page currently has selected, using the page's options.
        /// </summary>
        public void ExecuteDoubleClick()
        {
            PageBibliothequeViewModel.INSTANCE.InsertItem();
            
        }
    }
}

/*
 * Backs a library page. It loads the library root from the IGestionBibliotheque context and wraps
 * it as the single top tree node. It lets the user filter that tree by text, select a type, see
 * its preview image and insert it with the chosen snapping, rotation, mirror and
 * multiple-insertion options. Typing in SearchText drives the flow: FilterItems snapshots
 * visibility into dicVisible on the first search and hides or shows nodes, then SelectFirstItem
 * picks the first visible type. Tree items call back through the static INSTANCE when selected or
 * double-clicked, so the page must be constructed before any item is selected.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using ALRERIA.Interfaces.Bibliotheque;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows.Input;
using System.Windows.Media.Imaging;

namespace ALRERIA.ViewModels.Bibliotheque
{
    public class PageBibliothequeViewModel : ObservableObject
    {
        /// <summary>
        /// Library root fetched by remplirListeBib; the constructor wraps it in a
        /// DossierItemViewModel, which becomes the only entry of TreeItems.
        /// </summary>
        public IDossierItem root;
        private IGestionBibliotheque context;
        public ObservableCollection<ITreeItemViewModel> TreeItems { get; } = new ObservableCollection<ITreeItemViewModel>();

        /// <summary>
        /// Backing field for SelectedItem; the search code writes it directly, bypassing
        /// SetProperty, and then raises the change notification itself.
        /// </summary>
        public ITreeItemViewModel _selectedItem;
        /// <summary>
        /// Visibility of each node before a search began, keyed by Name; null whenever no search is
        /// active. Nodes sharing a Name share one entry, and the last one visited wins.
        /// </summary>
        private Dictionary<string, bool> dicVisible;


        public ICommand ItemClickedCommand { get; }


        public ITreeItemViewModel SelectedItem
        {
            get => _selectedItem;
            set => SetProperty(ref _selectedItem, value);
        }

        /// <summary>
        /// The three overloads are chosen by the argument's static type and differ only in the
        /// preview extension appended to PathImage: ".jpg" for family and type items, ".png" for
        /// folder items. A missing or unreadable file leaves FileIcon null.
        /// </summary>
        public void setSelectedItem(FamilleItemViewModel selectedItem)
        {
            SelectedItem = selectedItem;
            FileIcon = getPreviewImage(selectedItem.PathImage+".jpg");
        }

        public void setSelectedItem(DossierItemViewModel selectedItem)
        {
            SelectedItem = selectedItem;
            FileIcon = getPreviewImage(selectedItem.PathImage + ".png");
        }

        public void setSelectedItem(TypeItemVueModel selectedItem)
        {
            SelectedItem = selectedItem;
            FileIcon = getPreviewImage(selectedItem.PathImage + ".jpg");
        }

        /// <summary>
        /// Eight move buttons, filled by remplirListeButtons, which the constructor does not call.
        /// </summary>
        public ObservableCollection<System.Windows.Input.ICommand> ButtonsCommandDeplacement { get; } = new ObservableCollection<System.Windows.Input.ICommand>();

        private bool _isAccrocheNOEMI;
        /// <summary>
        /// Set to true in the constructor; passed through to insertion as the snapping flag.
        /// </summary>
        public bool IsAccrocheNOEMI
        {
            get => _isAccrocheNOEMI;
            set
            {
                if (_isAccrocheNOEMI != value)
                {
                    _isAccrocheNOEMI = value;
                    OnPropertyChanged(nameof(IsAccrocheNOEMI));
                }
            }
        }


        private bool _isInsertionMultiple;
        public bool IsInsertionMultiple
        {
            get => _isInsertionMultiple;
            set
            {
                if (_isInsertionMultiple != value)
                {
                    _isInsertionMultiple = value;
                    OnPropertyChanged(nameof(IsInsertionMultiple));
                }
            }
        }

        private int _rotation;
        /// <summary>
        /// Angle in degrees; the selected item converts it to radians before inserting, so 90
        /// becomes about 1.5708.
        /// </summary>
        public int Rotation
        {
            get => _rotation;
            set
            {
                if (_rotation != value)
                {
                    _rotation = value;
                    OnPropertyChanged(nameof(Rotation));
                }
            }
        }

        private bool _isMirrorX;
        public bool IsMirrorX
        {
            get => _isMirrorX;
            set
            {
                if (_isMirrorX != value)
                {
                    _isMirrorX = value;
                    OnPropertyChanged(nameof(IsMirrorX));
                }
            }
        }

        private bool _isMirrorY;
        public bool IsMirrorY
        {
            get => _isMirrorY;
            set
            {
                if (_isMirrorY != value)
                {
                    _isMirrorY = value;
                    OnPropertyChanged(nameof(IsMirrorY));
                }
            }
        }
        private string _searchText;
        public ObservableCollection<System.Windows.Input.ICommand> ButtonsCommandInsert { get; } = new ObservableCollection<System.Windows.Input.ICommand>();

        public string SearchText
        {
            get => _searchText;
            set
            {
                // Order matters: the tree is filtered before SelectFirstItem because that method
                // only picks visible type nodes. _selectedItem is cleared first so the new search
                // can replace the old choice. Since the field is written directly, the
                // SelectedItem change is announced by hand.
                if (_searchText != value)
                {
                    _searchText = value;
                    OnPropertyChanged(nameof(SearchText));
                    FilterItems();
                    _selectedItem = null;
                    SelectFirstItem();
                    OnPropertyChanged(nameof(SelectedItem));
                    OnPropertyChanged("IsSelected");
                }
            }
        }

        /// <summary>
        /// Last constructed page; TypeItemVueModel reaches it to report a selection and to insert
        /// on double-click.
        /// </summary>
        public static PageBibliothequeViewModel INSTANCE;

        /// <summary>
        /// Filters the tree in place. When no snapshot exists, every node's IsVisible is first
        /// saved into dicVisible so the pre-search state can be restored. A null or empty search
        /// text restores every node from the snapshot and drops it, so the next search takes a
        /// fresh one. Otherwise each root is filtered recursively.
        /// </summary>
        private void FilterItems()
        {
            if (dicVisible == null)
            {
                dicVisible = new Dictionary<string, bool>();
                foreach (var item in TreeItems)
                {
                    dicVisible[item.Name] = item.IsVisible;
                    SaveInitialStateRecursively(item);
                }
            }

            if (string.IsNullOrEmpty(SearchText))
            {
                foreach (var item in TreeItems)
                {
                    ResetToInitialStateRecursively(item);
                }

                dicVisible = null;

                return;
            }

            foreach (var item in TreeItems)
            {
                FilterItemRecursive(item);
            }
        }

        /// <summary>
        /// Depth-first save of IsVisible for a node and all its descendants.
        /// </summary>
        private void SaveInitialStateRecursively(ITreeItemViewModel item)
        {
            dicVisible[item.Name] = item.IsVisible;
            if (item.Children.Count > 0)
            {
                foreach (var child in item.Children)
                {
                    SaveInitialStateRecursively(child);
                }
            }
        }

        /// <summary>
        /// Restores a node from the snapshot, defaulting to visible when its Name was not recorded,
        /// and marks it IsFiltre. Children are restored before the parent, because a parent is
        /// expanded only if at least one restored child is visible.
        /// </summary>
        private void ResetToInitialStateRecursively(ITreeItemViewModel item)
        {
            if (dicVisible != null && dicVisible.ContainsKey(item.Name))
            {
                item.IsVisible = dicVisible[item.Name];
            }
            else
            {
                item.IsVisible = true;
            }
            item.IsFiltre = true;
            if (item.Children.Count > 0)
            {
                foreach (var child in item.Children)
                {
                    ResetToInitialStateRecursively(child);
                }

                item.IsExpanded = item.Children.Any(c => c.IsVisible);
            }
        }

        /// <summary>
        /// Shows a node and its whole subtree when its Name contains the search text, ignoring
        /// case. Otherwise it filters the children first and keeps the node only if some child
        /// stayed visible. Example: searching "vis" in Root &gt; Famille "Vis" &gt; types shows all
        /// the family's types whatever their names, and Root stays visible and expanded because one
        /// child is visible. A non-matching leaf is hidden.
        /// </summary>
        private void FilterItemRecursive(ITreeItemViewModel item)
        {
            if (item.Name.IndexOf(SearchText, StringComparison.OrdinalIgnoreCase) >= 0 ||  (item is FamilleItemViewModel && ((FamilleItemViewModel)item).Name.IndexOf(SearchText, StringComparison.OrdinalIgnoreCase) >= 0))
            {
                // Item matches the search text, so make it visible
                ShowEntireFamily(item);
                item.IsVisible = true;
                item.IsExpanded = true;
            }
            else
            {
                // Check child items recursively
                bool anyChildVisible = false;
                foreach (var child in item.Children)
                {
                    FilterItemRecursive(child);
                    if (child.IsVisible)
                        anyChildVisible = true;
                }

                // Set the visibility and expansion of the current item based on the visibility of children
                item.IsVisible = anyChildVisible;
                item.IsExpanded = anyChildVisible;
            }
        }

        /// <summary>
        /// Forces a node and all its descendants visible and expanded, so a matching family shows
        /// every type under it.
        /// </summary>
        private void ShowEntireFamily(ITreeItemViewModel item)
        {
            item.IsVisible = true;
            item.IsExpanded = true;
            
            foreach (var child in item.Children)
            {
                ShowEntireFamily(child);
            }
        }

        /// <summary>
        /// Only while a search is active, picks the first visible type node in depth-first order,
        /// starting below the top-level nodes. Nothing is selected when no type matches.
        /// </summary>
        private void SelectFirstItem()
        {
            if (!string.IsNullOrEmpty(SearchText))
            {
                {
                    foreach (ITreeItemViewModel treeItemView in TreeItems)
                    {
                        foreach (var treeItem in treeItemView.Children)
                        {
                            if (_selectedItem == null)
                            {
                                SelectFirstItemRec(treeItem);
                            }

                        }

                    }
                }
            }
        }

        /// <summary>
        /// Folder and family nodes are descended into whether visible or not; only a type node's
        /// own IsVisible decides. Setting IsSelected on the found type runs its setter, which
        /// reports back to setSelectedItem and loads the preview.
        /// </summary>
        private void SelectFirstItemRec(ITreeItemViewModel noeud)
        {
            if (noeud is TypeItemVueModel)
            {
                if (noeud.IsVisible == true && _selectedItem == null)
                {
                    _selectedItem = noeud;
                    _selectedItem.IsSelected = true;
                    return;
                }
            }
            else
            {
                if(_selectedItem == null)
                {
                    foreach (var treeItem in noeud.Children)
                    {
                        if(_selectedItem == null)
                        {
                            SelectFirstItemRec(treeItem);
                        }
                        
                    }
                }
            }
        }
        #region Code Pour la recherche
        /// <summary>
        /// Records IsVisible for a node and its subtree into dicVisible, which must already exist.
        /// </summary>
        private void createDicVisibleRec(ITreeItemViewModel noeud)
        {
            dicVisible[noeud.Name] = noeud.IsVisible;

            foreach (var child in noeud.Children)
            {
                createDicVisibleRec(child);
            }
        }

        /// <summary>
        /// Post-order filter. A type node is kept when its Name contains the search text or its
        /// CodeArt starts with it, both compared in upper case. After the children are processed,
        /// family and folder nodes are kept, marked IsFiltre and expanded only if a child is
        /// visible. SearchText must not be null. Example: with "AB", a type coded "ABC-1" is kept,
        /// while one coded "XAB" is hidden unless its name contains "AB".
        /// </summary>
        public void filtreParcourRec(ITreeItemViewModel noeud)
        {

            if (noeud is TypeItemVueModel)
            {
                //filtre par nom
                if (noeud.Name.ToUpper().Contains(SearchText.ToUpper()) ||  noeud.CodeArt.ToUpper().StartsWith(SearchText.ToUpper()))
                {
                    noeud.IsVisible = true;
                    noeud.IsFiltre = true;
                    noeud.IsExpanded = true;
                }
                else
                {
                    noeud.IsVisible = false;
                    noeud.IsExpanded = false;
                    noeud.IsFiltre = false;
                }
            }
            foreach (var item in noeud.Children)
            {
                filtreParcourRec(item);
            }


            if (noeud is FamilleItemViewModel || noeud is DossierItemViewModel)
            {
                bool visible = false;
                // Vérifier si l'un des enfants est visible
                foreach (var child in noeud.Children)
                {
                    visible |= child.IsVisible;
                }

                // Mettre à jour la visibilité de l'élément actuel
                noeud.IsVisible = visible;
                noeud.IsFiltre = visible;
                noeud.IsExpanded = visible;
            }
        }

        /// <summary>
        /// Restores visibility only when the search text is empty, and then needs dicVisible to be
        /// set. Returns the node's IsVisible. The node expands when it was missing from the
        /// snapshot or when any child returned true. For example, a recorded hidden folder whose
        /// children are all hidden stays collapsed. With a non-empty search it changes nothing and
        /// only reports IsVisible.
        /// </summary>
        public bool ReinitTreeRec(ITreeItemViewModel noeud)
        {
            bool visible = false;
            if (SearchText == null || SearchText == "")
            {
                if (dicVisible.ContainsKey(noeud.Name))
                {
                    noeud.IsVisible = dicVisible[noeud.Name];
                }
                else
                {
                    noeud.IsVisible = true;
                    visible = true;
                }
                noeud.IsFiltre = true;

                foreach (var child in noeud.Children)
                {

                    visible |= ReinitTreeRec(child);

                }

                noeud.IsExpanded = visible;
            }

            return noeud.IsVisible;
        }


        


        #endregion



        /// <summary>
        /// Order matters: the root must be loaded before it is wrapped, and the tree must exist
        /// before filtrerFirstTime sets the initial visibility. The option fields are set directly,
        /// so no notifications are raised.
        /// </summary>
        public PageBibliothequeViewModel(IGestionBibliotheque context)
        {
            this.context = context;
            remplirListeBib();
            TreeItems.Add(new DossierItemViewModel(this.root));

            filtrerFirstTime(true);

            _rotation = 0;

            INSTANCE = this;
            _isAccrocheNOEMI = true;
            _isInsertionMultiple = true;
            InsertCommand = new RelayCommand(Insert);
        }

        public void remplirListeBib()
        {
            this.root = context.GetRootBib();
        }

        /// <summary>
        /// Each button only writes its label to the console.
        /// </summary>
        public void remplirListeButtons()
        {
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Deplacer")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 2")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 3")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 4")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 5")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 6")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 7")));
            ButtonsCommandDeplacement.Add(new RelayCommand(() => ExecuteCommand("Command 8")));

            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 1")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 2")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 3")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 4")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 5")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 6")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 7")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 8")));
            ButtonsCommandInsert.Add(new RelayCommand(() => ExecuteCommand("Command 9")));
        }

        private void ExecuteCommand(string commandName)
        {
            Console.WriteLine("Command executed: " + commandName);
        }

        /// <summary>
        /// Sets the initial visibility. Top-level nodes take the given flag, their direct children
        /// are always shown, and every deeper node is hidden. All nodes are marked IsFiltre.
        /// </summary>
        public void filtrerFirstTime(bool visible)
        {
            foreach (ITreeItemViewModel treeItemView in TreeItems)
            {
                treeItemView.IsVisible = visible;
                treeItemView.IsFiltre = true;
                foreach (var treeItem in treeItemView.Children)
                {
                    filtrerFirstTimeRec(treeItem, true);

                }
            }
        }

        /// <summary>
        /// Only the first call uses the given flag; descendants are always passed false.
        /// </summary>
        public void filtrerFirstTimeRec(ITreeItemViewModel child, bool visible)
        {
            child.IsVisible = visible;
            child.IsFiltre = true;
            foreach (var item in child.Children)
            {
                filtrerFirstTimeRec(item, false);
            }
        }

        public ICommand InsertCommand { get; }


        /// <summary>
        /// Cancels any running operation in the context before inserting the selection.
        /// </summary>
        private void Insert()
        {
            context.cancelOperation();

            InsertItem();
        }

        /// <summary>
        /// Does nothing when nothing is selected; otherwise it passes the current options to the
        /// selected item, which performs the insertion.
        /// </summary>
        public void InsertItem()
        {
            if (_selectedItem != null)
            {
                _selectedItem.interactionSelectItem(context, IsAccrocheNOEMI, Rotation, IsMirrorX, IsMirrorY, IsInsertionMultiple);
            }

        }
        /// <summary>
        /// OnLoad caching reads the whole image during EndInit, so the image stays usable after the
        /// using block closes the stream. Any failure, such as a missing file or undecodable data,
        /// is written to the console and yields null.
        /// </summary>
        public BitmapImage getPreviewImage(string filePath)
        {
            BitmapImage bitmapImage = new BitmapImage();
            try
            {
                using (FileStream stream = File.OpenRead(filePath))
                {
                    bitmapImage.BeginInit();
                    bitmapImage.CacheOption = BitmapCacheOption.OnLoad;
                    bitmapImage.StreamSource = stream;

                    bitmapImage.EndInit();
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("Error loading BitmapImage: " + ex.Message);
                bitmapImage = null;
            }
            return bitmapImage;
        }

        private BitmapImage _fileIcon;
        /// <summary>
        /// Raises the change notification on every set, even when the image is unchanged.
        /// </summary>
        public BitmapImage FileIcon
        {
            get => _fileIcon;
            set
            {
                _fileIcon = value;
                OnPropertyChanged(nameof(FileIcon));
            }
        }

    }

}

/*
 * A node of a bindable library tree that raises PropertyChanged and exposes Children, expansion,
 * selection, visibility, filter state and a DoubleClickCommand.
 */
using ALRERIA.Interfaces.Bibliotheque;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Input;

namespace ALRERIA.ViewModels.Bibliotheque
{
    public interface ITreeItemViewModel : INotifyPropertyChanged
    {
        string Name { get; }

        string CodeArt { get; }

        string ParentName { get; }

        string PathFile { get; set; }

        bool IsFiltre { get; set; }

        bool IsVisible { get; set; }

        ObservableCollection<ITreeItemViewModel> Children { get; }

        bool IsExpanded { get; set; }

        bool IsSelected { get; set; }

        void OnSelectedItemChanged();

        ITreeItemViewModel SelectedItem { get; set; }

        ICommand DoubleClickCommand { get; }

        void ExecuteDoubleClick();

        /// <summary>
        /// Takes an IGestionBibliotheque context and the insertion options; rotation is an int
        /// here, while InsertPiece takes a float, so it widens implicitly when passed on.
        /// </summary>
        void interactionSelectItem(IGestionBibliotheque context, bool IsAccrocheBELSALIX, int rotation, bool isMirrorX, bool isMirrorY, bool IsInsertionMultiple);
    }
}

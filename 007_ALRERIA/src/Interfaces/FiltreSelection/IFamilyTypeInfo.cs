/*
 * A family node of a two-level checkable list, holding its ITypeInfo children; OnPropertyChanged
 * is public, and a setter calling it with no argument gets its own name through CallerMemberName.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace ALRERIA.Interfaces.FiltreSelection
{

    public interface IFamilyTypeInfo : INotifyPropertyChanged
    {
        string FamilyName { get; set; }
        List<ITypeInfo> Types { get; set; }
        bool IsChecked { get; set; }
        void UpdateFamilyCheckedState();
        void OnPropertyChanged([CallerMemberName] string propertyName = null);
    }
}

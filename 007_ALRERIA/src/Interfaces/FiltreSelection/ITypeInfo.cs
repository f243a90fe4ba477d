/*
 * A type leaf with a Count and a check state, linked to its Parent family; UpdateFromFamily
 * receives the check value from outside.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace ALRERIA.Interfaces.FiltreSelection
{

    public interface ITypeInfo : INotifyPropertyChanged
    {
        string TypeName { get; set; }
        int Count { get; set; }
        bool IsChecked { get; set; }
        IFamilyTypeInfo Parent { get; set; }
        void UpdateFromFamily(bool isChecked);
        void OnPropertyChanged([CallerMemberName] string propertyName = null);
    }
}

using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using ALRERIA.Interfaces.FiltreSelection;

namespace VALRATIA
{
    /// <summary>A family of the selection and its types (see TypeInfo).</summary>
    public class FamilyTypeInfo : IFamilyTypeInfo
    {
        private bool _isChecked;

        public string FamilyName { get; set; }
        public List<ITypeInfo> Types { get; set; } = new List<ITypeInfo>();

        public bool IsChecked
        {
            get { return _isChecked; }
            set
            {
                if (_isChecked != value)
                {
                    _isChecked = value;
                    OnPropertyChanged("IsChecked");
                }
            }
        }

        /// <summary>The family is checked when all its types are.</summary>
        public void UpdateFamilyCheckedState()
        {
            IsChecked = Types.All(t => t.IsChecked);
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public void OnPropertyChanged(string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}

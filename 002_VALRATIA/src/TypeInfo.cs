/*
 * Checkbox item for one family type in the selection filter window; it raises PropertyChanged so
 * the bound view updates.
 */
using ALRERIA.Interfaces.FiltreSelection;

namespace VALRATIA
{
  public class TypeInfo : ITypeInfo, System.ComponentModel.INotifyPropertyChanged
  {
    private bool _isChecked;
    /// <summary>
    /// Set while a change is being announced; the setter ignores writes made by PropertyChanged
    /// handlers during that time, which prevents recursion.
    /// </summary>
    private bool _isUpdating;

    public string TypeName { get; set; }
    public int Count { get; set; }

    public bool IsChecked
    {
      get { return _isChecked; }
      set
      {
        if (_isChecked != value && !_isUpdating)
        {
          _isUpdating = true;
          _isChecked = value;
          OnPropertyChanged("IsChecked");
          _isUpdating = false;
        }
      }
    }

    public IFamilyTypeInfo Parent { get; set; }

    /// <summary>
    /// Lets the parent family push its state without going through the setter's reentrancy check.
    /// </summary>
    public void UpdateFromFamily(bool isChecked)
    {
      if (_isChecked != isChecked)
      {
        _isUpdating = true;
        _isChecked = isChecked;
        OnPropertyChanged("IsChecked");
        _isUpdating = false;
      }
    }

    public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

    public void OnPropertyChanged(string propertyName)
    {
      PropertyChanged?.Invoke(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
    }
  }
}

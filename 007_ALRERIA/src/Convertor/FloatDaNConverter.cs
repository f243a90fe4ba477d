using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace ALRERIA.Convertor
{
    /// <summary>
    /// Appends " daN" for display. Reading back only succeeds when the suffix is present.
    /// </summary>
    public class FloatDaNConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return value.ToString() + " daN";
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Text without " daN", such as a bare number, falls through and returns UnsetValue, so
            // the bound force keeps its value.
            if (value is string str && str.Contains(" daN"))
            {
                str = str.Replace(" daN", "").Trim();
                if (float.TryParse(str, out float result))
                {
                    return result;
                }
            }
            return DependencyProperty.UnsetValue;
        }
    }
}

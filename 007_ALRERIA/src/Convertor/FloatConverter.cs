using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace ALRERIA.Convertor
{
    /// <summary>
    /// Shows floats with at most three decimals and reads user text back, accepting a comma or a
    /// point as the decimal separator.
    /// </summary>
    public class FloatConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is float)
            {
                // "0.###" drops trailing zeros, so 2.5f shows as "2.5" and 1.23456f as "1.235" in
                // a culture that uses a point.
                return ((float)value).ToString("0.###", CultureInfo.CurrentCulture);
            }
            return value?.ToString() ?? "";
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is string str)
            {
                // Remplacer les virgules par des points pour l'analyse
                str = str.Replace(',', '.');

                // Parsing with the invariant culture after the replace makes "1,5" and "1.5" both
                // give 1.5.
                if (float.TryParse(str, System.Globalization.NumberStyles.Any, CultureInfo.InvariantCulture, out float result))
                {
                    return result;
                }
            }
            // Si la conversion échoue, on retourne UnsetValue pour éviter de réinitialiser la TextBox
            return DependencyProperty.UnsetValue;
        }
    }
}

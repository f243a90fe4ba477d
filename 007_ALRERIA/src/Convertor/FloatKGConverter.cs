/*
 * Formats a mass in kilograms as text for a WPF binding and reads it back; values above 1000 kg
 * show in tonnes, and ConvertBack multiplies tonnes by 1000 so the source always gets kilograms.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace ALRERIA.Convertor
{
    public class FloatKGConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The test is strictly above 1000, so 1000 shows as "1000 kg", while 2345.6 becomes
            // 2.3456 and rounds to "2.35 t".
            if (value is float && (float)value > 1000)
            {
                return Math.Round((float)value / 1000, 2) + " t";
            }
            else if (value is float)
            {
                return Math.Round((float)value, 1) + " kg";
            }
            return value.ToString() + " kg";
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is string str)
            {
                // Any text holding " t" is read as tonnes, so "2.35 t" returns 2350.
                if (str.Contains(" t"))
                {
                    str = str.Replace(" t", "").Trim();
                    if (float.TryParse(str, out float result))
                    {
                        return result * 1000; // Convert tons to kilograms
                    }
                }
                else
                {
                    // Both " Kg" and " kg" are stripped, so a bare number is taken as kilograms.
                    str = str.Replace(" Kg", "").Replace(" kg", "").Trim();
                    if (float.TryParse(str, out float result))
                    {
                        return result; // Return as is if in kg
                    }
                }
            }
            // Text that does not parse gives UnsetValue, so the bound mass keeps its value.
            return DependencyProperty.UnsetValue;
        }
    }
}

/*
 * Refuses blank input and any text that float.TryParse cannot read with the current culture,
 * giving a French message for each case.
 */
using System.Globalization;
using System.Windows.Controls;

namespace ALRERIA.Convertor
{
    public class FloatValidationRule : ValidationRule
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            if (string.IsNullOrWhiteSpace(value.ToString()))
            {
                return new ValidationResult(false, "L'entrée ne peut pas être vide.");
            }

            // With no culture argument the current culture is used, so the decimal separator
            // depends on the user's settings.
            if (float.TryParse(value.ToString(), out _))
            {
                return ValidationResult.ValidResult;
            }
            else
            {
                return new ValidationResult(false, "Veuillez entrer un nombre valide.");
            }
        }
    }
}

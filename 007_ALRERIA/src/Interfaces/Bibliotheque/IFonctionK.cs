/*
 * Two operations: insererElem, taking one option string and three flags, and cancelOperation.
 */
namespace ALRERIA.Interfaces.Bibliotheque
{
    public interface IFonctionK
    {
        void insererElem(string optionMoise, bool IsChecked25df, bool IsCheckedOption3Metres, bool IsCheckede27);

        void cancelOperation();
    }
}

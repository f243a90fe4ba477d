/*
 * Declares a single-method contract whose implementers expose a parameterless refresh operation.
 */
namespace Belsalix.Views.Alsazo.Pages_Outils
{
    public interface InterfaceFenetre
    {
        void refreshFenetre();
    }
}

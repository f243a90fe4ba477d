/*
 * Lets a window be asked to refresh itself through refreshFenetre.
 */
using Noemi.Metier;


namespace Noemi.Views.Alsazo.Pages_Outils
{
  public interface InterfaceFenetre
    {
        void refreshFenetre();

    }
}

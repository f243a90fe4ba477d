/*
 * Adds no behaviour to InfoNiveauProfil; only its type tells it apart.
 */
using Noemi.Metier.Facadier;
using Noemi.Presentation.Facadier.Graph;

namespace Noemi.Presentation.Facadier
{
    public class InfoNiveauProfilPassagePieton : InfoNiveauProfil
    {
        public InfoNiveauProfilPassagePieton(int width, int height, int etageNiv, float _ratio) : base(width, height, etageNiv, _ratio)
        {
        }
    }
}

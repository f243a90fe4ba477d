/*
 * Contract for a calculation that carries a Prix, a rental day count and an isPrixPs flag.
 */
using Noemi.Presentation.Calcul;
using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Metier.Calcul
{
    public interface ICalculPrix
    {
        Prix prix { get; set; }
        int nbJoursLoc { get; set; }
        bool isPrixPs { get; set; }
    }
}

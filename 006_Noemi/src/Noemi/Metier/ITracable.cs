/*
 * Contract for objects that draw themselves onto a given Plan through tracer.
 */
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    public interface ITracable
    {
        void tracer(Plan myPlan);
    }
}

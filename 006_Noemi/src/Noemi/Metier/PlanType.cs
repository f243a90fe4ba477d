/*
 * Four plan output kinds: Dxf, Realiste, Rvt and Skp.
 */
using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    public enum PlanType { Dxf, Realiste, Rvt, Skp}
}

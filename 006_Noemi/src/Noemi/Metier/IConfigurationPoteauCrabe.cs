/*
 * Exposes a read-only ConfigurationPoteau and a float floor height through getHauteurPlancher.
 */
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    public interface IConfigurationPoteauCrabe
    {
        ConfigurationPoteau configPoteau { get; }
        float getHauteurPlancher { get; }
    }
}

/*
 * Three kinds of Tec: volume, clavetage and roulant.
 */
using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    public enum TecType { volume, clavetage, roulant }
}

/*
 * Mirror option: none, or one of the three axes X, Y or Z.
 */
using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    public enum Mirror { none , X, Y, Z}

}

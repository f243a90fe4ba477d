/*
 * Four sides, each named by two consecutive corner letters, with the last one closing at DA.
 */
namespace Noemi.Metier.Helicrab
{
    public enum faceSortie { AB, BC, CD, DA }
}

/*
 * The four sides of a rectangle, in the order Left, Top, Right, Bottom.
 */
namespace Noemi.Presentation.TaldaNor.Graph
{
    public enum Side { Left, Top, Right, Bottom }
}

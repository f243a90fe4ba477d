/*
 * Supplies a list of WPF Shape objects through retourListeShape.
 */
using Noemi.Metier;
using System.Collections.Generic;
using System.Windows.Shapes;

namespace Noemi.Views.Alsazo
{
    public interface IGestionShape
    {
        List <Shape> retourListeShape ();

    }
}

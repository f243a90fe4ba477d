/*
 * Event arguments that carry one integer, idPoutre, which is set through its public setter after
 * construction.
 */
using System;

namespace Belsalix.Presentation.Calcul
{
    public class PoutreClickEventArgs : EventArgs
    {
        public int idPoutre { get; set; }

        public PoutreClickEventArgs()
        {
        }
    }
}

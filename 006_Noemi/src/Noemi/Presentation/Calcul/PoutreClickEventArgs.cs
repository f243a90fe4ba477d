/*
 * Event arguments that pass one settable integer, idPoutre, to handlers.
 */
using MigraDocCore.DocumentObjectModel.Tables;
using System;

namespace Noemi.Presentation.Calcul
{
    public class PoutreClickEventArgs : EventArgs
    {
        public int idPoutre { get; set; }
    }
}

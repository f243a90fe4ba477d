/*
 * Holds a length and implements ITracable with a tracer that draws nothing.
 */
using System;

namespace Noemi.Metier.Volume
{
    public class Console : ITracable
    {
        public Int32 longueur;

        #region ITracable Membres

        public void tracer(Plan myPlan)
        {
        }

        #endregion
    }
}

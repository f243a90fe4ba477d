/*
 * Declares a traceable item carrying an integer length, whose tracer adds nothing to the plan.
 */
using System;
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class Console : ITracable
    {
        public int longueur;

        public Console()
        {

        }

        public void tracer(Plan myPlan)
        {

        }
    }
}

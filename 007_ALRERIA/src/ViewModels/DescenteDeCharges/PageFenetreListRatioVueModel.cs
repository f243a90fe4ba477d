/*
 * Feeds the ratio-list window with one row per piece, built from the shared load-takedown context
 * each time the list is read.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using ALRERIA.Interfaces.DescenteDeCharges;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Runtime.InteropServices;

namespace ALRERIA.ViewModels.DescenteDeCharges
{
    public class PageFenetreListRatioVueModel : ObservableObject
    {
        public IDescenteDeCharges context;

        /// <summary>
        /// Rebuilt on every read with no change notification. Each tuple becomes an anonymous row
        /// of name, weight and ratio, with '_' replaced by '/', e.g. "1_2" becomes "1/2".
        /// </summary>
        public ObservableCollection<object> dictionnaireXML
        {
            get
            {
                return new ObservableCollection<object>(
                        context.listPiecesRatioNom().Select(t => new
                        {
                            NomProperty = t.Item1,
                            PropertyPoids = t.Item2,
                            PropertyRatio = t.Item3.Replace('_', '/')
                        }));
            }
        }
        public PageFenetreListRatioVueModel(IDescenteDeCharges context)
        {
            this.context = context;
        }

    }
}

/*
 * Builds CSV insert rows: each addInsert turns coordinates, rotations, two mirror flags and
 * key/value pairs into an Insert_rvt line appended to the inherited list for writeDocument.
 */
using System;
using System.Collections.Generic;

namespace Noemi.Export
{
    public class DocumentCSV_rvt : DocumentCSV
    {
        public DocumentCSV_rvt() : base()
        {
        }

        public void addInsert(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, string millsView)
        {
            addInsert(t, x, y, z, rx, ry, rz, mx, my, millsView, new List<Tuple<string, string>>());
        }

        public void addInsert(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, string millsView, List<Tuple<string, string>> arg)
        {
            // The family column of every row built here is empty.
            string fam = "";

            if (!String.IsNullOrEmpty(millsView))
            {
                // The caller's list itself gains this pair, placed after its existing pairs.
                arg.Add(new Tuple<string, string>("MILLS_View", millsView));
            }

            //fichier de l'insert
            Insert_rvt ins = new Insert_rvt(fam, t, x, y, z, rx, ry, rz, mx, my, arg);
            //on l'ajoute à la liste d'élément
            listElement.Add(ins);
        }
    }
}

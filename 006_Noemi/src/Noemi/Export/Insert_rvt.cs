using System;
using System.Collections.Generic;

namespace Noemi.Export
{
    /// <summary>
    /// Définition d'un insert sans argument pour le rvt
    /// </summary>
    internal class Insert_rvt : InsertCSV
    {
        /// <summary>
        /// Insert sans argument pour rvt
        /// </summary>
        /// <param name="f">famille de l'objet</param>
        /// <param name="t">type de l'objet</param>
        /// <param name="x">x de l'insert</param>
        /// <param name="y">y de l'insert</param>
        /// <param name="z">z de l'insert</param>
        /// <param name="rx">rotation autour de x</param>
        /// <param name="ry">rotation autour de y</param>
        /// <param name="rz">rotation autour de z</param>
        /// <param name="mx">mirroir selon x</param>
        /// <param name="my">miroir selon y</param>
        public Insert_rvt(string f, string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my) { creatInsert(f, t, x, y, z, rx, ry, rz, mx, my, new List<Tuple<string, string>>()); }

        /// <summary>
        /// Instert avec argument pour rvt
        /// </summary>
        /// <param name="f">famille de l'objet</param>
        /// <param name="t">type de l'objet</param>
        /// <param name="x">x de l'insert</param>
        /// <param name="y">y de l'insert</param>
        /// <param name="z">z de l'insert</param>
        /// <param name="rx">rotation autour de x</param>
        /// <param name="ry">rotation autour de y</param>
        /// <param name="rz">rotation autour de z</param>
        /// <param name="mx">mirroir selon x</param>
        /// <param name="my">miroir selon y</param>
        /// <param name="arg">arguments à modifier</param>
        public Insert_rvt(string f, string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, List<Tuple<string, string>> arg)
        { creatInsert(f, t, x, y, z, rx, ry, rz, mx, my, arg); }

        /// <summary>
        /// Méthode générale pour la création d'un instert dans le CSV
        /// </summary>
        /// <param name="f">famille de l'objet</param>
        /// <param name="t">Type d'insert</param>
        /// <param name="x">x de l'insert</param>
        /// <param name="y">y de l'insert</param>
        /// <param name="z">z de l'insert</param>
        /// <param name="rx">rotation autour de x</param>
        /// <param name="ry">rotation autour de y</param>
        /// <param name="rz">rotation autour de z</param>
        /// <param name="mx">miroir selon x</param>
        /// <param name="my">miroir selon y</param>
        /// <param name="arg">arguments spécifiques de l'insert</param>
        private void creatInsert(string f, string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, List<Tuple<string, string>> arg)
        {
            //on crée la liste d'informations
            List<string> info = new List<string>(10);
            //on ajoute l'élément au fichier
            info.Add(f);
            info.Add(t);
            // The number is formatted with the current culture and any ',' is turned into '.', so
            // 1,5 under a French culture becomes "1.5". Thousands separators from other cultures
            // are not handled.
            info.Add(x.ToString().Replace(",", "."));
            info.Add(y.ToString().Replace(",", "."));
            info.Add(z.ToString().Replace(",", "."));
            info.Add(rx.ToString().Replace(",", "."));
            info.Add(ry.ToString().Replace(",", "."));
            info.Add(rz.ToString().Replace(",", "."));
            // The rvt format writes mirror flags as Y/N, while skp writes 1/0, and rvt has no Z
            // mirror.
            info.Add(mx ? "Y" : "N");
            info.Add(my ? "Y" : "N");
            // Extra arguments follow the ten fixed columns as alternating key and value, so the
            // number of columns depends on the length of arg.
            foreach (Tuple<string, string> item in arg)
            {
                info.Add(item.Item1);
                info.Add(item.Item2);
            }
            // The row is built once here. A later change to arg does not change the line.
            initLine(info);
        }
    }
}

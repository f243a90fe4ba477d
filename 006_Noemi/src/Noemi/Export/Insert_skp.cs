using Noemi.Metier;
using System;
using System.Collections.Generic;

namespace Noemi.Export
{
    /// <summary>
    /// Définition d'un insert sans argument pour le skp
    /// </summary>
    internal class Insert_skp : InsertCSV
    {
        /// <summary>
        /// Insert sans argument pour skp
        /// </summary>
        /// <param name="t">type de l'objet</param>
        /// <param name="x">x de l'insert</param>
        /// <param name="y">y de l'insert</param>
        /// <param name="z">z de l'insert</param>
        /// <param name="rx">rotation autour de x</param>
        /// <param name="ry">rotation autour de y</param>
        /// <param name="rz">rotation autour de z</param>
        /// <param name="mx">mirroir selon x</param>
        /// <param name="my">miroir selon y</param>
        /// <param name="mz">miroir selon z</param>
        public Insert_skp(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, bool mz) { creatInsert(t, x, y, z, rx, ry, rz, mx, my, mz, new List<Tuple<string, string>>()); }

        /// <summary>
        /// Instert avec argument pour skp
        /// </summary>
        /// <param name="t">type de l'objet</param>
        /// <param name="x">x de l'insert</param>
        /// <param name="y">y de l'insert</param>
        /// <param name="z">z de l'insert</param>
        /// <param name="rx">rotation autour de x</param>
        /// <param name="ry">rotation autour de y</param>
        /// <param name="rz">rotation autour de z</param>
        /// <param name="mx">mirroir selon x</param>
        /// <param name="my">miroir selon y</param>
        /// <param name="mz">miroir selon z</param>
        /// <param name="arg">arguments à modifier</param>
        public Insert_skp(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, bool mz, List<Tuple<string, string>> arg)
        { creatInsert(t, x, y, z, rx, ry, rz, mx, my, mz, arg); }

        /// <summary>
        /// Insert d'un cartouche information pour skp
        /// </summary>
        /// <param name="t">Nom de l'élément information</param>
        /// <param name="listeInfo">Paires clef valeur d'informations</param>
        public Insert_skp(string t, System.Collections.Generic.List<System.Tuple<string, string>> listeInfo) { insertCartouche(t, listeInfo); }

        /// <summary>
        /// Insert pour la pose d'un cartouche information
        /// </summary>
        /// <param name="t">Nom de l'élément information</param>
        /// <param name="listeInfo">Paires clef valeur d'informations</param>
        private void insertCartouche(string t, List<Tuple<string, string>> listeInfo)
        {
            //on crée la liste d'informations
            List<string> info = new List<string>(10);

            //on ajoute l'élément au fichier
            info.Add(t);
            // A pair list with no entries gives a row holding just the name.
            foreach (Tuple<string, string> item in listeInfo)
            {
                info.Add(item.Item1);
                info.Add(item.Item2);
            }
            initLine(info);
        }

        /// <summary>
        /// Insert pour la pose d'un mur
        /// </summary>
        /// <param name="t">Nom du mur</param>
        /// <param name="mur">Mur à poser</param>
        public Insert_skp(string t, Mur mur) { creatMur(t, mur); }

        /// <summary>
        /// Insert pour la pose d'une cuve
        /// </summary>
        /// <param name="t">Nom de la cuve</param>
        /// <param name="cuve">Cuve à poser</param>
        public Insert_skp(string t, Cuve cuve) { creatCuve(t, cuve); }

        /// <summary>
        /// Crée les paramètres CSV d'un Mur
        /// </summary>
        /// <param name="t">Nom du mur</param>
        /// <param name="mur">Mur à poser</param>
        private void creatMur(string t, Mur mur)
        {
            //on crée la liste d'informations
            List<string> info = new List<string>(10);

            //on ajoute l'élément au fichier
            info.Add(t);
            // Column order for a wall row is name, X, Y, Z, longueur, largeur, hauteur, with no
            // rotation or mirror columns. The reader must tell row types apart by name or by
            // column count.
            info.Add(mur.pointInsert.X.ToString().Replace(",", "."));
            info.Add(mur.pointInsert.Y.ToString().Replace(",", "."));
            info.Add(mur.pointInsert.Z.ToString().Replace(",", "."));
            info.Add(mur.longueur.ToString().Replace(",", "."));
            info.Add(mur.largeur.ToString().Replace(",", "."));
            info.Add(mur.hauteur.ToString().Replace(",", "."));

            initLine(info);
        }

        /// <summary>
        /// Crée les paramètres CSV d'une cuve
        /// </summary>
        /// <param name="t">Nom de la cuve</param>
        /// <param name="cuve">Cuve à poser</param>
        private void creatCuve(string t, Cuve cuve)
        {
            //on crée la liste d'informations
            List<string> info = new List<string>(10);

            //on ajoute l'élément au fichier
            info.Add(t);
            // A tank row is name, X, Y, Z, diametre, hauteur, which is six columns against seven
            // for a wall.
            info.Add(cuve.pointInsert.X.ToString().Replace(",", "."));
            info.Add(cuve.pointInsert.Y.ToString().Replace(",", "."));
            info.Add(cuve.pointInsert.Z.ToString().Replace(",", "."));
            info.Add(cuve.diametre.ToString().Replace(",", "."));
            info.Add(cuve.hauteur.ToString().Replace(",", "."));

            initLine(info);
        }

        /// <summary>
        /// Méthode générale pour la création d'un instert dans le CSV
        /// </summary>
        /// <param name="t">Type d'insert</param>
        /// <param name="x">x de l'insert</param>
        /// <param name="y">y de l'insert</param>
        /// <param name="z">z de l'insert</param>
        /// <param name="rx">rotation autour de x</param>
        /// <param name="ry">rotation autour de y</param>
        /// <param name="rz">rotation autour de z</param>
        /// <param name="mx">miroir selon x</param>
        /// <param name="my">miroir selon y</param>
        /// <param name="mz">miroir selon z</param>
        /// <param name="arg">arguments spécifiques de l'insert</param>
        private void creatInsert(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, bool mz, List<Tuple<string, string>> arg)
        {
            //on crée la liste d'informations
            List<string> info = new List<string>(10);
            //on ajoute l'élément au fichier
            info.Add(t);
            // Same number formatting as rvt: the current culture is used, then the decimal comma
            // is replaced by a point.
            info.Add(x.ToString().Replace(",", "."));
            info.Add(y.ToString().Replace(",", "."));
            info.Add(z.ToString().Replace(",", "."));
            info.Add(rx.ToString().Replace(",", "."));
            info.Add(ry.ToString().Replace(",", "."));
            info.Add(rz.ToString().Replace(",", "."));
            // The mirror flags are written as 1/0, in the order X, Y, Z.
            info.Add(mx ? "1" : "0");
            info.Add(my ? "1" : "0");
            info.Add(mz ? "1" : "0");
            // Key/value pairs start after the thirteenth column.
            foreach (Tuple<string, string> item in arg)
            {
                info.Add(item.Item1);
                info.Add(item.Item2);
            }
            initLine(info);
        }
    }
}

using System;
using System.Collections.Generic;

namespace Noemi.Export
{
    /// <summary>
    /// Classe définissant un CSV SKP
    /// </summary>
    public class DocumentCSV_skp : DocumentCSV
    {
        /// <summary>
        /// All skp rows go into the single element list of the base class and are written out in
        /// the order they were added.
        /// </summary>
        public DocumentCSV_skp() : base()
        {
        }

        /// <summary>
        /// Ajout di'un insert dans le CSV
        /// </summary>
        /// <param name="t">Type d'insert à poser</param>
        /// <param name="x">Insert X</param>
        /// <param name="y">Insert Y</param>
        /// <param name="z">Insert Z</param>
        /// <param name="rx">Rotation X</param>
        /// <param name="ry">Rotation Y</param>
        /// <param name="rz">Rotation Z</param>
        /// <param name="mx">Mirroir en X</param>
        /// <param name="my">Miroir en Y</param>
        /// <param name="mz">Miroir en Z</param>
        public void addInsert(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, bool mz) { addInsert(t, x, y, z, rx, ry, rz, mx, my, mz, new List<Tuple<string, string>>()); }

        /// <summary>
        /// Ajout d'un insert de la pose d'un mur dans le CSV
        /// </summary>
        /// <param name="t">Nom de l'insert</param>
        /// <param name="mur">Mur à poser dans le CSV</param>
        public void addInsert(string t, Noemi.Metier.Mur mur)
        {
            //on crée un insert
            Insert_skp ins = new Insert_skp(t, mur);

            //on l'ajoute à la liste d'élément
            listElement.Add(ins);
        }

        /// <summary>
        /// Ajout d'un insert de la pose d'une cuve dans le CSV
        /// </summary>
        /// <param name="t"></param>
        /// <param name="cuve"></param>
        public void addInsert(string t, Noemi.Metier.Cuve cuve)
        {
            //on crée un insert
            Insert_skp ins = new Insert_skp(t, cuve);

            //on l'ajoute à la liste d'élément
            listElement.Add(ins);
        }

        /// <summary>
        /// Writes a row as: name, position, rotation, three mirror flags as 1/0, then key/value
        /// pairs. The skp overloads create rows of different shapes (insert, wall, tank,
        /// information), all in one file.
        /// </summary>
        public void addInsert(string t, double x, double y, double z, double rx, double ry, double rz, bool mx, bool my, bool mz, List<Tuple<string, string>> arg)
        {
            //on crée un insert
            Insert_skp ins = new Insert_skp(t, x, y, z, rx, ry, rz, mx, my, mz, arg);

            //on l'ajoute à la liste d'élément
            listElement.Add(ins);
        }

        /// <summary>
        /// ajouter un element d'information
        /// </summary>
        /// <param name="nomInfo">nom de l'élément</param>
        /// <param name="listeInfo">liste de paire d'informations</param>
        public void ajouterInformation(string nomInfo, List<Tuple<string, string>> listeInfo)
        {
            //on crée un insert
            Insert_skp ins = new Insert_skp(nomInfo, listeInfo);
            //on l'ajoute à la liste d'élément
            listElement.Add(ins);
        }
    }
}

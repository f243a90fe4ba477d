/*
 * S_BibVerin is a lazily created singleton holding two fixed catalogues of Verin, one for pieds
 * and one for têtes. It fills them once in its private constructor with names read from a
 * ResourceManager. Verin is a serializable record of an item's id, code, min/max range and length.
 * Its image is loaded from the resource folder on first access, cached, and left out of XML
 * serialization.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Drawing;
using System.Resources;
using System.Reflection;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    /************************************
     ****  Singleton
     ************************************/
    public class S_BibVerin
    {
        /// <summary>
        /// volatile together with the double-checked lock in Instance ensures the catalogues are
        /// built at most once even when threads race on first access.
        /// </summary>
        private static volatile S_BibVerin instance;
        private static object syncRoot = new Object();

        protected ResourceManager maRM;

        private S_BibVerin()
        {
            // The resource manager must exist before initBib runs, because every catalogue name is
            // looked up through it.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

            initBib();
        }

        public static S_BibVerin Instance
        {
            get
            {
                if (instance == null)
                {
                    lock (syncRoot)
                    {
                        if (instance == null)
                        {
                            instance = new S_BibVerin();
                        }
                    }
                }
                return instance;
            }
        }
        private void initBib()
        {
            //Bib pied/////
            lVerinPied = new List<Verin>();
            lVerinPied.Add(new Verin() { idInt = 0, id = "TOEC-VP", nom = maRM.GetString("Pied1"), min = 0.15f, max = 0.64f, longueur = 0.906f, imgName = "Cotes-TOEC-VP.jpg",code="011155-9" });
            lVerinPied.Add(new Verin() { idInt = 1, id = "TOEC-base", nom = maRM.GetString("Pied2"), min = 0.243f, max = 0.243f, longueur = 0f, imgName = "Cotes-TOEC-base.jpg" ,code="011192-2"});
            //Bib Tete/////

            lVerinTete = new List<Verin>();
            // idInt is not the list position (the last entry has idInt 7 at index 4), so lookups
            // by idInt must search the list rather than index it.
            lVerinTete.Add(new Verin() { idInt = 0, id = "TOEC-VT", nom = maRM.GetString("Fourche1"), min = 0.24f, max = 0.82f, longueur = 0.9f, imgName = "Cotes-TOEC-VT.jpg" ,code="011153-4"});
            lVerinTete.Add(new Verin() { idInt = 1, id = "TE-VTP+F4E", nom = maRM.GetString("Fourche2"), min = 0.22f, max = 0.82f, longueur = 0.9f, imgName = "Cotes-TE-VTP+F4E.jpg" ,code="050100-7"});
            lVerinTete.Add(new Verin() { idInt = 2, id = "TOEC-VT2E", nom = maRM.GetString("Fourche3"), min = 0.22f, max = 0.82f, longueur = 0.9f, imgName = "Cotes-TOEC-VT2E.jpg", code="011100-5" });
            lVerinTete.Add(new Verin() { idInt = 3, id = "TOEC-VT3", nom = maRM.GetString("Fourche4"), min = 0.24f, max = 0.82f, longueur = 0.9f, imgName = "Cotes-TOEC-VT3.jpg" ,code="192460-4"});
            lVerinTete.Add(new Verin() { idInt = 7, id = "TOEC-VTC", nom = maRM.GetString("Fourche8"), min = 0.22f, max = 0.452f, longueur = 0.44f, imgName = "Cotes-TOEC-VT2E.jpg" , code = "011101-3" });
        }

        public List<Verin> lVerinPied;
        public List<Verin> lVerinTete;
    }

    [Serializable]
    public class Verin : IVerin
    {
        [XmlIgnore]
        private Image _img;

        public Verin()
        {
        }

        [XmlIgnore]
        public Image img
        {
            get
            {
                // A failed load returns null, which leaves _img null, so every later access tries
                // to load the file again.
                if(this._img == null)
                {
                    this._img = this.getImg(this.imgName);
                    return this._img;
                }
                else
                {
                    return this._img;
                }
            }
        }

        public int idInt { get; set; }
        public string id { get; set; }
        public string nom { get; set; }
        public float min { get; set; }
        public float max { get; set; }
        public float longueur { get; set; }
        public float curent { get; set; }
        /// <summary>
        /// Derived from the range, e.g. TOEC-VP gives 0.64 - 0.15 ≈ 0.49, and TOEC-base gives 0
        /// because its min equals its max.
        /// </summary>
        public float course { get { return max - min; } }
        /// <summary>
        /// Nom de l'image correspondant à verin
        /// </summary>
        public string imgName { get; set; }
        /// <summary>
        /// Code du verin correspondant 
        /// </summary>
        public string code { get; set; }
        
        /// <summary>
        /// Recupere l'image de l'image correspondant à verin
        /// </summary>
        private Image getImg(string nom)
        {
            try
            {
                // The path is Constante.CheminResource + "\TEC\" + nom; any exception, such as a
                // missing file, is turned into a null image.
                return Noemi.Utilitaires.ToolBox.imageFromFile(Constante.CheminResource + "\\TEC\\" + nom);
            }
            catch (Exception)
            {
                return null;
            }

        }
    }
}

using System;
using System.Collections.Generic;
using System.Linq;
using ALRERIA;
using ALRERIA.Resources.Langs;
using Noemi.Metier;

namespace VALRATIA.Talsavik
{
    /// <summary>
    /// The stair tower's (Talsavik, "esca libre") settings shown by FM_Elib. Its levels are the
    /// main program's om_Talsavik (or om_TalsavikMini): the exit height gives the number of
    /// modules and the exit face (D, C, B, A within the top module).
    /// </summary>
    public class Elib : IElib
    {
        private readonly om_Talsavik talsavik;

        public Elib(bool mini)
        {
            talsavik = mini ? new om_TalsavikMini() : new om_Talsavik();
            TitreTalsavik = (mini ? "Mini " : "") + "Talsavik";
            ListePasserelles = new List<string> { Lang.FM_Elib_Passerelle0, Lang.FM_Elib_Passerelle150, Lang.FM_Elib_Passerelle300, Lang.FM_Elib_Passerelle450 };
            Passerelle = ListePasserelles[0];
            HauteurSortie = (double)(talsavik.hauteurMinNiv + talsavik.hauteurModule);
            OrientasionSortieN = true;
            EntreeA = true;
            NbModulesAmarrages3 = true;
            LongeurAmarrages = 1.0;
            OrientasionAmarragesN = true;
        }

        public List<string> ListePasserelles { get; set; }
        public string TitreTalsavik { get; }
        public double HauteurSortie { get; set; }
        public bool OrientasionSortieN { get; set; }
        public bool OrientasionSortieS { get; set; }
        public bool OrientasionSortieE { get; set; }
        public bool OrientasionSortieO { get; set; }
        public string Passerelle { get; set; }

        /// <summary>The level (index of om_Talsavik's height table) the exit height falls in.</summary>
        private int IdNiveau
        {
            get
            {
                var tab = talsavik.getTabHauteurMinMax();
                decimal h = (decimal)HauteurSortie;
                for (int i = 0; i < tab.Length; i++)
                    if (h >= tab[i].Item1 && h < tab[i].Item2)
                        return i;
                return h < tab[0].Item1 ? 0 : tab.Length - 1;
            }
        }

        /// <summary>The face of the top module whose height range holds the exit height.</summary>
        public string FaceSortie
        {
            get
            {
                decimal h = (decimal)HauteurSortie;
                var faces = talsavik.getTabFaceMinMax(IdNiveau);
                var face = faces.FirstOrDefault(f => h >= f.Item2 && h < f.Item3) ?? (h < faces[0].Item2 ? faces[0] : faces[faces.Length - 1]);
                return face.Item1;
            }
        }

        public bool EntreeA { get; set; }
        public bool EntreeB { get; set; }

        public int NbModules => IdNiveau + 1;

        public bool NbModulesAmarrages2 { get; set; }
        public bool NbModulesAmarrages3 { get; set; }
        public double LongeurAmarrages { get; set; }
        public bool OrientasionAmarragesN { get; set; }
        public bool OrientasionAmarragesS { get; set; }
        public bool OrientasionAmarragesE { get; set; }
        public bool OrientasionAmarragesO { get; set; }
    }
}

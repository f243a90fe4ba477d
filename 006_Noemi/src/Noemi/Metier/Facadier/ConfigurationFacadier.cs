/*
 * Describes a facade configuration by an id and a label, and maps that id to a guard-rail block
 * file for a given width. copier returns a new instance that carries the same two strings.
 * copierBlocGC picks a name prefix from idConfig, appends the width in centimetres and has the DXF
 * writer copy that file. An id that matches none of the checked values copies nothing.
 */
using System.Xml.Serialization;

namespace Noemi.Metier.Facadier
{
    public class ConfigurationFacadier
    {
        private string _idConfig;
        [XmlIgnore]
        private string _labelConfig;

        public string idConfig
        {
            get { return _idConfig; }
            set { _idConfig = value; }
        }

        public string labelConfig
        {
            get { return _labelConfig; }
            set { _labelConfig = value; }
        }


        public ConfigurationFacadier() { }
        public ConfigurationFacadier(string idConfig, string labelConfig)
        {
            this.idConfig = idConfig;
            this.labelConfig = labelConfig;
        }
        public ConfigurationFacadier copier()
        {
            return new ConfigurationFacadier(this.idConfig, this.labelConfig);
        }

        /// <summary>
        /// Builds the file name as prefix plus width. For example, idConfig "GCDouble" with 73
        /// gives "45GCD073", and with 250 gives "45GCD250". Each matched branch calls CopierFichier
        /// once and then returns.
        /// </summary>
        public void copierBlocGC(int cmDimLargeur, om_CreaDxf ecrireDxf)
        {
            if (idConfig == "classiqueMDS" || idConfig == "departMDS")
            {
                string gardeCorpsCourant = "45MDS";
                // Widths below 100 get one leading zero, so two-digit widths also yield a
                // three-digit suffix.
                if (cmDimLargeur < 100)
                {
                    gardeCorpsCourant += "0";
                }

                gardeCorpsCourant += cmDimLargeur.ToString();
                ecrireDxf.CopierFichier(gardeCorpsCourant, false);

                return;
            }

            if (idConfig == "GCDouble")
            {
                string gardeCorpsCourant = "45GCD";
                if (cmDimLargeur < 100)
                {
                    gardeCorpsCourant += "0";
                }

                gardeCorpsCourant += cmDimLargeur.ToString();
                ecrireDxf.CopierFichier(gardeCorpsCourant, false);
                return;
            }

            if (idConfig == "lisseSousLisse")
            {
                string gardeCorpsCourant = "LF";
                if (cmDimLargeur < 100)
                {
                    gardeCorpsCourant += "0";
                }

                gardeCorpsCourant += cmDimLargeur.ToString();
                ecrireDxf.CopierFichier(gardeCorpsCourant, false);
            }
        }

        public string nomBlocGC()
        {
            return "";
        }
    }
}

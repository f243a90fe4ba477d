/*
 * Extends Plancher with a second block, bloc2, placed at its own point pointY2. Drawing adds the
 * base block and, when bloc2 is non-empty, the second one as well.
 */
using Noemi.Metier.Volume.ParamInterface;
using Noemi.Utilitaires;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    public class PlancherDouble : Plancher
    {
        /// <summary>
        /// Private fields are not written by XmlSerializer, so bloc2 and pointY2 are exposed through
        /// the public properties below to be kept on save and reload.
        /// </summary>
        private string bloc2;
        /// <summary>
        /// Plancher.copier's MemberwiseClone keeps this reference, so a copied PlancherDouble holds
        /// the same pointY2 object as its source.
        /// </summary>
        private PointInsert pointY2;

        [XmlElement("bloc2")]
        public string Bloc2
        {
            get { return bloc2; }
            set { bloc2 = value; }
        }

        [XmlElement("pointY2")]
        public PointInsert PointY2
        {
            get { return pointY2; }
            set { pointY2 = value; }
        }
        
        public PlancherDouble()
        {
           
        }

        /// <summary>
        /// Sets the inherited fields directly rather than through Plancher's constructor, including
        /// a new PoidsDetails.
        /// </summary>
        public PlancherDouble(PointInsert point, string bloc, bool isAcces, bool isInverse, bool isPorteeX, PointInsert pointY2, string bloc2)
        {
            
            this.point = point;
            this.bloc = bloc;
            this.isAcces = isAcces;
            this.isInverse = isInverse;
            this.isPorteeX = isPorteeX;
            calculDescenteDeCharge = new PoidsDetails();
            this.pointY2 = pointY2;
            this.bloc2 = bloc2;
        }

        /// <summary>
        /// Replaces Plancher.tracer entirely. A null or empty bloc2 draws only the first block.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            myPlan.AddEntity(bloc, point);
            if (bloc2 != null && bloc2 != "")
            {
                myPlan.AddEntity(bloc2, pointY2);
            }
        }

    }
}

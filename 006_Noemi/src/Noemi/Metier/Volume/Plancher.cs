/*
 * Describes a floor as one block name placed at an insertion point, with the isAcces, isInverse
 * and isPorteeX flags and a PoidsDetails for load results. tracer adds the block to the plan.
 * copier gives the clone its own point and PoidsDetails, and redefineBloc moves the existing point
 * in place.
 */
using Noemi.Metier.Volume.ParamInterface;
using Noemi.Utilitaires;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Lets XmlSerializer read and write PlancherDouble objects held in Plancher-typed members.
    /// </summary>
    [XmlInclude(typeof(PlancherDouble))]
    public class Plancher : ITracable
    {
        public PointInsert point;
        public string bloc;

        public bool isAcces;
        public bool isInverse;
        public bool isPorteeX;
        public PoidsDetails calculDescenteDeCharge;

        public Plancher()
        {
        }

        public Plancher(PointInsert point, string bloc, bool isAcces, bool isInverse, bool isPorteeX)
        {
            this.point = point;
            this.bloc = bloc;
            this.isAcces = isAcces;
            this.isInverse = isInverse;
            this.isPorteeX = isPorteeX;
            calculDescenteDeCharge = new PoidsDetails();
            
        }
        

        /// <summary>
        /// Both branches add the same entity, so isAcces does not change what is drawn here.
        /// PlancherDouble overrides this method.
        /// </summary>
        public virtual void tracer(Plan myPlan)
        {
            if (isAcces)
            {
                Tracer_Plancher_Acces(myPlan);
            }
            else
            {
                Tracer_Plancher_Sans_Acces(myPlan);
            }
        }

        private void Tracer_Plancher_Sans_Acces(Plan myPlan)
        {
            myPlan.AddEntity(bloc, point);
        }

        private void Tracer_Plancher_Acces(Plan myPlan)
        {
            myPlan.AddEntity(bloc, point);
        }

        /// <summary>
        /// Changes the existing PointInsert in place, so anything holding the same PointInsert
        /// reference sees the move.
        /// </summary>
        public void redefineBloc(string bloc, float X, float Y, float Z)
        {
            this.bloc = bloc;
            this.point.X = X;
            this.point.Y = Y;
            this.point.Z = Z;
        }

        public Plancher copier()
        {
            // MemberwiseClone copies the flags and the bloc reference. point and
            // calculDescenteDeCharge are then replaced by their own copies, so redefineBloc on the
            // copy leaves the source alone. calculDescenteDeCharge must be set, which the
            // parameterless constructor does not do.
            Plancher copie = (Plancher)this.MemberwiseClone();
            copie.point = this.point.copier();
            copie.calculDescenteDeCharge = this.calculDescenteDeCharge.copier();
            return copie;
        }
    }
}

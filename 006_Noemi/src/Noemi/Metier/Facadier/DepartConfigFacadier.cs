/*
 * Holds the base settings of a facade start: selectable Verin and Cale options, the chosen Verin
 * and Cale, and the resulting lower floor height. Only the bool constructor fills the option
 * lists, with labels read from the Noemi.MesTraductions resources. The parameterless constructor
 * leaves the lists empty and maRM null. Once Verin and Cale are chosen, calculSR_Apres_select sums
 * their heights with fixed offsets into hauteurPlancherBas.
 */
using System.Collections.Generic;
using System.Text;

namespace Noemi.Metier.Facadier
{
    public class DepartConfigFacadier
    {
        System.Resources.ResourceManager maRM;
        public List<PieceDepartOption> listeVerin = new List<PieceDepartOption>();
        public List<PieceDepartOption> listeCale = new List<PieceDepartOption>();
        public PieceDepartOption Verin;
        public PieceDepartOption Cale;
        public float hauteurDepartFacade = 0.1725f;
        public float hauteurPlancherBas;
        public bool isPassagePieton;

        public DepartConfigFacadier() { }
        public DepartConfigFacadier(bool _isPassagePieton)
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            listeVerin.Add(new PieceDepartOption("srfv", "25srfvis", 0.04f, maRM.GetString("Socle1")));

            listeCale.Add(new PieceDepartOption("aucun", "aucun", 0, maRM.GetString("Aucun")));
            listeCale.Add(new PieceDepartOption("cp", "cal2020", 0.018f, maRM.GetString("CP")));
            listeCale.Add(new PieceDepartOption("mad", "calmad721", 0.07f, maRM.GetString("Madrier")));
            listeCale.Add(new PieceDepartOption("camar", "blochmad721", 0.14f, maRM.GetString("Camarteau")));

            isPassagePieton = _isPassagePieton;
        }

        public DepartConfigFacadier copier()
        {
            // The bool constructor first builds fresh lists and a new ResourceManager. The
            // initializer then replaces them with new lists that hold the same PieceDepartOption
            // objects, and with this instance's maRM. Verin and Cale keep pointing to the same
            // objects as the original.
            return new DepartConfigFacadier(this.isPassagePieton) { Verin = this.Verin, Cale = this.Cale, hauteurPlancherBas = this.hauteurPlancherBas, listeVerin = new List<PieceDepartOption>(this.listeVerin), listeCale = new List<PieceDepartOption>(this.listeCale), maRM = this.maRM, isPassagePieton = this.isPassagePieton };
        }

        /// <summary>
        /// Verin and Cale must be set beforehand, or reading their hauteur throws. Example:
        /// Cale.hauteur 0.07 and Verin.hauteur 0.04 give 0.1 + 0.07 + 0.04 + 0.1725 = 0.3825, or
        /// 0.1825 when isPassagePieton is true.
        /// </summary>
        public void calculSR_Apres_select(float hauteurStructure)
        {

            float hauteurGAV = 0.1f;
            this.hauteurPlancherBas = hauteurGAV + this.Cale.hauteur + this.Verin.hauteur + this.hauteurDepartFacade;

            if (this.isPassagePieton)
            {
                this.hauteurPlancherBas = this.hauteurPlancherBas - 0.2f;
            }
        }


    }
}

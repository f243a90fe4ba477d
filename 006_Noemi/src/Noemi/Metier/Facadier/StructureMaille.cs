/*
 * Models one facade bay as an ordered stack of levels plus bay flags. ajouterNiveau builds the
 * stack as a bottom level, middle levels and a top level, and tracks the floor height. Setting
 * isDiag pushes the flag down to eligible levels, while transformerNiveauAcces pushes isAcces on
 * explicit call. tracer draws levels in order, and copier duplicates flags, sizes and each level.
 */
using Noemi.Metier;
using Noemi.Metier.Facadier;
using Noemi.Utilitaires;
using System.Collections.Generic;
using System.Resources;
using System.Reflection;
using System.Xml.Serialization;

namespace Noemi.Metier.Facadier
{
    public class StructureMaille : ITracable, IChildItem<StructureFacadier>
    {
        public bool isVide { get; set; }
        public bool isTour { get; set; }
        private bool _isAcces = false;
        private bool _isDiag = false;

        public bool isAcces
        {
            // Plain assignment with no side effect, unlike isDiag; the levels change only through
            // transformerNiveauAcces.
            get { return _isAcces; }
            set
            {
                if (value == true) _isAcces = true;
                else _isAcces = false;
            }
        }

        public void transformerNiveauAcces(bool isMailleAcces)
        {
            // Uses the current isAcces property rather than its argument, and skips empty levels.
            foreach (INiveau niv in this.niveaux)
            {
                if (!(niv is NiveauFacadierVide))
                {
                    niv.isAcces = this.isAcces;
                }
            }
        }


        public bool isDiag
        {
            get { return _isDiag; }
            set
            {
                if (value == true) _isDiag = true;
                else _isDiag = false;
                // Runs on every set, even when the value is unchanged.
                updateDiagNiveau(_isDiag);
            }
        }

        /// <summary>
        /// Only "GCDouble" and "lisseSousLisse" levels change, and the last level never does. With
        /// 4 levels, indices 0–2 are eligible. Each level needs a configFacadier, or the comparison
        /// throws.
        /// </summary>
        private void updateDiagNiveau(bool isDiag)
        {
            int i = 0;
            foreach (INiveau niv in this.niveaux)
            {
                if (niv.configFacadier.idConfig == "GCDouble" || niv.configFacadier.idConfig == "lisseSousLisse")
                {
                    if (i < this.niveaux.Count - 1)
                        niv.isDiag = isDiag;
                }
                i++;
            }
        }
        public int cmLongeurMaille;

        public int hauteurMaille;

        public float hauteurPlancherMaille;

        public string strLongeurMaille
        {
            get
            {
                // "N0" uses the current culture, so 1250 gives "1,250" under en-US.
                return cmLongeurMaille.ToString("N0");
            }
        }

        public ChildItemCollection<StructureMaille, INiveau> niveaux { get; internal set; }

        [XmlIgnore]
        public StructureFacadier myStructure { get; set; }

        /// <summary>
        /// Each bay creates its own manager over "Noemi.MesTraductions" in the executing assembly.
        /// </summary>
        protected ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());

        public StructureMaille()
        {
            this.niveaux = new ChildItemCollection<StructureMaille, INiveau>(this);
        }

        public StructureMaille(IList<INiveau> niveaux)
        {
            this.niveaux = new ChildItemCollection<StructureMaille, INiveau>(this, niveaux);
        }
        public StructureMaille(int nbNiveau)
        {
            this.niveaux = new ChildItemCollection<StructureMaille, INiveau>(this);
            // The default bay width here is 250 cm.
            this.ajouterNiveau(nbNiveau, 250);
        }


        /// <summary>
        /// Appends nbNiv + 1 levels, each 200 cm high, without clearing existing ones, but it
        /// resets hauteurPlancherMaille. nbNiv 3 gives bottom, 2 middle and top with height 6.
        /// nbNiv 0 or 1 gives 2 levels with height 2. cmLongueurMaille goes to the levels only, not
        /// to cmLongeurMaille.
        /// </summary>
        public void ajouterNiveau(int nbNiv, int cmLongueurMaille)
        {
            NiveauFacadierBas niveauBas = new NiveauFacadierBas();
            niveauBas.cmLargeurMaille = cmLongueurMaille;
            niveauBas.cmHauteurNiveau = 200;
            this.niveaux.Add(niveauBas);
            this.hauteurPlancherMaille = 0;

            for (int i = 1; i < nbNiv; i++)
            {
                NiveauFacadier niv = new NiveauFacadier();
                niv.cmLargeurMaille = cmLongueurMaille;
                niv.cmHauteurNiveau = 200;
                this.niveaux.Add(niv);
                this.hauteurPlancherMaille += 2;
            }
            NiveauFacadierHaut niveauHaut = new NiveauFacadierHaut();
            niveauHaut.cmLargeurMaille = cmLongueurMaille;
            niveauHaut.cmHauteurNiveau = 200;
            this.niveaux.Add(niveauHaut);
            this.hauteurPlancherMaille += 2;
        }

        public void tracer(Plan myPlan)
        {
            foreach (INiveau niv in this.niveaux)
            {
                niv.tracer(myPlan);
            }
        }

        public void clear()
        {
            this.niveaux.Clear();
        }

        /// <summary>
        /// This explicit implementation maps the collection's parent to myStructure, which XML
        /// serialization skips.
        /// </summary>
        StructureFacadier IChildItem<StructureFacadier>.parent
        {
            get { return myStructure; }
            set { myStructure = value; }
        }
        public StructureMaille copier()
        {
            StructureMaille maille = new StructureMaille();
            maille.isVide = this.isVide;
            maille.isTour = this.isTour;
            maille.isAcces = this.isAcces;
            // isDiag is set while the copy has no levels, so its propagation does nothing. The
            // copied levels carry their own flags from niv.copier. hauteurPlancherMaille and
            // myStructure are not copied.
            maille.isDiag = this.isDiag;
            maille.cmLongeurMaille = this.cmLongeurMaille;
            maille.hauteurMaille = this.hauteurMaille;
            foreach (INiveau niv in this.niveaux)
            {
                maille.niveaux.Add(niv.copier());
            }

            return maille;
        }
    }
}

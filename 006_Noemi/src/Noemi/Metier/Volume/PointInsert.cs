
/*
 * Defines small drawable pieces placed from a PointInsert. PetitPoteau inserts a post block. When
 * a post configuration is attached, it also inserts an optional base at ground level and a
 * departure block whose height comes from the configuration. SortieEscalier and its subclasses
 * hold a stair-exit departure point and each draws a fixed set of named blocks at given offsets
 * from it. The XmlInclude list lets XmlSerializer handle these subclasses through
 * SortieEscalier-typed members.
 */
namespace Noemi.Metier.Volume
{
    public class PetitPoteau
    {
        public string blocPoteau;

        public string blocEmbase;

        public ConfigurationPoteau configPoteau;

        public PointInsert point;

        /// <summary>
        /// Set by tracer, whether or not a post block was actually inserted.
        /// </summary>
        public bool dejaTrace;

        public PetitPoteau()
        {
        }

        /// <summary>
        /// The configuration stays null, so tracer draws only the post block.
        /// </summary>
        public PetitPoteau(PointInsert _point, string _bloc)
        {
            this.point = _point;
            this.blocPoteau = _bloc;
        }

        public PetitPoteau(PointInsert _point, string _bloc, ConfigurationPoteau configPoteau)
        {
            this.configPoteau = configPoteau;

            this.point = _point;
            this.blocPoteau = _bloc;
        }

        /// <summary>
        /// Inserts the post at its stored point, then, when configPoteau is set, inserts
        /// ground-level and departure blocks from that configuration.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            if (blocPoteau != "25m0") //m insertion bloc zero = rien inserer => pas de bloc zero
            {
                myPlan.AddEntity(blocPoteau, point);
            }
            // Marks the post as drawn even when the "25m0" block was skipped.
            this.dejaTrace = true;
            if (configPoteau != null)
            {

                // Z is reset on the stored point itself, not a copy, so the base and any later
                // tracer call use Z 0 for this point.
                point.Z = 0;
                float cale = configPoteau.Cale.hauteur;
                if (configPoteau.Verin != null)
                {
                    // The base block is inserted only when the configuration has a jack (Verin).
                    myPlan.AddEntity(this.blocEmbase, point);
                }
         
                // Belrirel departures place "aemb" at the lower deck height, or "ap050" 0.5 below it.
                // Other systems offset "25df" or "25m50" by HauteurDepartFacade. Any other
                // departure type adds nothing.
                if (configPoteau is ConfigurationPoteauBelrirel)
                {
                    // isDepartFacade is tested first, so a facade departure wins over any
                    // typeDepart value. typeDepart is matched by exact, case- and accent-sensitive
                    // string comparison.
                    if (configPoteau.isDepartFacade)
                    {
                        myPlan.AddEntity("aemb", point.X, point.Y, configPoteau.hauteurPlancherBas, point.angle);
                    }
                    else if (configPoteau.typeDepart == "Départ M050")
                    {
                        // Example: with hauteurPlancherBas 1.2, "ap050" is placed at 0.7.
                        myPlan.AddEntity("ap050", point.X, point.Y, configPoteau.hauteurPlancherBas - 0.5f, point.angle);
                    }
                }
                else
                {
                    if (configPoteau.isDepartFacade)
                    {
                        // Example: with hauteurPlancherBas 1.2 and HauteurDepartFacade 0.3, "25df"
                        // is placed at 0.9, at the point's X, Y and angle.
                        myPlan.AddEntity("25df", point.X, point.Y, configPoteau.hauteurPlancherBas - configPoteau.HauteurDepartFacade, point.angle);
                    }
                    else if (configPoteau.typeDepart == "Départ P050")
                    {
                        myPlan.AddEntity("25m50", point.X, point.Y, configPoteau.hauteurPlancherBas - configPoteau.HauteurDepartFacade, point.angle);
                    }

                }
              
            }
        }
    }

    [System.Xml.Serialization.XmlInclude(typeof(SortieEscalierAcierFace))]
    [System.Xml.Serialization.XmlInclude(typeof(SortieEscalierAluFace))]
    [System.Xml.Serialization.XmlInclude(typeof(SortieEscalierAcierCote))]
    [System.Xml.Serialization.XmlInclude(typeof(SortieEscalierAlu4PCote))]
    [System.Xml.Serialization.XmlInclude(typeof(SortieVide))]

    public class SortieEscalier
    {
        /// <summary>
        /// Departure point that every subclass draws from.
        /// </summary>
        public PointInsert PDepart;

        /// <summary>
        /// Stores the result of PDepart.copier() rather than the caller's reference.
        /// </summary>
        public SortieEscalier(PointInsert PDepart)
        {
            this.PDepart = PDepart.copier();
        }

        /// <summary>
        /// Parameterless constructor, which XmlSerializer requires to rebuild the exit on load.
        /// </summary>
        public SortieEscalier() { }

        /// <summary>
        /// Builds a copy of the same exit type and settings, with its own copy of the point.
        /// </summary>
        public SortieEscalier copier()
        {
            // MemberwiseClone keeps the runtime subclass and its private fields, such as
            // isSortieIntermediaire and tailleMaille. PDepart is then replaced, so the copy does
            // not share the original's point reference.
            SortieEscalier copie = (SortieEscalier)this.MemberwiseClone();
            copie.PDepart = this.PDepart.copier();
            return copie;
        }

        /// <summary>
        /// The base type draws nothing; each subclass overrides this to insert its own blocks.
        /// </summary>
        public virtual void tracer(Plan myPlan) { }
    }

    public class SortieVide: SortieEscalier
    {
        public SortieVide(PointInsert PDepart) : base(PDepart)
        {
         }

        public SortieVide(): base()
        {
        }

        /// <summary>
        /// Empty exit: drawing inserts no blocks.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
       
        }
    }

    public class SortieEscalierAlu4PCote : SortieEscalier
    {
        public SortieEscalierAlu4PCote(PointInsert PDepart) : base(PDepart) { }
        public SortieEscalierAlu4PCote() : base() { }

        /// <summary>
        /// Inserts five blocks at PDepart's X, Y and angle: "25piqm" and "pl200" at Z, "25m100" at
        /// Z + 0.25, and "lc200" at Z + 0.5 and Z + 1. Example: with Z 3, the two "lc200" blocks
        /// sit at 3.5 and 4.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            myPlan.AddEntity("25piqm", PDepart.X, PDepart.Y, PDepart.Z, PDepart.angle);
            myPlan.AddEntity("25m100", PDepart.X, PDepart.Y, PDepart.Z + 0.25f, PDepart.angle);
            myPlan.AddEntity("lc200", PDepart.X, PDepart.Y, PDepart.Z + 0.5f, PDepart.angle);
            myPlan.AddEntity("lc200", PDepart.X, PDepart.Y, PDepart.Z + 1, PDepart.angle);
            myPlan.AddEntity("pl200", PDepart.X, PDepart.Y, PDepart.Z , PDepart.angle);
        }
    }

    public class SortieEscalierAcierCote : SortieEscalier
    {
        public SortieEscalierAcierCote(PointInsert PDepart) : base(PDepart) { }
        public SortieEscalierAcierCote() : base() { }

        /// <summary>
        /// Inserts "colrep", "ap100" and "pla200" at PDepart's Z, and "l200" at Z + 0.5 and Z + 1,
        /// all at PDepart's X, Y and angle.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            myPlan.AddEntity("colrep", PDepart.X, PDepart.Y, PDepart.Z, PDepart.angle);
            myPlan.AddEntity("ap100", PDepart.X, PDepart.Y, PDepart.Z, PDepart.angle);
            myPlan.AddEntity("l200", PDepart.X, PDepart.Y, PDepart.Z + 0.5f, PDepart.angle);
            myPlan.AddEntity("l200", PDepart.X, PDepart.Y, PDepart.Z + 1f, PDepart.angle);
            myPlan.AddEntity("pla200", PDepart.X, PDepart.Y, PDepart.Z, PDepart.angle);
        }
    }

    public class SortieEscalierAluFace : SortieEscalier
    {
        /// <summary>
        /// Set only by the three-argument constructor; an instance made with the parameterless
        /// constructor keeps false and 0, so it draws nothing.
        /// </summary>
        private bool isSortieIntermediaire;
        private float tailleMaille;
        public SortieEscalierAluFace(PointInsert PDepart, bool isSortieIntermediaire, float tailleMaille) : base(PDepart) 
        {
            this.isSortieIntermediaire = isSortieIntermediaire;
            this.tailleMaille = tailleMaille;
        }
        public SortieEscalierAluFace() : base() { }

        public override void tracer(Plan myPlan)
        {
            // Draws only for a final exit on a 1.5 mesh. The exact float comparison holds because
            // 1.5 is exactly representable.
            if (!isSortieIntermediaire && this.tailleMaille == 1.5f)
            {
                // The angle is truncated to an int. Only 0, 90 and 180 are matched; any other
                // value, such as 270 or 45, falls to the final branch, which pushes toward
                // negative Y.
                int angle = (int)PDepart.angle;
                PointInsert PDepartRepoussee = this.PDepart.copier();
                if (angle == 0)
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X + 0.7f;
                    PDepartRepoussee.Y = this.PDepart.Y;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                }
                else if (angle == 90)
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X;
                    // Example: PDepart (10, 5, 3) at angle 90 gives the pushed point (10, 5.7, 3).
                    PDepartRepoussee.Y = this.PDepart.Y + 0.7f;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                }
                else if (angle == 180)
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X - 0.7f;
                    PDepartRepoussee.Y = this.PDepart.Y;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                }
                else
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X;
                    PDepartRepoussee.Y = this.PDepart.Y - 0.7f;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                }
                // The post and ladder base go at the pushed point, while the two "lc70" pieces
                // stay at the original PDepart, at Z + 0.5 and Z + 1.
                myPlan.AddEntity("25piqm", PDepartRepoussee.X, PDepartRepoussee.Y, PDepartRepoussee.Z, PDepartRepoussee.angle);
                myPlan.AddEntity("25m100", PDepartRepoussee.X, PDepartRepoussee.Y, PDepartRepoussee.Z + 0.25f, PDepartRepoussee.angle);
                myPlan.AddEntity("lc70", PDepart.X, PDepart.Y, PDepart.Z + 0.5f, PDepart.angle);
                myPlan.AddEntity("lc70", PDepart.X, PDepart.Y, PDepart.Z + 1, PDepart.angle);
            }
        }
    }

    public class SortieEscalierAcierFace : SortieEscalier
    {
        private bool isSortieIntermediaire;
        private float tailleMaille;
        public SortieEscalierAcierFace(PointInsert PDepart, bool isSortieIntermediaire, float tailleMaille) : base(PDepart) 
        {
            this.isSortieIntermediaire = isSortieIntermediaire;
            this.tailleMaille = tailleMaille;
        }
        public SortieEscalierAcierFace() : base() { }

        /// <summary>
        /// Same draw condition as the aluminium face exit. It pushes the post 0.65 along the exit
        /// direction, and the landing post a further 0.175 along it, 0.825 in total from PDepart.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            if (!isSortieIntermediaire && this.tailleMaille == 1.5f)
            {
                // These two "l065" pieces stay at the original PDepart.
                myPlan.AddEntity("l065", PDepart.X, PDepart.Y, PDepart.Z + 0.5f, PDepart.angle);
                myPlan.AddEntity("l065", PDepart.X, PDepart.Y, PDepart.Z + 1, PDepart.angle);
                int angle = (int)PDepart.angle;
                PointInsert PDepartRepoussee = this.PDepart.copier();
                PointInsert PDepartRepousseePalier = this.PDepart.copier();
                if (angle == 0)
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X + 0.65f;
                    PDepartRepoussee.Y = this.PDepart.Y;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                    PDepartRepousseePalier = new PointInsert();
                    PDepartRepousseePalier.X = PDepartRepoussee.X + 0.175f;
                    PDepartRepousseePalier.Y = PDepartRepoussee.Y;
                    PDepartRepousseePalier.Z = PDepartRepoussee.Z;
                    PDepartRepousseePalier.angle = PDepartRepoussee.angle;
                }
                else if (angle == 90)
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X;
                    PDepartRepoussee.Y = this.PDepart.Y + 0.65f;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                    PDepartRepousseePalier = new PointInsert();
                    PDepartRepousseePalier.X = PDepartRepoussee.X;
                    PDepartRepousseePalier.Y = PDepartRepoussee.Y + 0.175f;
                    PDepartRepousseePalier.Z = PDepartRepoussee.Z;
                    PDepartRepousseePalier.angle = PDepartRepoussee.angle;
                }
                else if (angle == 180)
                {
                    PDepartRepoussee = new PointInsert();
                    // Example: PDepart X 10 at angle 180 gives a pushed X of 9.35 and a landing X
                    // of 9.175.
                    PDepartRepoussee.X = this.PDepart.X - 0.65f;
                    PDepartRepoussee.Y = this.PDepart.Y;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                    PDepartRepousseePalier = new PointInsert();
                    PDepartRepousseePalier.X = PDepartRepoussee.X - 0.175f;
                    PDepartRepousseePalier.Y = PDepartRepoussee.Y ;
                    PDepartRepousseePalier.Z = PDepartRepoussee.Z;
                    PDepartRepousseePalier.angle = PDepartRepoussee.angle; 
                }
                else
                {
                    PDepartRepoussee = new PointInsert();
                    PDepartRepoussee.X = this.PDepart.X;
                    PDepartRepoussee.Y = this.PDepart.Y - 0.65f;
                    PDepartRepoussee.Z = this.PDepart.Z;
                    PDepartRepoussee.angle = this.PDepart.angle;
                    PDepartRepousseePalier = new PointInsert();
                    PDepartRepousseePalier.X = PDepartRepoussee.X;
                    PDepartRepousseePalier.Y = PDepartRepoussee.Y - 0.175f;
                    PDepartRepousseePalier.Z = PDepartRepoussee.Z;
                    PDepartRepousseePalier.angle = PDepartRepoussee.angle;
                }
                // The pushed point gets "colrep", "ap100" and "adpot" at Z + 0.5 and Z + 1. The
                // landing point gets only "colrep" and "ap100".
                myPlan.AddEntity("colrep", PDepartRepoussee.X, PDepartRepoussee.Y, PDepartRepoussee.Z, PDepartRepoussee.angle);
                myPlan.AddEntity("ap100", PDepartRepoussee.X, PDepartRepoussee.Y, PDepartRepoussee.Z, PDepartRepoussee.angle);
                myPlan.AddEntity("adpot", PDepartRepoussee.X, PDepartRepoussee.Y, PDepartRepoussee.Z + 0.5f, PDepartRepoussee.angle);
                myPlan.AddEntity("adpot", PDepartRepoussee.X, PDepartRepoussee.Y, PDepartRepoussee.Z + 1f, PDepartRepoussee.angle);
                myPlan.AddEntity("colrep", PDepartRepousseePalier.X, PDepartRepousseePalier.Y, PDepartRepousseePalier.Z, PDepartRepousseePalier.angle);
                myPlan.AddEntity("ap100", PDepartRepousseePalier.X, PDepartRepousseePalier.Y, PDepartRepousseePalier.Z, PDepartRepousseePalier.angle);
            }
        }
    }
}

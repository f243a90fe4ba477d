/*
 * Models one post as a stack of blocks between a floor level and a base. The constructors store
 * the profile heights and ZHaut. init, which needs configPoteau, splits the span into counts of 2
 * m, 1.5 m, 1 m and 0.5 m pieces and works out the Z of each block. addPoteau places the blocks at
 * those Z values, so init must run before addPoteau. typePoteau chooses between the "belrirel" and
 * the default block names, and emplacementPoteau between the "sg" and plain variants. copier
 * rebuilds the inputs and calls init, because the computed fields are private and are not copied.
 */
using System;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    public class Poteau
    {
        /// <summary>
        /// Subtracted from haut_plancher in both constructors, so ZHaut sits this far below the
        /// floor level passed in.
        /// </summary>
        private const float decalageNoeudPlancher = 0.01915f;
        #region parametre topo
        public float ZHaut;
        public float ZBas;
        #endregion
        #region parametre profil
        public float hautBaseInf;
        public float hautBaseSup;
        public float ht_dep;
        public float ht_couv;
        public float ht_fin;
        #endregion
        #region parametre entité
        public string BlocEmbase { get; set; }
        public string BlocMontant { get; set; }
        /// <summary>
        /// Not serialized, so after loading from XML configPoteau is null until it is set again.
        /// init and copier both read it.
        /// </summary>
        [XmlIgnore]
        public ConfigurationPoteau configPoteau;

        public float ZMoiseSol { get { return _ZMoiseSol; } }
        public float ZBase { get { return _ZBase; } }
        public float ZDep { get { return _ZDep; } }
        public float ZPot { get { return _ZPot; } }
        public float Ze27 { get { return _Ze27; } }
        #region parametre calcul
        /// <summary>
        /// Set only by init; they stay 0 until init runs, and the read-only properties above expose
        /// them.
        /// </summary>
        float _ZMoiseSol;
        float _ZBase;
        float _ZDep;
        float _ZPot;
        float _Ze27;

        /// <summary>
        /// Piece counts from init. For a non-negative span, at most one of pot150, pot100 and
        /// pot050 is 1 and the others are 0.
        /// </summary>
        int pot200;
        int pot150;
        int pot100;
        int pot050;
        #endregion
        #endregion
        public string typePoteau = "crabe";
        public string emplacementPoteau = "ext";
        public Poteau()
        {

        }

        public Poteau(float haut_plancher, float hautBaseInf, float hautBaseSup, float ht_dep, float ht_couv, float ht_fin, float ZBas)
        {
            this.ZHaut = haut_plancher - decalageNoeudPlancher;
            this.ZBas = ZBas;
            this.hautBaseInf = hautBaseInf;
            this.hautBaseSup = hautBaseSup;
            this.ht_dep = ht_dep;
            this.ht_couv = ht_couv;
            this.ht_fin = ht_fin;
        }
        /// <summary>
        /// ZBas is fixed at 0, which makes addPoteau add the SC_Embase block at ground level.
        /// </summary>
        public Poteau(float haut_plancher, float hautBaseInf, float hautBaseSup, float ht_dep, float ht_couv, float ht_fin)
        {
            this.ZHaut = haut_plancher - decalageNoeudPlancher;
            this.ZBas = 0;
            this.hautBaseInf = hautBaseInf;
            this.hautBaseSup = hautBaseSup;
            this.ht_dep = ht_dep;
            this.ht_couv = ht_couv;
            this.ht_fin = ht_fin;
        }

        public void init()
        {
            if (typePoteau == "belrirel")
            {
                // dss is the length to be covered by pieces. Rounding to 3 decimals first keeps
                // float noise from dropping a piece: 3.9999998 rounds to 4 and gives pot200 = 2
                // instead of 1.
                float dss = (float)Math.Round(ZHaut - configPoteau.hauteurPlancherBas - ht_dep + ht_fin + ht_couv - ZBas, 3);

                // Greedy split, largest piece first, with each cast truncating. Example dss = 3.7:
                // pot200 = 1; the remainder 1.7 gives pot150 = 1; the remainder 0.2 gives pot100 =
                // 0 and pot050 = 0, so 0.2 is left uncovered.
                pot200 = (int)(dss / 2f);//nombre de rallonge de 2m
                pot150 = (int)((dss - 2 * pot200) / 1.5f);//nombre de rallonge de 1.5 mètre
                pot100 = (int)(dss - 2 * pot200 - 1.5 * pot150);//nombre de rallonge de 1 mètre        
                pot050 = (int)((dss - 2 * pot200 - 1.5 * pot150 - pot100) / 0.5);//nombre de rallonge de 50 cm

                // Only the length actually covered by pieces is subtracted, so an uncovered
                // remainder raises ZMoiseSol by the same amount. In the example above it sits 0.2
                // higher than it would with a full cover.
                this._ZMoiseSol = ZHaut - (2 * pot200 + 1.5f * pot150 + pot100 + 0.5f * pot050)
                    - ht_dep - this.hautBaseSup + ht_fin + ht_couv;
                // An aemb embase sits directly at the moise level. Any other embase is lowered by
                // |hautBaseInf|, so the sign of hautBaseInf does not matter.
                if (BlocEmbase == "aemb")
                {
                    this._ZBase = this._ZMoiseSol;
                }
                else
                {
                    this._ZBase = this._ZMoiseSol - Math.Abs(hautBaseInf);
                }
                this._ZDep = this._ZMoiseSol + this.hautBaseSup;
            }
            else
            {
                float dss = (float)Math.Round((double)ZHaut - configPoteau.hauteurPlancherBas - ht_dep + ht_fin + ht_couv - ZBas, 3);
 
                pot200 = (int)(dss / 2f);//nombre de rallonge de 2m
                pot150 = (int)((dss - 2 * pot200) / 1.5f);//nombre de rallonge de 1.5 mètre
                pot100 = (int)(dss - 2 * pot200 - 1.5 * pot150);//nombre de rallonge de 1 mètre
                pot050 = (int)((dss - 2 * pot200 - 1.5 * pot150 - pot100) / 0.5);//nombre de rallonge de 50 cm

                // Unlike the "belrirel" branch, this one adds a fixed 0.25 to the moise level.
                this._ZMoiseSol = ZHaut - (2 * pot200 + 1.5f * pot150 + pot100 + 0.5f * pot050)
                    - ht_dep - this.hautBaseSup + 0.25f + ht_fin + ht_couv;
                
                // The default branch has no aemb exception.
                this._ZBase = this._ZMoiseSol - Math.Abs(hautBaseInf);
                this._ZDep = this._ZMoiseSol + this.hautBaseSup;
            }

            // ZPot is the top of the 2 m pieces and Ze27 the top of the whole stack. For example,
            // ZDep 0.5, ht_dep 0.3 and pot200 2 give ZPot 4.8.
            this._ZPot = this._ZDep + this.ht_dep + 2 * pot200;
            this._Ze27 = this._ZPot + 1.5f * pot150 + pot100 + 0.5f * pot050;
        }
        public void addPoteau(Plan myPlan, float X, float Y)
        {
            #region poteaux
            // Exact float comparison: only a ZBas of exactly 0, as set by the six-argument
            // constructor, adds the ground embase.
            if (ZBas == 0)
            {
                myPlan.AddEntity("SC_Embase", X, Y, 0, 0);
            }
            // A null block name skips that block.
            if (BlocEmbase != null)
            {
                myPlan.AddEntity(BlocEmbase, X, Y, _ZBase, 0);//embase/bielette
            }
            if (BlocMontant != null)
            {
                myPlan.AddEntity(BlocMontant, X, Y, _ZDep, 0);
            }


            if (pot200 > 0)//telescopique
            {
                float Z = _ZPot;
                // Z steps down by 2 before each placement, so the 2 m pieces fill downwards from
                // ZPot - 2. With ZPot 4.8 and pot200 2 they go at 2.8 and 0.8.
                for (int i = 0; i < pot200; i++)
                {

                    Z -= 2;

                    if (typePoteau == "belrirel")
                    {
                        // For an interior "belrirel" post the "sg" variant is used only on the first
                        // 2 m piece, and only when no shorter piece follows.
                        if (i == 0 && emplacementPoteau == "int" && pot150 <= 0 && pot100 <= 0 && pot050 <= 0)
                        {
                            myPlan.AddEntity("ap200sg", X, Y, Z, 0);
                        }
                        else
                        {
                            myPlan.AddEntity("ap200", X, Y, Z, 0);
                        }
                    }
                    else
                    {
                        myPlan.AddEntity("25m200", X, Y, Z, 0);
                    }
                }
            }
            // The shorter pieces all go at _ZPot, on top of the 2 m pieces. init leaves at most
            // one of them, so they do not overlap.
            if (pot150 > 0)//telescopique
            {
                if (typePoteau == "belrirel")
                {
                    if (emplacementPoteau == "int")
                    {
                        myPlan.AddEntity("ap150sg", X, Y, _ZPot, 0);
                    }
                    else
                    {
                        myPlan.AddEntity("ap150", X, Y, _ZPot, 0);
                    }
                }
                else
                {
                    // Outside "belrirel" there is no 1.5 m block, so a 1 m and a 0.5 m are stacked in
                    // its place.
                    myPlan.AddEntity("25m100", X, Y, _ZPot, 0);
                    myPlan.AddEntity("25m50",X, Y, _ZPot + 1, 0);
                }
            }
            if (pot100 > 0)
            {
                if (typePoteau == "belrirel")
                {
                    if (emplacementPoteau == "int")
                    {
                        myPlan.AddEntity("ap100sg", X, Y, _ZPot, 0);
                    }
                    else
                    {
                        myPlan.AddEntity("ap100", X, Y, _ZPot, 0);
                    }
                }
                else
                {
                    myPlan.AddEntity("25m100", X, Y, _ZPot, 0);
                }
            }

            if (pot050 > 0)
            {
                if (typePoteau == "belrirel")
                {
                    if (emplacementPoteau == "int")
                    {
                        myPlan.AddEntity("ap050sg", X, Y, _ZPot, 0);
                    }
                    else
                    {
                        myPlan.AddEntity("ap050", X, Y, _ZPot, 0);
                    }
                }
                else
                {
                    myPlan.AddEntity("25m50", X, Y, _ZPot, 0);
                }
            }
            // The cap block is placed only for non-"belrirel" posts with ht_fin under 1.
            if (ht_fin < 1 && typePoteau != "belrirel")
            {
                myPlan.AddEntity("25e27", X, Y, _Ze27, 0);
            }
            #endregion
        }

        /// <summary>
        /// configPoteau must be non-null here, and it is copied with this post's ZHaut. init is
        /// called last because the counts and Z values are private and are not set by the
        /// initializer.
        /// </summary>
        public Poteau copier()
        {
            Poteau result = new Poteau
            {
                BlocEmbase = this.BlocEmbase,
                BlocMontant = this.BlocMontant,
                typePoteau = this.typePoteau,
                emplacementPoteau = this.emplacementPoteau,
                configPoteau = this.configPoteau.copier(this.ZHaut),
                ZHaut = this.ZHaut,
                ZBas = this.ZBas,
                hautBaseInf = this.hautBaseInf,
                hautBaseSup = this.hautBaseSup,
                ht_dep = this.ht_dep,
                ht_couv = this.ht_couv,
                ht_fin = this.ht_fin
            };
            result.init();
            return result;
        }
    }
}

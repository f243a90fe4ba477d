/*
 * Computes how the finished height hauteurFF is split into whole levels (nbNiv), an optional half
 * level, and the extensions of a foot Verin (verinPied) and a head Verin (verinTete), each kept
 * within that Verin's min and max. Callers set hauteurFF, both Verin objects and the mode flags.
 * For a fixed Verin they also set the requested extension, directly or through hauteurPl.
 * calculerHauteur then derives nbNiv, cvp, cvt, the height range and the warning flag, and raises
 * InfoHauteurChanged. The centimetre properties expose cvp and cvt for display, and showFMVerins
 * opens an FM_Verins form bound to this instance.
 */
using System;
using Noemi.Presentation.Tec;
using Noemi.Metier;

namespace Noemi.Presentation.TaldaNor
{
    public class InfoHauteur
    {
        private FM_Verins fmv;
        public decimal hauteurFF { get; set; }
        /// <summary>
        /// The getter adds levels, half level and the computed foot extension cvp. The setter
        /// stores nothing itself: it turns the value into requested extensions, giving the foot the
        /// value minus levels and half level and the head hauteurFF minus the value, for the next
        /// calculerHauteur to use.
        /// </summary>
        public float hauteurPl
        {
            get
            {
                return (float)nbNiv + hauteurNiv50 + cvp;
            }
            set
            {
                sortieVpUser = (float)((float)value - nbNiv - hauteurNiv50);
                sortieVtUser = (float)(float)hauteurFF - (float)value;
            }
        }
        public int nbNiv { get; set; }
        public Noemi.Metier.Verin verinPied { get; set; }
        public Noemi.Metier.Verin verinTete { get; set; }
        public bool reglagePied { get; set; }
        public bool reglageTete { get; set; }
        public bool isFourcheVerticale { get; set; }
        public bool isNiv50 { get; set; }
        /// <summary>
        /// Adds 0.5 to every height sum when isNiv50 is set, otherwise 0.
        /// </summary>
        public float hauteurNiv50
        {
            get
            {
                if (isNiv50)
                {
                    return .5f;
                }
                return 0;
            }
        }

        /// <summary>
        /// These are write-only from outside; calculerHauteur reads and clamps them and, in the
        /// fixed modes, overwrites them with the adjusted value.
        /// </summary>
        public float sortieVpUser { private get; set; }
        public float sortieVtUser { private get; set; }
        /// <summary>
        /// Computed extensions, written only by calculerHauteur.
        /// </summary>
        public float cvp { get; private set; }
        public float cvt { get; private set; }
        public float hauteurMin { get; private set; }
        public float hauteurMax { get; private set; }

        public float sortieVp_cm
        {
            get { return cvp * 100; }
        }
        public float sortieVt_cm
        {
            get { return cvt * 100; }
        }
        /// <summary>
        /// N1 gives one decimal with the current culture's separators.
        /// </summary>
        public string sortieVp_cm_Str
        {
            get { return sortieVp_cm.ToString("N1");}
        }
        public string sortieVt_cm_Str
        {
            get { return sortieVt_cm.ToString("N1"); }
        }

        public bool warningDecintrement { get; private set; }
        public bool miniTour { get; set; }

        #region Events
        public event EventHandler InfoHauteurChanged;
        protected virtual void OnInfoHauteurChanged(EventArgs e)
        {
            if (InfoHauteurChanged != null)
                InfoHauteurChanged(this, e);
        }
        #endregion

        /// <summary>
        /// Head adjustment wins when both flags are set. A TOEC-base foot forces the universal
        /// split by clearing both flags, and they stay cleared after the call.
        /// </summary>
        public void calculerHauteur()
        {
            if (verinPied.id == "TOEC-base")
            {
                reglagePied = false;
                reglageTete = false;
            }

            float courseVP = verinPied.course;
            float minVp = verinPied.min;
            float maxVP = verinPied.max;
            float courseVT = verinTete.course;
            float minVT = verinTete.min;
            float maxVT = verinTete.max;

            // The requested head is clamped and the foot takes what is left, which is clamped in
            // turn. The head is then recomputed from that foot without a second clamp, so the sum
            // matches hauteurFF. For example, hauteurFF 3.2 with both maxima 0.6 gives nbNiv 3,
            // and a head of 0.1 leaves a foot of 0.1.
            if (reglageTete)
            {
                //on doit vérifier les bords
                if (sortieVtUser < minVT)
                {
                    sortieVtUser = minVT;
                }
                else if (sortieVtUser > maxVT)
                {
                    sortieVtUser = maxVT;
                }

                nbNiv = getNbNiv2(maxVP,maxVT);

                float cvpTmp = (float)hauteurFF - nbNiv - hauteurNiv50 - sortieVtUser;

                if (cvpTmp < minVp)
                {
                    cvpTmp = minVp;
                }
                else if (cvpTmp > maxVP)
                {
                    cvpTmp = maxVP;
                }

                sortieVtUser = (float)hauteurFF - nbNiv - hauteurNiv50 - cvpTmp;
                cvp = cvpTmp;
                cvt = sortieVtUser;
            }
            else if (reglagePied)
            {
                //on doit vérifier les bords
                if (sortieVpUser < minVp)
                {
                    sortieVpUser = minVp;
                }
                else if (sortieVpUser > maxVP)
                {
                    sortieVpUser = maxVP;
                }

                nbNiv = getNbNiv2(maxVP,maxVT);

                float cvtTmp = (float)hauteurFF - nbNiv - hauteurNiv50 - sortieVpUser;

                if (cvtTmp < minVT)
                {
                    cvtTmp = minVT;
                }
                else if (cvtTmp > maxVT)
                {
                    cvtTmp = maxVT;
                }

                sortieVpUser = (float)hauteurFF - nbNiv - hauteurNiv50 - cvtTmp;
                cvp = sortieVpUser;
                cvt = cvtTmp;
            }
            else
            {
                //on est en mode réglage universel,
                //on répartit la sortie selon la course de chaque vérin
                float courseTOTAL = courseVP + courseVT;
                // The height left above both minima is shared in proportion to each course. With
                // courses 0.4 and 0.6 and 0.5 left, the foot gets its min plus 0.2 and the head
                // its min plus 0.3; CVTOT is not clamped here.
                float percentageVP = (float)courseVP / (float)courseTOTAL;
                float percentageVT = (float)courseVT / (float)courseTOTAL;

                nbNiv = getNbNiv2(maxVP, maxVT);
                float CVTOT = (float)((float)hauteurFF - nbNiv - hauteurNiv50 - (minVp + minVT));

                cvp = CVTOT * (float)percentageVP + minVp;
                cvt = CVTOT * (float)percentageVT + minVT;
            }
                    
            // The highest height reachable with the current nbNiv.
            hauteurMax = nbNiv + (verinPied.max + verinTete.max) + hauteurNiv50;

            //Hauteur MIN 
            if (nbNiv <= 1 && !isNiv50 &&
                verinTete.id != "TOEC-65VTT1" &&
                verinTete.id != "65VTT2F2M" && 
                verinTete.id != "65VTT2F3M" &&
                verinTete.id != "TOEC-VTC" &&
                verinPied.id == "TOEC-VP")
            {
                // This covers at most one level, no half level, a TOEC-VP foot and a head outside
                // the listed ids. The minimum is then both Verin lengths plus 0.014 for the nuts;
                // hauteurNiv50 is 0 here since isNiv50 is false.
                float distRU = 0.014f;
                hauteurMin = verinPied.longueur + distRU + verinTete.longueur + hauteurNiv50;
            }
            else
            {
                // Otherwise the minimum is the current levels plus both minima and the half level.
                hauteurMin = nbNiv + minVp + minVT + hauteurNiv50;
            }
           

            // True when the head extension is within 0.05 of its minimum; the comparison is done
            // in double.
            warningDecintrement = cvt <= minVT + 0.05;
            // Raised last so subscribers see every recomputed value.
            OnInfoHauteurChanged(new EventArgs());
        }
        private int getNbNiv(float min_vp, float min_vt)
        {
            //fonction qui va calculer le nb de niv en fonction de la hauteur finie
            int nbNiv = (int)(hauteurFF - (decimal)(min_vp + min_vt));
            if (nbNiv < 1)
            {
                nbNiv = 1;
            }
            return nbNiv;
        }
        /// <summary>
        /// Truncates what hauteurFF leaves after the half level and both maximum extensions, then
        /// adds one. For example, 3.2 with maxima 0.6 and 0.6 gives (int)2.0 + 1 = 3, and a
        /// remainder of 0.9 gives 1. With miniTour set there are no levels.
        /// </summary>
        private int getNbNiv2(float max_vp, float max_vt)
        {
            //fonction qui va calculer le nb de niv en fonction de la hauteur finie
            int nbNiv;
            if (miniTour) {
                nbNiv = 0; 
            }
            else { 
                nbNiv = (int)(hauteurFF - (decimal)hauteurNiv50 - (decimal)(max_vp + max_vt))+1;
            }
            
            return nbNiv;
        }

        /// <summary>
        /// The form is created and given this instance only when none exists or the last one was
        /// disposed, so repeated calls show the same form.
        /// </summary>
        public void showFMVerins(bool afficherOrientationVerins)
        {
            if (fmv == null || fmv.IsDisposed)
            {
                fmv = new FM_Verins();
                fmv.initFM(this, afficherOrientationVerins);
            }
            fmv.Show();
        }

        /// <summary>
        /// Does nothing if the form was never opened or is already disposed.
        /// </summary>
        public void closeFMVerins()
        {
            if (fmv != null && !fmv.IsDisposed)
            {
                fmv.Close();
            }
        }

        /// <summary>
        /// This is like hauteurMin but ignores nbNiv, the half level and the TOEC-VTC exclusion;
        /// the other branch adds 1 where hauteurMin adds nbNiv.
        /// </summary>
        public float getHauteurMinMin()
        {
            float distRU = 0.014f; //hauteur des écrou 

            float hauteurMinMin;
            if (verinTete.id != "TOEC-65VTT1"
             && verinTete.id != "65VTT2F2M"
             && verinTete.id != "65VTT2F3M"
             && verinPied.id == "TOEC-VP")
            {
                hauteurMinMin = verinPied.longueur + distRU + verinTete.longueur;
            }
            else 
            {
                hauteurMinMin = 1 + verinPied.min + verinTete.min;  
            }

            return hauteurMinMin;
        }

        /// <summary>
        /// With miniTour, where getNbNiv2 yields no levels, the range is just both Verin limits
        /// plus a fixed 0.5.
        /// </summary>
        public double getHauteurMinMiniTour()
        {
            //minVP + minVT + valeurFlechette
            return verinPied.min + verinTete.min + 0.5;
        }

        public double getHauteurMaxMiniTour()
        {
            //maxVP + maxVT + valeurFlechette
            return verinPied.max + verinTete.max + 0.5;
        }
    }
}

/*
 * A Poutrelle solved with the matrix method. calculer hands the loads, support coordinates and
 * stiffness to CalculMatriciel. It copies back the moment, shear, reaction and deflection arrays,
 * and keeps their largest absolute values. The text members label loads and reactions for display.
 */
using Noemi.Utilitaires;
using System;
using System.Linq;

namespace Noemi.Metier.Calcul
{
    public class PoutrelleMat : Poutrelle
    {
        /// <summary>
        /// A beam passes only when moment, shear, reaction and deflection all pass.
        /// </summary>
        public override bool Verif { get { return VerifMrd && VerifVrd && VerifRrd && VerifF; } }

        public override string StrQ { get { return GetCharges(); } }

        public PoutrelleMat(double q, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes) 
            : base(q, poutrelle, da, flAdmUser, dimMaillesBordAdjacentes) 
        { }

        /// <summary>
        /// Takes explicit distributed rows (value, start, end) and point rows (value, position).
        /// The support coordinates are cloned so the by-reference update in calculer leaves da
        /// unchanged.
        /// </summary>
        public PoutrelleMat(double q, double[,] Reparties, double[,] Ponctuelles, TypePoutrelle poutrelle, DistanceDAppuis da, int flAdmUser, double dimMaillesBordAdjacentes)
            : base(q, poutrelle, da, flAdmUser, dimMaillesBordAdjacentes)
        {
            this.Reparties = Reparties;
            this.Ponctuelles = Ponctuelles;
            Coordonnees = (double[])da.Coordonnees.Clone();
        }

        public override void calculer()
        {
            CalculMatriciel cMat = new CalculMatriciel();
            // Coordonnees goes in by reference and holds the supports actually used after the
            // call.
            cMat.calculer(Reparties, Ponctuelles, ref Coordonnees, typePoutrelle.EI);
            _ValMed = cMat._ValMed;
            _ValVed = cMat._ValVed;
            _ValRed = cMat._ValRed;
            _f = cMat._f;
            // Each governing value is the largest magnitude, whatever its sign.
            _Med = _ValMed.Max(m => Math.Abs(m));
            _Ved = _ValVed.Max(v => Math.Abs(v));
            _Red = _ValRed.Max(r => Math.Abs(r));
        }

        /// <summary>
        /// Support coordinates of _d that no longer appear in Coordonnees after calculer.
        /// </summary>
        public double[] getListeAppuisSupprimes()
        {
            return _d.Coordonnees.Except(Coordonnees).Cast<double>().ToArray();
        }

        public override int getNbApp()
        {
            return _d.NbApp;
        }

        /// <summary>
        /// Shows the uniform load when _q is positive. Otherwise it lists each negative distributed
        /// or point load, with the sign and factor 10 removed. Example: row {-1500, 0, 2} gives "p1
        /// 0-2 150 daN/ml ".
        /// </summary>
        public string GetCharges()
        {
            string str = "";
            if (_q > 0)
                str = _q.ToString("N0") + " daN/ml";
            else
            {
                for (int i = 0; i < Reparties.GetLength(0); i++)
                {
                    if (Reparties[i, 0] < 0)
                    {
                        double q = -(Reparties[i, 0] / 10);
                        str += "p" + (i + 1).ToString() + " " + Math.Round(Reparties[i, 1], 2).ToString()
                            + "-" + Math.Round(Reparties[i, 2], 2).ToString() + " " + q.ToString("N0") + " daN/ml ";
                    }
                }

                for (int i = 0; i < Ponctuelles.GetLength(0); i++)
                {
                    if (Ponctuelles[i, 0] < 0)
                    {
                        string strIndice = (i + 1).ToString();
                        strIndice = ToolBox.getIndice(strIndice);
                        double q = -(Ponctuelles[i, 0] / 10);
                        str += "F" + strIndice + "(" + Math.Round(Ponctuelles[i, 1], 2).ToString() + ")=" + q.ToString("N0") + "; ";
                    }
                }
            }
            return str;
        }

        public string StrCoordonnees
        {
            get
            {
                string str = "";
                for (int i = 0; i < Coordonnees.Count(); i++)
                {
                    int indexAppui = 0;
                    // Finds the original support number by exact coordinate match. If nothing
                    // matches, it keeps index 0 and labels the reaction as support 1.
                    for (int j = 0; j < _d._coordonnees.Length; j++)
                    {
                        if (Coordonnees[i] == _d._coordonnees[j])
                        {
                            indexAppui = j; break;
                        }
                    }
                    string strIndice = (indexAppui + 1).ToString();
                    strIndice = ToolBox.getIndice(strIndice);
                    // Writes a reaction only when _ValRed has an entry for this position.
                    if (_ValRed.Count() > i)
                        str += "R" + strIndice + "(" + Math.Round(Coordonnees[i], 2).ToString() + ") = "
                            + Math.Round(_ValRed[i], 2).ToString() + "; ";
                }
                return str;
            }
        }
    }
}

/*
 * Computes the support moments, shears, reactions, largest span moments and deflections of a
 * continuous beam on point supports, by the stiffness method with one rotation unknown per
 * support. The public calculer entry points build load and support-coordinate arrays. TriCharge
 * sorts the loads into full-span distributed loads, resultant point loads inside spans, and forces
 * and moments applied at the end supports. CalculMat assembles and solves the stiffness system and
 * fills a per-support result table. VerifSoulevement then removes any support with a negative
 * reaction and reruns both steps until none is negative, and calculer copies selected result
 * columns into the public fields.
 */
using System;
using Noemi.Utilitaires;
using System.Linq;

namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Results live in public fields set by calculer, while TriCharge, CalculMat and
    /// VerifSoulevement pass their intermediate arrays by ref rather than through fields.
    /// </summary>
    class CalculMatriciel
    {
        /// <summary>
        /// First half holds the support moments (result column 1), second half the largest absolute
        /// moment in the span starting at each support (column 5), both divided by 10.
        /// </summary>
        public double[] _ValMed;
        /// <summary>
        /// First half holds the shear just left of each support (column 2), second half the shear
        /// just right of it (column 3), both divided by 10.
        /// </summary>
        public double[] _ValVed;
        /// <summary>
        /// Reaction at each remaining support (column 4) divided by 10; supports removed for uplift
        /// have no entry.
        /// </summary>
        public double[] _ValRed;
        /// <summary>
        /// calculer only raises this value and never clears it, so on a reused instance it keeps
        /// the largest deflection of any earlier call.
        /// </summary>
        public double _f;
        /// <summary>
        /// One row per remaining support: 0 support number from 1, 1 support moment, 2 shear left,
        /// 3 shear right, 4 reaction, 5 largest span moment, 6 largest span deflection times 1000.
        /// </summary>
        public double[,] Result;
        /// <summary>
        /// Builds one uniform load over the whole beam and a zero point load, turns the span
        /// lengths in da.D into support coordinates starting at 0, and delegates to the array
        /// overload. Example: D = {3000, 4000} gives Coordonnees {0, 3000, 7000} and a load from 0
        /// to 7000 of intensity −10·_q.
        /// </summary>
        public void calculer(double _q, DistanceDAppuis da, double EI)
        {
            if (da == null) { throw new System.ArgumentNullException(); }
            double[,] Reparties = new double[1, 3];
            // charge répartie[N/m]
            Reparties[0, 0] = -_q * 10;
            Reparties[0, 1] = 0;

            // Calcul des coordonnées des appuis
            for (int i = 0; i < da.D.Length; i++)
            {
                // Column 2 ends as the sum of all span lengths, so the load ends at the last
                // support.
                Reparties[0, 2] = da.D[i] + Reparties[0, 2];
            }

            // A single point load of zero force; TriCharge skips zero forces, so it adds nothing
            // while keeping the array non-empty.
            double[,] Ponctuelles = new double[1, 2];
            Ponctuelles[0, 0] = 0; // force [N]
            Ponctuelles[0, 1] = 0;  // distance [mm]


            // One coordinate more than there are spans; each one is the running sum of the lengths
            // before it.
            double[] Coordonnees = new double[da.D.Length + 1];
            Coordonnees[0] = 0;
            for (int i = 1; i < Coordonnees.Length; i++)
            {
                Coordonnees[i] = Coordonnees[i - 1] + da.D[i - 1];
            }

            calculer(Reparties, Ponctuelles, ref Coordonnees, EI);

        }
        /// <summary>
        /// Reparties rows are [intensity, start, end], Ponctuelles rows are [force, position],
        /// Coordonnees the ascending support positions. Coordonnees is passed by ref because
        /// VerifSoulevement may remove lifted supports; on return the caller's array holds only the
        /// supports kept, matching the rows of Result.
        /// </summary>
        public void calculer(double[,] Reparties, double[,] Ponctuelles, ref double[] Coordonnees, double EI)
        {
            if (Reparties == null) { throw new System.ArgumentNullException(); }
            if (Ponctuelles == null) { throw new System.ArgumentNullException(); }
            if (Coordonnees == null) { throw new System.ArgumentNullException(); }

            double[,] _ResRep = new double[2, 1];
            // Listes des charges réparties
            // Ligne[0] : Position de la charge
            // Ligne[1] : Numéros de la charge

            double[,] _ResPonc = new double[3, 1];
            // Liste des charges ponctuelles
            // Ligne[0] : Position de la charge
            // Ligne[1] : Numéros de la charge
            // Ligne[2] : Position absolue
           
            double[] _Fext = new double[2 * Coordonnees.Length];

            // Must run before CalculMat, which reads the three arrays it fills; _ResRep and
            // _ResPonc start with one zero column that the first entry overwrites.
            TriCharge(Reparties, Ponctuelles, ref Coordonnees, ref _ResRep, ref _ResPonc, ref _Fext);


            double[,] _MatResult = new double[Coordonnees.Length, 8];
            // EI is divided by 100 here and in the next call, so all stiffness and deflection
            // terms use that scaled value; moments and reactions depend only on stiffness ratios
            // and do not change.
            CalculMat(ref Coordonnees, _ResRep, _ResPonc, (EI / 100), ref _MatResult, ref _Fext);
            // May replace _MatResult with a smaller table and shrink Coordonnees, which is why nbI
            // is read from the table afterwards.
            VerifSoulevement(ref Coordonnees, Reparties, Ponctuelles, (EI / 100), ref _MatResult, ref _Fext);

            int nbI = _MatResult.GetLength(0);

            // Dividing by 10 cancels the factor 10 applied to _q by the first overload.
            _ValRed = new double[nbI];
            for (int i = 0; i < nbI; i++)
            {
                _ValRed[i] = (_MatResult[i, 4] / 10);
            }

            _ValMed = new double[2 * nbI];
            for (int i = 0; i < nbI; i++)
            {
                _ValMed[i] = (_MatResult[i, 1] / 10);
                _ValMed[i + nbI] = (_MatResult[i, 5] / 10);
            }

            _ValVed = new double[2 * nbI];
            for (int i = 0; i < nbI; i++)
            {
                _ValVed[i] = (_MatResult[i, 2] / 10);
                _ValVed[i + nbI] = (_MatResult[i, 3] / 10);
            }

            for (int i = 0; i < nbI; i++)
            {
                if (_f < System.Math.Abs(_MatResult[i, 6])) { _f = System.Math.Abs(_MatResult[i, 6]); }
            }

            Result = _MatResult;
        }

        /// <summary>
        /// Maps the loads onto the current spans. A distributed load covering a whole span adds a
        /// column [span, intensity] to ResRep; one covering only part of a span adds its resultant
        /// to ResPonc as [span, force, offset of its centre from the span's left support]. Load
        /// parts beyond the end supports, and point loads on or beyond supports, go into Fext as
        /// forces and moments at those supports.
        /// </summary>
        private void TriCharge(double[,] Repartie, double[,] Ponctuelle, ref double[] Coordonnees, ref double[,] ResRep, ref double[,] ResPonc, ref double[] Fext)
        {
            // Works on a copy because point loads are zeroed below once absorbed at a support;
            // VerifSoulevement calls this again with the same input after removing a support, and
            // the copy keeps those forces for that rerun.
            Ponctuelle = (double[,])Ponctuelle.Clone();
            //Détermine la taille des matrices résultantes
            int first = 1;  //vérifie si c'est la première fois
            int second = 1;
            for (int i = 0; i < Repartie.GetLength(0); i++)
            {
                for (int j = 0; j < Coordonnees.Length - 1; j++)
                {
                    // The load covers all of span j, including when its ends fall exactly on the
                    // supports.
                    if ((Repartie[i, 1] <= Coordonnees[j]) && (Repartie[i, 2] >= Coordonnees[j + 1]))
                    {
                        if (first == 0) { ResRep = Array2Resize(ResRep, 2, ResRep.GetLength(1) + 1); }
                        ResRep[0, ResRep.GetLength(1) - 1] = j;
                        ResRep[1, ResRep.GetLength(1) - 1] = Repartie[i, 0];
                        first = 0;
                    }

                    // Starts inside span j and runs to or past its right support, so only the
                    // covered part counts. Example: span 0 to 3000 and a load from 1000 to 5000
                    // give force 2000·q at offset 2000.
                    if ((Repartie[i, 1] > Coordonnees[j]) && (Repartie[i, 1] < Coordonnees[j + 1]) && (Repartie[i, 2] >= Coordonnees[j + 1]))
                    {
                        if (second == 0) { ResPonc = Array2Resize(ResPonc, 3, ResPonc.GetLength(1) + 1); }
                        ResPonc[0, ResPonc.GetLength(1) - 1] = j;
                        ResPonc[1, ResPonc.GetLength(1) - 1] = (Coordonnees[j + 1] - Repartie[i, 1]) * Repartie[i, 0];
                        ResPonc[2, ResPonc.GetLength(1) - 1] = ((Coordonnees[j + 1] + Repartie[i, 1]) / 2) - Coordonnees[j];
                        second = 0;
                    }

                    // Starts at or before the left support and ends inside span j: resultant of
                    // the part from Coordonnees[j] to the load end, placed at the centre of that
                    // part.
                    if ((Repartie[i, 1] <= Coordonnees[j]) && (Repartie[i, 2] > Coordonnees[j]) && (Repartie[i, 2] < Coordonnees[j + 1]))
                    {
                        if (second == 0) { ResPonc = Array2Resize(ResPonc, 3, ResPonc.GetLength(1) + 1); }
                        ResPonc[0, ResPonc.GetLength(1) - 1] = j;
                        ResPonc[1, ResPonc.GetLength(1) - 1] = (Repartie[i, 2] - Coordonnees[j]) * Repartie[i, 0];
                        ResPonc[2, ResPonc.GetLength(1) - 1] = ((Coordonnees[j] + Repartie[i, 2]) / 2) - Coordonnees[j];
                        second = 0;
                    }

                    // Lies wholly inside span j, so the whole resultant is placed at the load's
                    // centre.
                    if ((Repartie[i, 1] > Coordonnees[j]) && (Repartie[i, 2] < Coordonnees[j + 1]))
                    {
                        if (second == 0) { ResPonc = Array2Resize(ResPonc, 3, ResPonc.GetLength(1) + 1); }
                        ResPonc[0, ResPonc.GetLength(1) - 1] = j;
                        ResPonc[1, ResPonc.GetLength(1) - 1] = (Repartie[i, 2] - Repartie[i, 1]) * Repartie[i, 0];
                        ResPonc[2, ResPonc.GetLength(1) - 1] = ((Repartie[i, 2] + Repartie[i, 1]) / 2) - Coordonnees[j];
                        second = 0;
                    }
                }

                // Part of the load lies left of the first support: Fext[0] gets its force and
                // Fext[1] its moment about that support. If the whole load lies left, the lever
                // arm is the distance to its centre; otherwise the covered length squared over two
                // gives the moment.
                if (Repartie[i, 1] < Coordonnees[0])
                {
                    if (Repartie[i, 2] < Coordonnees[0])
                    {
                        Fext[1] = Repartie[i, 0] * (Repartie[i, 2] - Repartie[i, 1]) * (Coordonnees[0] - ((Repartie[i, 2] + Repartie[i, 1]) / 2)) + Fext[1];
                        Fext[0] = Repartie[i, 0] * (Repartie[i, 2] - Repartie[i, 1]) + Fext[0];
                    }
                    else
                    {
                        Fext[1] = Repartie[i, 0] * ToolBox.Pow((Coordonnees[0] - Repartie[i, 1]), 2) / 2 + Fext[1];
                        Fext[0] = Repartie[i, 0] * (Coordonnees[0] - Repartie[i, 1]) + Fext[0];
                    }

                }

                // Mirror of the left case for the part right of the last support; the moment
                // enters with the opposite sign because the lever arm points the other way.
                if (Repartie[i, 2] > Coordonnees[Coordonnees.Length - 1])
                {
                    if (Repartie[i, 1] > Coordonnees[Coordonnees.Length - 1])
                    {
                        Fext[Fext.Length - 1] = -Repartie[i, 0] * (Repartie[i, 2] - Repartie[i, 1]) * (((Repartie[i, 2] + Repartie[i, 1]) / 2) - Coordonnees[Coordonnees.Length - 1]) + Fext[Fext.Length - 1];
                        Fext[Fext.Length - 2] = Repartie[i, 0] * (Repartie[i, 2] - Repartie[i, 1]) + Fext[Fext.Length - 2];
                    }
                    else
                    {
                        Fext[Fext.Length - 1] = -Repartie[i, 0] * ToolBox.Pow((Repartie[i, 2] - Coordonnees[Coordonnees.Length - 1]), 2) / 2 + Fext[Fext.Length - 1];
                        Fext[Fext.Length - 2] = Repartie[i, 0] * (Repartie[i, 2] - Coordonnees[Coordonnees.Length - 1]) + Fext[Fext.Length - 2];
                    }

                }

            }

            // The point loads are appended to ResPonc after the partial distributed loads.
            // Traitement des charges ponctuelles
            for (int i = 0; i < Ponctuelle.GetLength(0); i++)
            {
                // Zero forces are skipped, including the single row built by the first calculer
                // overload.
                if (Ponctuelle[i, 0] != 0)
                {
                    for (int j = 0; j < Coordonnees.Length - 1; j++)
                    {
                        // Strictly inside span j, so the load is stored with its offset from the
                        // span's left support.
                        if ((Ponctuelle[i, 1] > Coordonnees[j]) && (Ponctuelle[i, 1] < Coordonnees[j + 1]))
                        {
                            if (second == 0) { ResPonc = Array2Resize(ResPonc, 3, ResPonc.GetLength(1) + 1); }
                            ResPonc[0, ResPonc.GetLength(1) - 1] = j;
                            ResPonc[1, ResPonc.GetLength(1) - 1] = Ponctuelle[i, 0];
                            ResPonc[2, ResPonc.GetLength(1) - 1] = Ponctuelle[i, 1] - Coordonnees[j];
                            second = 0;
                        }

                        // A load exactly on a support goes straight into that support's force. The
                        // force is set to 0 in the local copy, so later checks no longer see it.
                        if (Ponctuelle[i, 1] == Coordonnees[j])
                        {
                            Fext[2 * j] = Ponctuelle[i, 0] + Fext[2 * j];
                            Ponctuelle[i, 0] = 0;
                        }
                        else if ((Ponctuelle[i, 1] == Coordonnees[Coordonnees.Length - 1]) && j == Coordonnees.Length - 2)
                        {
                            // Position equal to the last support, met only on the final span,
                            // because the test above compares with each span's left support.
                            Fext[Fext.Length - 2] = Ponctuelle[i, 0] + Fext[Fext.Length - 2];
                            Ponctuelle[i, 0] = 0;
                        }

                    }
                    // Left of the first support: the force goes to support 0 and its moment about
                    // it to Fext[1]. Example: force P at 500 with the first support at 1000 adds
                    // 500·P to Fext[1].
                    if ((Ponctuelle[i, 1] < Coordonnees[0]))
                    {
                        Fext[1] = Ponctuelle[i, 0] * (Coordonnees[0] - Ponctuelle[i, 1]) + Fext[1];
                        Fext[0] = Ponctuelle[i, 0] + Fext[0];
                    }

                    // Right of the last support: same handling with the moment sign reversed.
                    if ((Ponctuelle[i, 1] > Coordonnees[Coordonnees.Length - 1]))
                    {
                        Fext[Fext.Length - 1] = -Ponctuelle[i, 0] * (Ponctuelle[i, 1] - Coordonnees[Coordonnees.Length - 1]) + Fext[Fext.Length - 1];
                        Fext[Fext.Length - 2] = Ponctuelle[i, 0] + Fext[Fext.Length - 2];
                    }

                }



            }

        }
        /// <summary>
        /// Solves for the rotation at each support, with every support fixed in height, then
        /// derives support moments, shears and reactions and the per-span largest moment and
        /// deflection into MatResult. Repartie and Ponctuelle here are the ResRep and ResPonc
        /// tables from TriCharge, and Fstext holds its support forces and moments. MatResult must
        /// start zeroed with one row per support, because several columns are accumulated.
        /// </summary>
        public void CalculMat(ref double[] Coordonnees, double[,] Repartie, double[,] Ponctuelle, double EI, ref double[,] MatResult, ref double[] Fstext)
        {
            //Calcul matricielle := F= K*u -> M(2*Coordonnees.Lenght,2*Coordonnees.Lenght)
            double[,] k = new double[Coordonnees.Length, Coordonnees.Length];
            // Each span adds EI/L times [[4,2],[2,4]] onto the block of its two end supports,
            // since 4/2^|j−h| gives 4 on the diagonal and 2 off it. Example: spans of 3000 and
            // 4000 give k[1,1] = 4EI/3000 + 4EI/4000.
            for (int i = 0; i < Coordonnees.Length - 1; i++)
            {
                for (int j = 0; j < 2; j++)
                {
                    for (int h = 0; h < 2; h++)
                    {
                        k[j + i, h + i] = EI * (4 / ToolBox.Pow(2, Math.Abs(j - h))) / (Coordonnees[i + 1] - Coordonnees[i]) + k[j + i, h + i];
                    }
                }
            }

            double[] _Fm = new double[Coordonnees.Length]; // charges mécaniques équivalentes aux charges setsation locales
            // Rows: 0 shear and 1 moment at the span's left end, 2 shear and 3 moment at its right
            // end, for the span with both ends clamped.
            double[,] Fm = new double[4, Coordonnees.Length - 1];// matrice detaillé des charge mécaniques

            //construction de la matrice Fm

            if (Repartie[1, 0] != 0)
            {
                // The guard above skips this pass when the first ResRep column has zero intensity,
                // as it does when no full-span load was found. A uniform load q over length L
                // gives clamped-end shears qL/2 and moments ±qL²/12; only the moments enter _Fm.
                for (int i = 0; i < Coordonnees.Length - 1; i++)
                {
                    for (int j = 0; j < Repartie.GetLength(1); j++)
                    {
                        if (Repartie[0, j] == i) //si la charge corresponds a la poutre
                        {
                            double a = Repartie[1, j] * (Coordonnees[i + 1] - Coordonnees[i]) / 2;
                            Fm[0, i] = a + Fm[0, i];

                            double b = Repartie[1, j] * ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2) / 12;
                            Fm[1, i] = b + Fm[1, i];

                            double c = Repartie[1, j] * (Coordonnees[i + 1] - Coordonnees[i]) / 2;
                            Fm[2, i] = c + Fm[2, i];

                            double d = -Repartie[1, j] * ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2) / 12;
                            Fm[3, i] = d + Fm[3, i];

                            // construction de la mcanique équivalente aux chareges répartis
                            _Fm[i] = b + _Fm[i];
                            _Fm[i + 1] = d + _Fm[i + 1];

                        }
                    }
                }
            }

            if (Ponctuelle[1, 0] != 0)
            {
                // For a point load P at offset a, with b = L − a: shears P·b²(3a+b)/L³ and
                // P·a²(3b+a)/L³, moments P·a·b²/L² and −P·a²·b/L².
                for (int i = 0; i < Coordonnees.Length; i++)
                {
                    for (int j = 0; j < Ponctuelle.GetLength(1); j++)
                    {
                        if (Ponctuelle[0, j] == i) // si la charge corresponds a la poutre
                        {
                            double a = Ponctuelle[1, j] * ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i] - Ponctuelle[2, j]), 2) * (Coordonnees[i + 1] - Coordonnees[i] - Ponctuelle[2, j] + 3 * Ponctuelle[2, j]) / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 3);
                            Fm[0, i] = a + Fm[0, i];

                            double b = Ponctuelle[1, j] * ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i] - Ponctuelle[2, j]), 2) * Ponctuelle[2, j] / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2);
                            Fm[1, i] = b + Fm[1, i];

                            double c = Ponctuelle[1, j] * ToolBox.Pow(Ponctuelle[2, j], 2) * ((Coordonnees[i + 1] - Coordonnees[i] - Ponctuelle[2, j]) * 3 + Ponctuelle[2, j]) / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 3);
                            Fm[2, i] = c + Fm[2, i];

                            double d = -Ponctuelle[1, j] * (Coordonnees[i + 1] - Coordonnees[i] - Ponctuelle[2, j]) * ToolBox.Pow(Ponctuelle[2, j], 2) / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2);
                            Fm[3, i] = d + Fm[3, i];

                            // construction de la mcanique équivalente aux chareges répartis
                            _Fm[i] = b + _Fm[i];
                            _Fm[i + 1] = d + _Fm[i + 1];

                        }
                    }
                }
            }

            // Takes the odd entries of Fstext, which are the moments applied at each support.
            double[] FmEquiv = new double[_Fm.Length]; // Fm équivalente a la sollicitation extérieur
            for (int i = 0; i < FmEquiv.Length; i++)
            {
                FmEquiv[i] = Fstext[(2 * i + 1)];
            }

            // Right-hand side: applied support moments minus the sum of the clamped-end moments
            // meeting at each support.
            double[] FmMoinsFlocal = SousMatMat(FmEquiv, _Fm);  // Fm équivalente a F mécanique
            // Rotations u = k⁻¹·rhs. For a single span L under uniform q, u[0] = −qL³/(24EI) and
            // u[1] = +qL³/(24EI).
            double[,] Km1 = InverseMat(k);
            double[] u = MultiplyMatCMatV(Km1, FmMoinsFlocal);  // matrice du déplacement nodal

            // Caclul des contraintes et des efforts
            for (int i = 0; i < Coordonnees.Length - 1 + 1; i++)
            {
                MatResult[i, 0] = i + 1;    // numero de l'appuis
            }

            for (int i = 0; i < Coordonnees.Length - 1; i++)
            {
                //vérification des moments niveau des appuis si M(>0) (Mext = Mint) sinon M(<0) (Mext - Mint = Mlocal)
                double[,] m = new double[2, 2];
                // End moments of span i come from its two rotations through EI/L·[[4,2],[2,4]],
                // plus the clamped-end moments.
                m[0, 0] = EI * 4 / (Coordonnees[i + 1] - Coordonnees[i]);
                m[1, 0] = EI * 2 / (Coordonnees[i + 1] - Coordonnees[i]);
                m[0, 1] = EI * 2 / (Coordonnees[i + 1] - Coordonnees[i]);
                m[1, 1] = EI * 4 / (Coordonnees[i + 1] - Coordonnees[i]);

                double[] u1 = new double[2];    // deplacement a la poutre
                u1[0] = u[i];
                u1[1] = u[i + 1];
                double[] M = MultiplyMatCMatV(m, u1);

                // Only the left-end moment is stored at support i, so each interior support takes
                // its moment from the span to its right; the last support gets the negated
                // right-end moment of the final span. In the single-span example M[0] = −qL²/12
                // and Fm[1,i] = +qL²/12, which gives zero at the pinned end.
                MatResult[i, 1] = M[0] + Fm[1, i] + MatResult[i, 1];   // assignation des efforts calculés au tableau
                if (i == Coordonnees.Length - 2)
                {
                    MatResult[i + 1, 1] = -(M[1] + Fm[3, i]) + MatResult[i + 1, 1];
                }

                // Caclul de l'effort tranchant
                double[,] V = new double[2, 2];
                // The rotation part of the end shears is 6EI/L²·(u_i + u_{i+1}), with opposite
                // signs at the two ends. Column 3 of support i holds the shear just right of it,
                // column 2 of support i+1 the shear just left of it, negated.
                V[0, 0] = EI * 6 / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2);
                V[1, 0] = EI * -6 / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2);
                V[0, 1] = EI * 6 / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2);
                V[1, 1] = EI * -6 / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2);

                double[] v = MultiplyMatCMatV(V, u1);
                MatResult[i, 3] = v[0] + Fm[0, i] + MatResult[i, 3];
                MatResult[i + 1, 2] = -(v[1] + Fm[2, i]) + MatResult[i + 1, 2];


            }

            // Calcul des reactions d'appuis
            for (int i = 0; i < Coordonnees.Length; i++)
            {
                // Reaction = left shear minus right shear minus any force applied at the support;
                // the first support has no left shear and the last no right shear. Single span of
                // 3000 with q = −10: column 3 of support 0 is −15000, so its reaction is 15000.
                MatResult[i, 4] = -MatResult[i, 3] + MatResult[i, 2] + MatResult[i, 4] - Fstext[2 * i];
            }

            // diagrame du moment maximmum fléchissent
            double[] M1 = new double[101];

            //calcul de l'effort maximum fléchissent
            for (int i = 0; i < Coordonnees.Length - 1; i++)
            {
                // M1 samples the moment of span i at 101 points, x = h·L/100. Each full-span load
                // adds q·x²/2 − b·x plus the left support moment, where b is qL/2 corrected by the
                // slope between the support moments. Single span 3000, q = −10, no end moments:
                // the peak at x = 1500 is 11 250 000.
                for (int j = 0; j < Repartie.GetLength(1); j++)
                {
                    if (Repartie[0, j] == i) // si la charge corresponds a la poutre
                    {
                        for (int h = 0; h < M1.Length; h++)
                        {
                            double x = h * (Coordonnees[i + 1] - Coordonnees[i]) / 100; // coordonnes de moment max.
                            double a = Repartie[1, j];
                            double b = (Repartie[1, j] * (Coordonnees[i + 1] - Coordonnees[i])) / 2 - ((-MatResult[i, 1] + MatResult[i + 1, 1]) / (Coordonnees[i + 1] - Coordonnees[i]));
                            M1[h] = M1[h] + a * ToolBox.Pow(x, 2) / 2 - b * x + MatResult[i, 1];
                        }
                    }
                }
                // Each point load adds the simply supported moment line: slope −P(1 − a/L) before
                // the load, and P·(a/L)·x − P·a after it.
                for (int j = 0; j < Ponctuelle.GetLength(1); j++)
                {
                    if (Ponctuelle[0, j] == i) // si la charge corresponds a la poutre
                    {
                        for (int h = 0; h < M1.Length; h++)
                        {
                            double x = h * (Coordonnees[i + 1] - Coordonnees[i]) / 100; // coordonnes de moment max.
                            if (x < Ponctuelle[2, j])
                            {
                                M1[h] = M1[h] - (Ponctuelle[1, j] * (1 - (Ponctuelle[2, j] / (Coordonnees[i + 1] - Coordonnees[i]))) * x);
                            }
                            else
                            {
                                M1[h] = M1[h] + (Ponctuelle[1, j] * (Ponctuelle[2, j] / (Coordonnees[i + 1] - Coordonnees[i]))) * x - Ponctuelle[1, j] * Ponctuelle[2, j];
                            }
                        }
                    }
                }

                // The largest absolute sample is stored at the row of the span's left support; M1
                // is cleared because it is reused for the next span.
                MatResult[i, 5] = M1.Select(e => Math.Abs(e)).Max();
                for (int j = 0; j < M1.Length; j++) { M1[j] = 0; }
            }

            // Calcul des flexions
            double[] FI = new double[101];

            //calcul de l'effort maximum fléchissent
            for (int i = 0; i < Coordonnees.Length - 1; i++)
            {
                // Same sampling for deflection, divided by EI as already scaled by calculer.
                // Without end moments the full-span term reduces to q(x⁴ − 2Lx³ + L³x)/(24EI),
                // which is zero at both supports.
                for (int j = 0; j < Repartie.GetLength(1); j++)
                {
                    if (Repartie[0, j] == i) // si la charge corresponds a la poutre
                    {
                        for (int h = 0; h < FI.Length; h++)
                        {
                            double x = h * (Coordonnees[i + 1] - Coordonnees[i]) / 100; // coordonnes de moment max.
                            double a = Repartie[1, j];
                            double b = (Repartie[1, j] * (Coordonnees[i + 1] - Coordonnees[i])) / 2 - ((-MatResult[i, 1] + MatResult[i + 1, 1]) / (Coordonnees[i + 1] - Coordonnees[i]));
                            double c = -MatResult[i, 1];
                            double d = Repartie[1, j] * ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 3) / 24 - MatResult[i + 1, 1] * (Coordonnees[i + 1] - Coordonnees[i]) / 6 + -MatResult[i, 1] * (Coordonnees[i + 1] - Coordonnees[i]) / 3;
                            FI[h] = FI[h] + 1 / EI * (a * ToolBox.Pow(x, 4) / 24 - b * ToolBox.Pow(x, 3) / 6 - c * ToolBox.Pow(x, 2) / 2 + d * x);
                        }
                    }
                }
                // For point loads the curve is a cubic plus a linear term before the load, and
                // after it a cubic in x1 plus the linear and constant terms a1 and b1.
                double x1 = 0;
                double a1 = 0;
                double b1 = 0;
                for (int j = 0; j < Ponctuelle.GetLength(1); j++)
                {
                    if (Ponctuelle[0, j] == i) // si la charge corresponds a la poutre
                    {
                        for (int h = 0; h < FI.Length; h++)
                        {
                            x1 = h * (Coordonnees[i + 1] - Coordonnees[i]) / 100; // coordonnes de moment max.
                            if (x1 < Ponctuelle[2, j])
                            {
                                a1 = Ponctuelle[1, j] * (Coordonnees[i + 1] - Coordonnees[i]) * Ponctuelle[2, j] / (6 * EI) * (1 - Ponctuelle[2, j] / (Coordonnees[i + 1] - Coordonnees[i])) * (2 - Ponctuelle[2, j] / (Coordonnees[i + 1] - Coordonnees[i]));
                                FI[h] = FI[h] - Ponctuelle[1, j] / (6 * EI) * (1 - Ponctuelle[2, j] / (Coordonnees[i + 1] - Coordonnees[i])) * ToolBox.Pow(x1, 3) + a1 * x1;
                            }
                            else
                            {
                                a1 = Ponctuelle[1, j] * Ponctuelle[2, j] * (Coordonnees[i + 1] - Coordonnees[i]) / (6 * EI) * (2 + ToolBox.Pow(Ponctuelle[2, j], 2) / ToolBox.Pow((Coordonnees[i + 1] - Coordonnees[i]), 2));
                                b1 = -Ponctuelle[1, j] * ToolBox.Pow(Ponctuelle[2, j], 3) / (6 * EI);
                                FI[h] = FI[h] + Ponctuelle[1, j] * Ponctuelle[2, j] * ToolBox.Pow(x1, 3) / (6 * EI * (Coordonnees[i + 1] - Coordonnees[i])) - Ponctuelle[1, j] * Ponctuelle[2, j] * ToolBox.Pow(x1, 2) / (2 * EI) + a1 * x1 + b1;
                            }

                        }
                    }
                }

                // Largest absolute deflection of span i times 1000, stored at its left support's
                // row; calculer keeps the maximum over all rows in _f.
                MatResult[i, 6] = FI.Select(e => Math.Abs(e)).Max() * 1000;
                for (int j = 0; j < FI.Length; j++) { FI[j] = 0; }
            }

        }
        /// <summary>
        /// Scales every entry of the vector by Nb into a new array.
        /// </summary>
        private double[] MultiplyNbMatV(double Nb, double[] MatVerticale)
        {
            double[] NbMatrix = new double[MatVerticale.Length];
            for (int i = 0; i < MatVerticale.Length; i++)
            {
                NbMatrix[i] = MatVerticale[i] * Nb;
            }
            return NbMatrix;
        }
        /// <summary>
        /// Entrywise MatVerticale1 − MatVerticale2 into a new array sized by the first vector.
        /// </summary>
        private double[] SousMatMat(double[] MatVerticale1, double[] MatVerticale2)
        {
            double[] MatTot = new double[MatVerticale1.Length];
            for (int i = 0; i < MatVerticale1.Length; i++)
            {
                MatTot[i] = MatVerticale1[i] - MatVerticale2[i];
            }
            return MatTot;
        }
        /// <summary>
        /// Entrywise sum into a new array sized by the first vector.
        /// </summary>
        private double[] AddMatMat(double[] MatVerticale1, double[] MatVerticale2)
        {
            double[] MatTot = new double[MatVerticale1.Length];
            for (int i = 0; i < MatVerticale1.Length; i++)
            {
                MatTot[i] = MatVerticale1[i] + MatVerticale2[i];
            }
            return MatTot;
        }
        /// <summary>
        /// Square matrix times vector; both loop bounds come from the vector length, so the matrix
        /// must have at least that many rows and columns.
        /// </summary>
        private double[] MultiplyMatCMatV(double[,] MatCARRE, double[] MatVerticale)
        {
            double[] MatRes = new double[MatVerticale.Length];
            for (int i = 0; i < MatVerticale.Length; i++)
            {
                for (int j = 0; j < MatVerticale.Length; j++)
                {
                    MatRes[i] = MatRes[i] + MatCARRE[i, j] * MatVerticale[j];
                }
            }
            return MatRes;
        }
        /// <summary>
        /// Inverts a square matrix by Gauss-Jordan elimination with partial pivoting on a clone, so
        /// the input is left unchanged; every row operation on a is repeated on inv, which starts
        /// as the identity and ends as the inverse.
        /// </summary>
        private double[,] InverseMat(double[,] MatCARRE)
        {
            // Recupere le nb de lignes et colonnes
            int lignes = MatCARRE.GetLength(0);
            int colonnes = MatCARRE.GetLength(1);
            //Crée 2 matrices pour nos manipulations
            double[,] a = (double[,])MatCARRE.Clone(); //Clone la matrice dans a
            double[,] inv = new double[lignes, colonnes]; //Matrice resultat

            //Remplit la matrice dont a est l'inverse (matrice identité)
            for (int i = 0; i < lignes; i++)
            {
                for (int j = 0; j < colonnes; j++)
                {
                    if (i == j)
                    {
                        inv[i, j] = 1;
                    }
                    else
                    {
                        inv[i, j] = 0;
                    }
                }
            }
            // Converti a en matrice identité à l'aide de la méthode de Gauss-Jordan
            int i0 = 0; // Ligne en cours
            int j0 = 0; // Pivot
            for (int i = 0; i < colonnes; i++)
            {
                j0 = i0;
                for (int j = i0; j < lignes; j++)
                {
                    // The pivot row is the one, from i0 down, with the largest absolute value in
                    // column i, which limits round-off.
                    if (Math.Abs(a[j, i]) > Math.Abs(a[j0, i])) { j0 = j; }
                }
                // A column whose candidates are all zero is passed over, and i0 is not advanced.
                if (a[j0, i] != 0)
                {
                    //Multiplication des lignes pour avoir un pivot = 1
                    double pivot = a[j0, i];
                    // Row j0 is scaled before the swap, so afterwards the pivot 1 sits in row i0.
                    for (int j = 0; j < colonnes; j++)
                    {
                        a[j0, j] = a[j0, j] / pivot;
                        inv[j0, j] = inv[j0, j] / pivot;
                    }

                    //Echange les lignes si i0 est différent de j0
                    if (j0 != i0)
                    {
                        for (int j = 0; j < colonnes; j++)
                        {
                            double echange = a[j0, j];
                            a[j0, j] = a[i0, j];
                            a[i0, j] = echange;

                            echange = inv[j0, j];
                            inv[j0, j] = inv[i0, j];
                            inv[i0, j] = echange;
                        }
                    }

                    //Calculs pour faire une matrice identité
                    for (int j = 0; j < lignes; j++)
                    {
                        // Clears column i in every other row by subtracting the normalized pivot
                        // row.
                        double coeff;
                        if (j != i0)
                        {
                            coeff = a[j, i];
                            for (int k = 0; k < colonnes; k++)
                            {
                                a[j, k] = a[j, k] - a[i0, k] * coeff;
                                inv[j, k] = inv[j, k] - inv[i0, k] * coeff;
                            }
                        }
                    }

                    //Incrémente i0
                    i0++;
                }
            }
            return inv;

        }

        /// <summary>
        /// Repeats the analysis while any support has a negative reaction, read as uplift. Each
        /// pass removes the first such support from Coordonnees, rebuilds MatResult and Fext at the
        /// new size, and reruns TriCharge and CalculMat on the original loads, then scans again
        /// from support 0. Removing an end support turns the next span into an overhang whose loads
        /// go to Fext; removing an interior one merges two spans. Each pass drops one support, so
        /// the loop ends or throws.
        /// </summary>
        public void VerifSoulevement(ref double[] Coordonnees, double[,] Repartie, double[,] Ponctuelle, double EI, ref double[,] MatResult, ref double[] Fext)
        {
            int recommencer = 1;
            while (recommencer == 1)
            {
                recommencer = 0;

                for (int i = 0; i < Coordonnees.Length; i++)
                {
                    if (MatResult[i, 4] < 0)     // Vérification des appuis si ils sont sollicité ou apter à supporter des sollicitations
                    // [i; 4] -> Force réactionnelle i
                    {
                        // A beam cannot rest on fewer than two supports, so uplift with two left
                        // ends the calculation with AppuisNotFoundException.
                        if (Coordonnees.Length == 2) { throw new AppuisNotFoundException("Problème d'appuis"); }
                        recommencer = 1;     // [a] La comparaison il faut être recommencer


                        // Fresh single-column tables, because TriCharge appends into whatever it
                        // receives.
                        double[,] _a = new double[2, 1];
                        double[,] _b = new double[3, 1];
                        // Création d'un nouvelle matrice avec une portée plus petite
                        // Il fait recalculer la répatition des efforts
                        MatResult = new double[Coordonnees.Length - 1, 8];
                        Fext = new double[2 * Coordonnees.Length - 2];
                        // Cas particulier = appuis de départ
                        // Recalcul à l'aide d'une nouvelle matrice sans le premier appuis
                        if (i == 0)
                        {
                            // Shifts every coordinate down one place so the first one is dropped
                            // by the resize.
                            for (int j = 0; j < Coordonnees.Length - 1; j++)
                            {
                                Coordonnees[j] = Coordonnees[j + 1];
                            }
                            Array.Resize(ref Coordonnees, Coordonnees.Length - 1);

                            TriCharge(Repartie, Ponctuelle, ref Coordonnees, ref _a, ref _b, ref Fext);
                            CalculMat(ref Coordonnees, _a, _b, EI, ref MatResult, ref Fext);

                            // On recalcul la même portée mais sans les appuis correspondant aux coordonnées du soulèvement
                            break;

                        }
                        else if (i == Coordonnees.Length - 1)
                        {
                            // The last support is dropped by the resize alone.
                            Array.Resize(ref Coordonnees, Coordonnees.Length - 1);
                            TriCharge(Repartie, Ponctuelle, ref Coordonnees, ref _a, ref _b, ref Fext);
                            CalculMat(ref Coordonnees, _a, _b, EI, ref MatResult, ref Fext);

                            // break leaves the for loop, and recommencer = 1 makes the while loop
                            // scan the new table from its start.
                            break;
                        }
                        else
                        {
                            // Closes the gap at index i by shifting the later coordinates left.
                            for (int j = i; j < Coordonnees.Length - 1; j++)
                            {
                                Coordonnees[j] = Coordonnees[j + 1];
                            }
                            Array.Resize(ref Coordonnees, Coordonnees.Length - 1);

                            TriCharge(Repartie, Ponctuelle, ref Coordonnees, ref _a, ref _b, ref Fext);
                            CalculMat(ref Coordonnees, _a, _b, EI, ref MatResult, ref Fext);
                            // On recalcul la même portée mais sans les appuis correspondant aux coordonnées du soulèvement
                            break;
                        }



                    }
                }




            }
        }

        /// <summary>
        /// Returns a new l1 × l2 array holding the overlapping part of t_in; any new cells are
        /// zero.
        /// </summary>
        private double[,] Array2Resize(double[,] t_in, int l1, int l2)
        {
            double[,] t_out = new double[l1, l2];
            for (int i = 0; i < System.Math.Min(t_in.GetLength(0), l1); i++)
            {
                for (int j = 0; j < System.Math.Min(t_in.GetLength(1), l2); j++)
                {
                    t_out[i, j] = t_in[i, j];
                }
            }
            return t_out;
        }
    }
}

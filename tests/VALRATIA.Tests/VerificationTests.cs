using System;
using System.Globalization;
using System.IO;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using VALRATIA.Utils;
using VALRATIA.Verification;
using Xunit;

namespace VALRATIA.Tests
{
    /// <summary>
    /// Verification: the pages (WPF, followed through the code) show the VerificationCEP the
    /// application hands them; here it checks a small model of beams on towers with a beam and a
    /// tower library of the user's.
    /// </summary>
    public class VerificationTests
    {
        private static string Ft(double m) => ConvertUtils.ConvertToInternalUnits(m).ToString("0.######", CultureInfo.InvariantCulture);

        [Fact]
        public void BeamsOnTowersAreCheckedFromTheSlabLoad()
        {
            Bench bench = Bench.Instance;
            string calcul = Noemi.Constante.CheminBase + @"\Calcul\";
            string bibPoutrelle = File.ReadAllText(calcul + "BibPoutrelle.xml"), bibTour = File.ReadAllText(calcul + "BibTour.xml");
            try
            {
                File.WriteAllText(calcul + "BibPoutrelle.xml", "<BibPoutrelle><listPoutrelle>"
                    + "<TypePoutrelle><Id>TESTPS</Id><Nom>PS test</Nom><Mrd>300</Mrd><Vrd>1000</Vrd><Rrd>1000</Rrd><E>210000</E><I>4000000</I><Largeur>8</Largeur><Poids>5</Poids><Hauteur>10</Hauteur>"
                    + "<Dimension><DimensionPoutrelle><Nom>PS 3m</Nom><Dimension>3</Dimension><Reference>PS3</Reference><Poids>15</Poids></DimensionPoutrelle></Dimension></TypePoutrelle>"
                    + "<TypePoutrelle><Id>TESTPP</Id><Nom>PP test</Nom><Mrd>100</Mrd><Vrd>1000</Vrd><Rrd>1000</Rrd><E>210000</E><I>4000000</I><Largeur>8</Largeur><Poids>5</Poids><Hauteur>10</Hauteur>"
                    + "<Dimension><DimensionPoutrelle><Nom>PP 4m</Nom><Dimension>4</Dimension><Reference>PP4</Reference><Poids>20</Poids></DimensionPoutrelle></Dimension></TypePoutrelle>"
                    + "</listPoutrelle></BibPoutrelle>");
                File.WriteAllText(calcul + "BibTour.xml", "<BibTour><listTour><TypeTour><Id>TOUR1</Id><Nom>Tour 1</Nom><Poids>50</Poids><ChargeMax>2000</ChargeMax></TypeTour></listTour></BibTour>");
                string dir = Path.Combine(bench.Library, "Verif");
                Directory.CreateDirectory(dir);
                File.WriteAllText(Path.Combine(dir, "FiltrePS.rfa"), "type: TESTPS\nbox: 0 -" + Ft(0.04) + " 0 " + Ft(2.4) + " " + Ft(0.04) + " " + Ft(0.1) + "\n");
                File.WriteAllText(Path.Combine(dir, "FiltrePP.rfa"), "type: TESTPP\nbox: -" + Ft(0.04) + " 0 0 " + Ft(0.04) + " " + Ft(3) + " " + Ft(0.1) + "\n");
                File.WriteAllText(Path.Combine(dir, "Etaiement.rfa"), "type: TOUR1\nbox: -0.1 -0.1 0 0.1 0.1 1\n");
                // Two PS (2.4 m) across two PP (3 m, on towers at their ends), 2 m apart.
                bench.Open("family Verif/FiltrePS.rfa", "family Verif/FiltrePP.rfa", "family Verif/Etaiement.rfa",
                    "instance FiltrePS TESTPS " + Ft(-0.2) + " " + Ft(1) + " 0", "instance FiltrePS TESTPS " + Ft(-0.2) + " " + Ft(2) + " 0",
                    "instance FiltrePP TESTPP 0 0 0", "instance FiltrePP TESTPP " + Ft(2) + " 0 0",
                    "instance Etaiement TOUR1 0 0 0", "instance Etaiement TOUR1 0 " + Ft(3) + " 0",
                    "instance Etaiement TOUR1 " + Ft(2) + " 0 0", "instance Etaiement TOUR1 " + Ft(2) + " " + Ft(3) + " 0");

                var cep = new VerificationCEP(bench.Host.UIApplication);
                cep.Calculer();
                Assert.False(cep.CalculValid);

                bench.Host.UseInput(new StringReader("-5 -5 20 20"));
                cep.Selectionner();
                Assert.Equal(8, cep.TotalSel);
                cep.Calculer();

                // PS: q = 0.28 m x (0.20 m x 2500 + 150 + 25) daN/m² = 189 daN/m on a 2 m span.
                Assert.Equal(2, cep.PS.Count);
                var ps = ((VerifPoutrelle)cep.PS_Med).Poutrelle;
                Assert.Equal(95, ps.Med);  // 189 x 2² / 8 = 94.5
                Assert.Equal(189, ps.Red, 0);
                Assert.True(cep.PS_Med.Verif);
                // PP: the two PS reactions, on a 3 m span between towers; too weak for them.
                Assert.Equal(2, cep.PP.Count);
                var pp = ((VerifPoutrelle)cep.PP_Med).Poutrelle;
                Assert.Equal(189, pp.Red, 0);
                Assert.Equal(189, pp.Med, 0);
                Assert.False(cep.PP_Med.Verif);
                // Towers: a PP reaction and their own weight.
                Assert.Equal(4, cep.VT.Count);
                Assert.Equal("239 daN", cep.VerifTour.StrRed.Replace("\u00a0", " ").Replace("\u202f", " "));
                Assert.True(cep.VerifTour.Verif);
                Assert.Equal(8, cep.TotalCalcul);
                Assert.False(cep.CalculValid);

                cep.AppliquerFiltre("PP");
                Assert.Equal(cep.PP.Select(p => p.Id).OrderBy(i => i), bench.Host.UIApplication.ActiveUIDocument.Selection.GetElementIds().Select(i => i.GetValue()).OrderBy(i => i));
                cep.AffichageResultat(cep.PS[1].Id);
                Assert.Same(cep.PS[1], cep.P_Sel);
                Assert.Equal(2, cep.P_Sel.ListAppuis.Count);
            }
            finally
            {
                File.WriteAllText(calcul + "BibPoutrelle.xml", bibPoutrelle);
                File.WriteAllText(calcul + "BibTour.xml", bibTour);
            }
        }

        /// <summary>
        /// A beam's point loads as Calculer hands them on (minus ten times the force, at its abscissa): a load
        /// standing on a support still counts there after another support lifts off and the beam is worked out
        /// again, and it stays listed among the beam's loads.
        /// </summary>
        [Fact]
        public void LoadOnASupportStaysWhenAnotherSupportLiftsOff()
        {
            var type = new Noemi.Metier.Calcul.TypePoutrelle { Id = "T", Nom = "T", Mrd = 1000, Vrd = 1300, Rrd = 2600, E = 10000, I = 80000000, Dimension = new System.Collections.Generic.List<Noemi.Metier.Calcul.DimensionPoutrelle>() };
            var dda = new Noemi.Metier.Calcul.DistanceDAppuis(new double[] { 4, 1 });
            var p = new Noemi.Metier.Calcul.PoutrelleMat(0, new double[,] { { 0, 0, dda.DTotal } }, new double[,] { { -10000, 2 }, { -5000, 0 } }, type, dda, 300, 0);
            p.calculer();
            // 1000 daN in the middle of the 4 m span lifts the end support at 5 m; 500 daN stand on the first.
            Assert.Equal(new[] { 5d }, p.getListeAppuisSupprimes());
            Assert.Equal(new[] { 1000d, 500d }, p.ListValRed.Select(r => Math.Round(r)));
            Assert.Equal(1000, p.Med);
            Assert.Contains("(0)=500;", p.StrQ);
        }
    }
}

using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.Windows.Forms;
using EC3Lib;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CSharp.Tests
{
    public class EC3LibTests
    {
        // An IPE 300 in S275 as the imported model holds it (metres, kN/m²), converted the way
        // MainForm.mnuItemEC3Design_Click converts it (mm, N/mm²).
        static EC3Designer Ipe300(double N, double My, double Vz, double L, double fy = 275000)
        {
            double b = 0.15, h = 0.3, tf = 0.0107, tw = 0.0071, A = 53.81e-4, I33 = 8356e-8, I22 = 603.8e-8;
            var d = new EC3Designer();
            d.Member.Section = new SectionGeometryIRolled { b = b * 1000, h = h * 1000, r = 12, tf = tf * 1000, tw = tw * 1000 };
            d.StressParams = new SectionDesignStressParams { fy = fy / 1000, fu = 430, gammaM0 = 1, gammaM1 = 1, gammaM2 = 1.25 };
            double k = (h - tf) * 1000;
            d.Member.Inertia = new SectionInertia
            {
                A = A * 1e6, Iy = I33 * 1e12, Iz = I22 * 1e12,
                Iw = k * k * Math.Pow(b * 1000, 3) * tf * 1000 * 0.5 / 12,
                It = (2 * b * 1000 * Math.Pow(tf * 1000, 3) + k * Math.Pow(tw * 1000, 3)) / 3,
                Wely = I33 / (h / 2) * 1e9, Welz = I22 / (b / 2) * 1e9, Wply = 628.4e-6 * 1e9, Wplz = 125.2e-6 * 1e9
            };
            d.L = L;
            d.Lcr = L;
            d.Cmi0MomentDiagram = EnumCmi0MomentDiagram.Simple;
            d.Loads.N = N;
            d.Loads.My = My;
            d.Loads.Vz = Vz;
            return d;
        }

        static double Cell(string report, string table, string column)
        {
            string[] lines = report.Replace("\r", "").Split('\n');
            int at = Array.IndexOf(lines, "[" + table + "]");
            int col = Array.IndexOf(lines[at + 1].Split('\t'), column);
            return double.Parse(lines[at + 2].Split('\t')[col]);
        }

        [Fact]
        public void MemberDesignReportShowsTheHandCheckedResistances()
        {
            // 50 kNm about y, 30 kN shear, 6 m long
            EC3Designer designer = Ipe300(0, 50e6, 30e3, 6000);
            designer.ShowReport(Path.GetDirectoryName(typeof(EC3LibTests).Assembly.Location) + "\\Ec3Report.rpt");
            FormReport form = Application.OpenForms.OfType<FormReport>().Single();
            try
            {
                string report = form.Controls.OfType<CrystalReportViewer>().Single().Text;
                Assert.Equal(1, Cell(report, "Classification", "SectionClass"));
                Assert.Equal(5381 * 275, Cell(report, "ResistanceAxial", "Nrd"), 0);
                Assert.Equal(628400 * 275, Cell(report, "ResistanceBendingMoment", "Myrd"), 0);
                Assert.Equal(50e6 / (628400 * 275), Cell(report, "ResistanceBendingMoment", "RatioY"), 4);
                // Av = max(1.04 h tw, η hw tw) = 1.2 · 278.6 · 7.1 = 2373.67 mm², Vpl = Av fy / √3
                Assert.Equal(2373.67 * 275 / Math.Sqrt(3), Cell(report, "ResistanceShear", "Vzplrd"), 0);
                // 30 kN is below half of Vpl, so the shear does not reduce the moment resistance
                Assert.Equal(628400 * 275, Cell(report, "ResistanceBendingShear", "Myvrd"), 0);
                // λz = 6000 / 33.50 / 86.81 = 2.063, curve b: χ = 0.1982
                Assert.Equal(0.1982 * 5381 * 275, Cell(report, "ResistanceBuckling", "NzbrdFlexural"), 500.0);
            }
            finally { form.Close(); }
            // the net section in tension: 0.9 Anet fu / γM2
            designer.Anet = 4000;
            Assert.Equal(0.9 * 4000 * 430 / 1.25, designer.Nurd, 6);
            // a 200 × 100 × 10 hollow section under 450 kN along z: ρ of the web shear area
            // Avz = A h / (b + h) comes off the plastic modulus about y
            designer.Member.Section = new SectionGeometryHollow(200, 100, 10, 10);
            designer.Member.Inertia = new SectionInertia { A = 5600, Iy = 2.8e7, Iz = 9.4e6, Wely = 2.8e5, Welz = 1.88e5, Wply = 3.4e5, Wplz = 2.1e5, It = 2e7 };
            designer.Loads.Vz = 450e3;
            double avz = 5600 * 200 / 300.0, rho = Math.Pow(2 * 450e3 / (avz * 275 / Math.Sqrt(3)) - 1, 2);
            Assert.Equal((3.4e5 - rho * avz * avz / 80) * 275, designer.Myvrd, 0);
            // a circular one has no text file: the one begun is deleted and false returned
            designer.Member.Section = new SectionGeometryHollowCircular(200, 10);
            string file = Path.GetTempFileName();
            Assert.False(designer.CreateTextFile(file));
            Assert.False(File.Exists(file));
        }

        [Fact]
        public void ClassificationFollowsTheWebAndFlangeLimits()
        {
            // web c/tw = 254.6 / 7.1 = 35.86: in bending below 72ε = 66.5; with any compression it is
            // also checked in pure compression, between 38ε = 35.1 and 42ε = 38.8 at fy 275 (ε = 0.924)
            // and above 42ε = 30.0 at fy 460 (ε = 0.715)
            Assert.Equal(EC3_Class.Class_1, Ipe300(0, 50e6, 0, 6000).SectionClass);
            Assert.Equal(EC3_Class.Class_3, Ipe300(100e3, 50e6, 0, 6000).SectionClass);
            Assert.Equal(EC3_Class.Class_4, Ipe300(100e3, 50e6, 0, 6000, 460000).SectionClass);
            // in bending alone the flange is classified too: a 300 wide one has c/tf = (0.5 (300 - 7.1) - 12) / 10.7
            // = 12.57, between 10ε = 9.24 and 14ε = 12.94
            EC3Designer wide = Ipe300(0, 50e6, 0, 6000);
            wide.Member.Section = new SectionGeometryIRolled { b = 300, h = 300, r = 12, tf = 10.7, tw = 7.1 };
            Assert.Equal(EC3_Class.Class_3, wide.SectionClass);
        }

        [Fact]
        public void BucklingReductionFactorFollowsTheCurve()
        {
            // curve b (α = 0.34) at λ = 1: φ = 1.136, χ = 0.5970; at λ ≤ 0.2 χ = 1
            double phi = BucklingReductionFactor.CalcFactor_phi(0.34, 1.0);
            Assert.Equal(1.136, phi, 3);
            Assert.Equal(0.5970, BucklingReductionFactor.Calculate(phi, 1.0), 4);
            Assert.Equal(1.0, BucklingReductionFactor.Calculate(BucklingReductionFactor.CalcFactor_phi(0.34, 0.1), 0.1), 4);
            // Mcr gives the moment a calculation with explicit values cached
            MaterialParams steel = new MaterialParams(210000, 0.3, 12e-6);
            BucklingMcr mcr = new BucklingMcr();
            Assert.True(mcr.CalculateSimply(steel, 6000, 603.8e4, 1.26e11, 2.0e5, 0, 0));
            Assert.Equal(BucklingMcr.CalculateMcrSimply(steel, 6000, 603.8e4, 1.26e11, 2.0e5, 0, 0), mcr.Mcr);
        }

        [Fact]
        public void BiaxialExponentIsFiveNAtLeastOneWithAndWithoutShear()
        {
            // fy 235 (ε = 1): the web in compression stays class 2 (c/tw = 35.86 <= 38ε); n = N / Npl = 0.1
            EC3Designer d = Ipe300(0.1 * 5381 * 235, 10e6, 10e3, 6000, 235000);
            Assert.Equal(EC3_Class.Class_2, d.SectionClass);
            Assert.Equal(1, d.BendingAndAxialClass1And2_BiaxialCoeff_b, 6);
            Assert.Equal(1, d.BendingAxialAndShearClass1And2_BiaxialCoeff_b, 6);
        }

        [Fact]
        public void ClassThreeStressAddsAxialAndBendingStresses()
        {
            EC3Designer d = Ipe300(1000e3, 50e6, 0, 6000);
            double sigma = 1000e3 / 5381 + 50e6 / (8356e4 / 150);
            Assert.Equal(sigma, d.BendingAndAxialClass3_Stress, 1);
        }
    }
}

/*
 * Computes the moment factors Cmy, Cmz and CmLT for a member under axial force and bending.
 * Cmi0Calculator picks one of four closed-form expressions by moment-diagram type, and each
 * expression scales the axial force by the flexural critical force from BucklingNcr. CmCalculator
 * runs that Cmi0 for the y and z axes with Iy and Iz. Unless lamda0 is near zero, it then adjusts
 * Cmy with e1 and e2 and derives CmLT from the flexural and torsional critical forces. The static
 * methods return values through out parameters, and the instance methods store them in fields read
 * through properties.
 */
using System;
using System.Windows.Forms;

namespace EC3Lib
{
    /// <summary>
    /// Calculo del coeficiente Cmio (Valor de Cm para flexion sin desplazamientos)
    /// </summary>
    public class Cmi0Calculator
    {
        double m_Cm0;

        public Cmi0Calculator() { m_Cm0 = 0; }
        public Cmi0Calculator(double cm0) { m_Cm0 = cm0; }

        public double Value { get { return m_Cm0; } }

        public bool Calculate
            (EnumCmi0MomentDiagram DiagramType, MaterialParams mp, double Length, double BuckLength, double I, double M1, double M2, double DeltaX, double Nd)
        {
            m_Cm0 = CalcCmi0(DiagramType, mp, Length, BuckLength, I, M1, M2, DeltaX, Nd);
            // Returns false only for an exact 0, which each diagram formula returns when its
            // inputs fail and which an unrecognised diagram type also yields.
            return !(m_Cm0 == 0);
        }

        public static double CalcCmi0
            (EnumCmi0MomentDiagram DiagramType, MaterialParams mp, double Length, double BuckLength, double I, double M1, double M2, double DeltaX, double Nd)
        {
            double ret = 0;

            // A diagram type with no case here leaves ret at 0.
            switch (DiagramType)
            {
                case EnumCmi0MomentDiagram.Diagram1:
                    ret = CalcDiagram1Cmi0(mp, BuckLength, I, M1, M2, Nd);
                    break;
                case EnumCmi0MomentDiagram.Diagram2:
                    ret = CalcDiagram2Cmi0(mp, Length, BuckLength, I, M1, DeltaX, Nd);
                    break;
                case EnumCmi0MomentDiagram.Diagram3a:
                    ret = CalcDiagram3aCmi0(mp, BuckLength, I, Nd);
                    break;
                case EnumCmi0MomentDiagram.Diagram3b:
                    ret = CalcDiagram3bCmi0(mp, BuckLength, I, Nd);
                    break;
            }

            return ret;
        }

        public static double CalcDiagram1Cmi0(MaterialParams mp, double BuckLength, double I, double M1, double M2, double Nd)
        {
            double lret = 0;

            BucklingNcr lbn = new BucklingNcr();
            lbn.Flexural(mp, I, BuckLength);

            // Both end moments must be non-zero because r is their ratio and may be inverted
            // below.
            if (lbn.Value > 0 && M1 != 0 && M2 != 0)
            {
                double r = M1 / M2;
                // Inverting a ratio outside [-1, 1] keeps |r| ≤ 1 whichever end carries the larger
                // moment. For example, M1 = 200 and M2 = 100 give r = 2, which becomes 0.5.
                if (r < -1 || r > 1) r = 1 / r;
                // With r = 0.5 and Nd/Ncr = 0.2, this gives 0.79 + 0.105 + 0.36·0.17·0.2 ≈ 0.907.
                lret = 0.79 + 0.21 * r + 0.36 * (r - 0.33) * (Nd / lbn.Value);
            }
            return lret;
        }

        public static double CalcDiagram2Cmi0(MaterialParams mp, double Length, double BuckLength, double I, double M, double DeltaX, double Nd)
        {
            double lret = 0;

            BucklingNcr lbn = new BucklingNcr();
            lbn.Flexural(mp, I, BuckLength);

            if (lbn.Value > 0 && Length > 0 && M != 0)
            {
                // Uses the member Length, while the critical force above uses BuckLength. The
                // absolute values make the signs of DeltaX and M irrelevant to r.
                double r = Math.PI * Math.PI * mp.E * I * Math.Abs(DeltaX) / (Length * Length * Math.Abs(M));
                lret = (1 + (r - 1) * (Nd / lbn.Value));
            }

            return lret;
        }

        public static double CalcDiagram3aCmi0(MaterialParams mp, double BuckLength, double I, double Nd)
        {
            double lret = 0;

            BucklingNcr lbn = new BucklingNcr();
            lbn.Flexural(mp, I, BuckLength);

            if (lbn.Value > 0)
                lret = 1 - 0.18 * (Nd / lbn.Value);

            return lret;
        }

        public static double CalcDiagram3bCmi0(MaterialParams mp, double BuckLength, double I, double Nd)
        {
            double lret = 0;

            BucklingNcr lbn = new BucklingNcr();
            lbn.Flexural(mp, I, BuckLength);

            if (lbn.Value > 0)
                lret = 1 + 0.03 * (Nd / lbn.Value);

            return lret;
        }

    }

    /// <summary>
    /// Calculo de los Cm en función del diagrama de momentos
    /// </summary>
    public class CmCalculator
    {
        double m_Cmy;
        double m_Cmz;
        double m_CmLT;

        public CmCalculator() { m_Cmy = 0; m_Cmz = 0; m_CmLT = 0; }
        public CmCalculator(double cmy, double cmz, double cmLT) { m_Cmy = cmy; m_Cmz = cmz; m_CmLT = cmLT; }
        public double Cmy { get { return m_Cmy; } }
        public double Cmz { get { return m_Cmz; } }
        public double CmLT { get { return m_CmLT; } }

        public static bool CalculateCmNotClass4
            (EnumCmi0MomentDiagram DiagramType, double lamda0, SectionInertia inertia, SectionLoads dld, MaterialParams mp, double ym, double Length, double BuckLength, double M1, double M2, double DeltaX,
            out double cmy, out double cmz, out double cmLT)
        {
            // All outputs start at 0, so a false return leaves cmy, cmz and cmLT at 0.
            cmy = cmz = cmLT = 0;
            // N must be non-zero because it divides e1 and is passed to both Cmi0 calls as the
            // axial force.
            if (lamda0 >= 0 && dld.N != 0 && inertia.Valid())
            {
                double e1;
                e1 = dld.My / dld.N * (inertia.A / inertia.Wely);
                double e2 = 1 - inertia.It / inertia.Iy;
                // The same diagram and end moments serve both axes; only the second moment changes
                // between them.
                double Cmi0y = Cmi0Calculator.CalcCmi0(DiagramType, mp, Length, BuckLength, inertia.Iy, M1, M2, DeltaX, dld.N);
                double Cmi0z = Cmi0Calculator.CalcCmi0(DiagramType, mp, Length, BuckLength, inertia.Iz, M1, M2, DeltaX, dld.N);

                // A Cmi0 that Tools.IsZero treats as zero at tolerance 0.01 counts as a failed
                // diagram calculation and ends the method with false.
                if (Tools.IsZero(Cmi0y, 0.01) || Tools.IsZero(Cmi0z, 0.01)) return false;

                cmz = Cmi0z;

                // A near-zero lamda0 keeps the plain Cmi0y and sets CmLT to 1 without computing
                // any critical force.
                if (Tools.IsZero(lamda0, 0.01))
                {
                    cmy = Cmi0y;
                    cmLT = 1;
                }
                else
                {
                    // For example, Cmi0y = 0.9, e1 = 4 and e2 = 0.5 give √e1·e2 = 1, so cmy = 0.9
                    // + 0.1·1/2 = 0.95.
                    cmy = Cmi0y + (1 - Cmi0y) * (Math.Sqrt(e1) * e2) / (1 + Math.Sqrt(e1) * e2);

                    BucklingNcr lbn = new BucklingNcr();
                    lbn.Flexural(mp, inertia.Iz, BuckLength);
                    double Ncrz = lbn.Value;

                    // The same BucklingNcr object is reused, so Ncrz has to be read before this
                    // call replaces Value with the torsional force.
                    lbn.Torsional(mp, inertia.riy, inertia.riz, ym, inertia.It, inertia.Iw, BuckLength);
                    double Ncrt = lbn.Value;

                    // For example, cmy = 0.95, e2 = 0.5 and N/Ncrz = N/Ncrt = 0.36 give
                    // 0.45125/0.64 ≈ 0.705.
                    cmLT = cmy * cmy * e2 / (Math.Sqrt((1 - dld.N / Ncrz) * (1 - dld.N / Ncrt)));
                }

                return true;
            }

            return false;
        }

        public static bool CalculateCmClass4
            (EnumCmi0MomentDiagram DiagramType, double lamda0, SectionInertia inertia, SectionInertiaEff ineff, SectionLoads dld, MaterialParams mp, double ym, double Length, double BuckLength, double M1, double M2, double DeltaX,
            out double cmy, out double cmz, out double cmLT)
        {
            cmy = cmz = cmLT = 0;
            if (lamda0 >= 0 && dld.N != 0 && inertia.Valid() && ineff.Wy > 0 && ineff.A > 0)
            {
                // Same as the non-Class-4 version, except that e1 uses the effective area and modulus. It has
                // no check on a zero Cmi0.
                double e1 = dld.My / dld.N * (ineff.A / ineff.Wy);
                double e2 = 1 - inertia.It / inertia.Iy;
                double Cmi0y = Cmi0Calculator.CalcCmi0(DiagramType, mp, Length, BuckLength, inertia.Iy, M1, M2, DeltaX, dld.N);
                double Cmi0z = Cmi0Calculator.CalcCmi0(DiagramType, mp, Length, BuckLength, inertia.Iz, M1, M2, DeltaX, dld.N);

                cmz = Cmi0z;

                if (Tools.IsZero(lamda0, 0.01))
                {
                    cmy = Cmi0y;
                    cmLT = 1;
                }
                else
                {
                    cmy = Cmi0y + (1 - Cmi0y) * (Math.Sqrt(e1) * e2) / (1 + Math.Sqrt(e1) * e2);

                    BucklingNcr lbn = new BucklingNcr();
                    lbn.Flexural(mp, inertia.Iz, BuckLength);
                    double Ncrz = lbn.Value;

                    lbn.Torsional(mp, inertia.riy, inertia.riz, ym, inertia.It, inertia.Iw, BuckLength);
                    double Ncrt = lbn.Value;

                    cmLT = cmy * cmy * e2 / (Math.Sqrt((1 - dld.N / Ncrz) * (1 - dld.N / Ncrt)));
                }

                return true;
            }

            return false;
        }

        public bool CmNotClass4
            (EnumCmi0MomentDiagram DiagramType, double lamda0, SectionInertia inertia, SectionLoads dld, MaterialParams mp, double ym, double Length, double BuckLength, double M1, double M2, double DeltaX)
        {
            // The out arguments write straight into the fields, so a failed call resets the stored
            // Cmy, Cmz and CmLT to 0.
            bool ret = CalculateCmNotClass4(DiagramType, lamda0, inertia, dld, mp, ym, Length, BuckLength, M1, M2, DeltaX, out m_Cmy, out m_Cmz, out m_CmLT);
            return ret;
        }

        public bool CmClass4(EnumCmi0MomentDiagram DiagramType, double lamda0, SectionInertia inertia, SectionInertiaEff ineff, SectionLoads dld, MaterialParams mp, double ym, double Length, double BuckLength, double M1, double M2, double DeltaX)
        {
            bool ret = CalculateCmClass4(DiagramType, lamda0, inertia, ineff, dld, mp, ym, Length, BuckLength, M1, M2, DeltaX, out m_Cmy, out m_Cmz, out m_CmLT);
            return (ret);
        }
    }
}

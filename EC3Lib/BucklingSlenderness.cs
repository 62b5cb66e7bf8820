/*
 * Computes a non-dimensional slenderness as the square root of a resistance term over an elastic
 * critical force or moment, for flexural, torsional, torsional-flexural and lateral-torsional
 * buckling. The static Calculate methods do the work. The low-level overloads take raw section
 * values, and the NotClass4 and Class4 wrappers pull those values from SectionInertia,
 * SectionInertiaEff and SectionDesignStressParams, with Class4 putting the effective area or
 * modulus in the numerator. Critical forces come from BucklingNcr, and critical moments come from
 * BucklingMcr or from the caller. The instance methods run one calculation, keep the result for
 * Lamda and report whether it is positive.
 */
using System;

namespace EC3Lib
{
    public class BucklingSlenderness
    {
        /// <summary>
        /// Last computed slenderness. Every instance method overwrites it, writing 0 when the
        /// inputs fail the checks, so a failed call clears any earlier value.
        /// </summary>
        double m_l;

        public double Lamda { get { return m_l; } }

        public BucklingSlenderness() { m_l = 0; }
        public BucklingSlenderness(double Lamda) { m_l = Lamda; }


        /// <summary>
        /// Returns sqrt(A·fy/Ncr), with Ncr from BucklingNcr.CalculateNcrFlexural, or returns 0
        /// unless A, I, Lcr and fy are positive and mp is valid. For example, A = 5000, fy = 275
        /// and Ncr = 1,375,000 give sqrt(1.0) = 1.0.
        /// </summary>
        public static double CalculateFlexural(double A, double I, double Lcr, MaterialParams mp, double fy)
        {
            double ret = 0;

            if (A > 0 && I > 0 && Lcr > 0 && mp.Valid() && fy > 0)
            {
                double Ncr = BucklingNcr.CalculateNcrFlexural(mp, I, Lcr);
                ret = Math.Sqrt(A * fy / Ncr);
            }

            return ret;
        }

        /// <summary>
        /// Uses the gross area with Iy when BucklingAxis is Y, and with Iz for any other axis
        /// except None. The checks here and the positivity checks inside CalculateFlexural can each
        /// yield 0.
        /// </summary>
        public static double CalculateFlexuralNotClass4(
            SectionAxis BucklingAxis, SectionInertia inertia, SectionDesignStressParams dsd,
            double Lcr, MaterialParams mp)
        {
            double ret = 0;

            if (BucklingAxis == SectionAxis.None || !inertia.Valid() || !dsd.Valid() || Lcr <= 0 || !mp.Valid())
                return ret;

            if (BucklingAxis == SectionAxis.Y)
                ret = CalculateFlexural(inertia.A, inertia.Iy, Lcr, mp, dsd.fy);
            else
                ret = CalculateFlexural(inertia.A, inertia.Iz, Lcr, mp, dsd.fy);

            return ret;
        }

        /// <summary>
        /// Puts the effective area inef.A in the numerator but keeps the gross second moment for
        /// Ncr. For the same Ncr, an effective area of 81% of the gross area gives 0.9 times the
        /// gross-area slenderness.
        /// </summary>
        public static double CalculateFlexuralClass4(
            SectionAxis BucklingAxis, SectionInertia inertia, SectionInertiaEff inef, SectionDesignStressParams dsd,
            double Lcr, MaterialParams mp)
        {
            double ret = 0;

            if (BucklingAxis == SectionAxis.None || !inertia.Valid() || !dsd.Valid() || Lcr <= 0 || !mp.Valid() || inef.A <= 0)
                return ret;

            if (BucklingAxis == SectionAxis.Y)
                ret = CalculateFlexural(inef.A, inertia.Iy, Lcr, mp, dsd.fy);
            else
                ret = CalculateFlexural(inef.A, inertia.Iz, Lcr, mp, dsd.fy);

            return ret;
        }

        /// <summary>
        /// Follows the flexural pattern, with Ncr from BucklingNcr.CalculateNcrTorsional. Only A,
        /// Lcr, fy and mp are checked here; iy, iz, It and Iw go to BucklingNcr as given.
        /// </summary>
        public static double CalculateTorsional(double A, double fy, MaterialParams mp, double iy, double iz, double ym, double It, double Iw, double Lcr)
        {
            double ret = 0;

            if (A > 0 && Lcr > 0 && mp.Valid() && fy > 0)
            {
                double Ncr = BucklingNcr.CalculateNcrTorsional(mp, iy, iz, ym, It, Iw, Lcr);
                ret = Math.Sqrt(A * fy / Ncr);
            }

            return ret;
        }

        /// <summary>
        /// Feeds the section's riy, riz, It and Iw and the caller's ym into the torsional Ncr. It
        /// checks the validity of inertia and dsd rather than testing A and fy directly.
        /// </summary>
        public static double CalculateTorsionalNotClass4(SectionInertia inertia, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            double ret = 0;

            if (!inertia.Valid() || !dsd.Valid() || Lcr <= 0 || !mp.Valid())
                return ret;

            double Ncr = BucklingNcr.CalculateNcrTorsional(mp, inertia.riy, inertia.riz, ym, inertia.It, inertia.Iw, Lcr);
            ret = Math.Sqrt(inertia.A * dsd.fy / Ncr);

            return ret;
        }

        public static double CalculateTorsionalClass4(SectionInertia inertia, SectionInertiaEff ineff, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            double ret = 0;

            if (!inertia.Valid() || !dsd.Valid() || Lcr <= 0 || !mp.Valid() || ineff.A <= 0)
                return ret;

            double Ncr = BucklingNcr.CalculateNcrTorsional(mp, inertia.riy, inertia.riz, ym, inertia.It, inertia.Iw, Lcr);
            ret = Math.Sqrt(ineff.A * dsd.fy / Ncr);

            return ret;
        }



        /// <summary>
        /// Same as CalculateTorsional, but also passes Iy to
        /// BucklingNcr.CalculateNcrTorsionalFlexural.
        /// </summary>
        public static double CalculateTorsionalFlexural(double A, double fy, MaterialParams mp, double iy, double iz, double ym, double It, double Iw, double Iy, double Lcr)
        {
            double ret = 0;

            if (A > 0 && Lcr > 0 && mp.Valid() && fy > 0)
            {
                double Ncr = BucklingNcr.CalculateNcrTorsionalFlexural(mp, iy, iz, ym, It, Iw, Iy, Lcr);
                ret = Math.Sqrt(A * fy / Ncr);
            }

            return ret;
        }

        /// <summary>
        /// Takes riy, riz, It, Iw and Iy from the gross section. The Class4 variant below differs
        /// only in using ineff.A in the numerator and requiring it to be positive.
        /// </summary>
        public static double CalculateTorsionalFlexuralNotClass4(SectionInertia inertia, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            double ret = 0;

            if (!inertia.Valid() || !dsd.Valid() || Lcr <= 0 || !mp.Valid())
                return ret;

            double Ncr = BucklingNcr.CalculateNcrTorsionalFlexural(mp, inertia.riy, inertia.riz, ym, inertia.It, inertia.Iw, inertia.Iy, Lcr);
            ret = Math.Sqrt(inertia.A * dsd.fy / Ncr);

            return ret;
        }

        public static double CalculateTorsionalFlexuralClass4(SectionInertia inertia, SectionInertiaEff ineff, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            double ret = 0;

            if (!inertia.Valid() || ineff.A <= 0 || !dsd.Valid() || Lcr <= 0 || !mp.Valid())
                return ret;

            double Ncr = BucklingNcr.CalculateNcrTorsionalFlexural(mp, inertia.riy, inertia.riz, ym, inertia.It, inertia.Iw, inertia.Iy, Lcr);
            ret = Math.Sqrt(ineff.A * dsd.fy / Ncr);

            return ret;
        }


        /// <summary>
        /// Returns sqrt(Wy·fy/Mcr), or 0 unless all three are positive. For example, Wy =
        /// 1,000,000, fy = 275 and Mcr = 1.1e9 give sqrt(0.25) = 0.5.
        /// </summary>
        public static double CalculateLateralTorsional(double Wy, double fy, double Mcr)
        {
            double ret = 0;

            if (Wy > 0 && fy > 0 && Mcr > 0)
            {
                ret = Math.Sqrt(Wy * fy / Mcr);
            }

            return ret;
        }

        public static double CalculateLateralTorsional(
            double Wy, double fy, double C1, double C2, double C3, double k, double kw, MaterialParams mp,
            double L, double Iz, double Iw, double It, double zg, double zj)
        {
            double ret = 0;

            // Mcr is computed before any check, so BucklingMcr.CalculateMcr runs even when Wy or
            // fy is not positive.
            double Mcr = BucklingMcr.CalculateMcr(C1, C2, C3, k, kw, mp, L, Iz, Iw, It, zg, zj);

            if (Wy > 0 && fy > 0 && Mcr > 0)
            {
                ret = Math.Sqrt(Wy * fy / Mcr);
            }

            return ret;
        }

        public static double CalculateLateralTorsionalSimply(double Wy, double fy, MaterialParams mp, double L, double Iz, double Iw, double It, double zg, double zj)
        {
            double ret = 0;

            double Mcr = BucklingMcr.CalculateMcrSimply(mp, L, Iz, Iw, It, zg, zj);

            if (Wy > 0 && fy > 0 && Mcr > 0)
            {
                ret = Math.Sqrt(Wy * fy / Mcr);
            }

            return ret;
        }

        public bool FlexuralNotClass4(
            SectionAxis BucklingAxis, SectionInertia inertia, SectionDesignStressParams dsd,
            double Lcr, MaterialParams mp)
        {
            m_l = CalculateFlexuralNotClass4(BucklingAxis, inertia, dsd, Lcr, mp);
            // A positive result means the checks passed. A NaN from the square root also fails
            // this test, because NaN > 0 is false.
            return (m_l > 0);
        }

        public bool FlexuralClass4(
            SectionAxis BucklingAxis, SectionInertia inertia, SectionInertiaEff inef, SectionDesignStressParams dsd,
            double Lcr, MaterialParams mp)
        {
            m_l = CalculateFlexuralClass4(BucklingAxis, inertia, inef, dsd, Lcr, mp);
            return (m_l > 0);
        }

        public bool TorsionalNotClass4(SectionInertia inertia, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            m_l = CalculateTorsionalNotClass4(inertia, dsd, mp, ym, Lcr);
            return (m_l > 0);
        }

        public bool TorsionalClass4(SectionInertia inertia, SectionInertiaEff ineff, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            m_l = CalculateTorsionalClass4(inertia, ineff, dsd, mp, ym, Lcr);
            return (m_l > 0);
        }

        public bool TorsionalFlexuralNotClass4(SectionInertia inertia, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            m_l = CalculateTorsionalFlexuralNotClass4(inertia, dsd, mp, ym, Lcr);
            return (m_l > 0);
        }

        public bool TorsionalFlexuralClass4(SectionInertia inertia, SectionInertiaEff ineff, SectionDesignStressParams dsd, MaterialParams mp, double ym, double Lcr)
        {
            m_l = CalculateTorsionalFlexuralClass4(inertia, ineff, dsd, mp, ym, Lcr);
            return (m_l > 0);
        }

        public bool LateralTorsionalNotClass4(SectionInertia inertia, SectionDesignStressParams dsd, double Mcr, bool Class3)
        {
            m_l = 0;
            double llWy;
            // When Class3 is set, the elastic modulus Wely is used; otherwise the plastic modulus
            // Wply is used.
            if (Class3) llWy = inertia.Wely;
            else llWy = inertia.Wply;
            m_l = CalculateLateralTorsional(llWy, dsd.fy, Mcr);
            return (m_l > 0);
        }

        public bool LateralTorsionalClass4(SectionInertiaEff inertia, SectionDesignStressParams dsd, double Mcr)
        {
            // Takes no class flag and always uses the effective modulus inertia.Wy.
            m_l = CalculateLateralTorsional(inertia.Wy, dsd.fy, Mcr);
            return (m_l > 0);
        }
    }
}

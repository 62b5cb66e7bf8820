/*
 * Computes elastic critical buckling forces for flexural, torsional and torsional-flexural modes.
 * The static Calculate methods return 0 when the material validity check or any geometric input
 * check fails, so zero marks failure. The instance methods store the result in the one field read
 * through Value, overwriting any earlier result, and report success as a positive result.
 */
using System;

namespace EC3Lib
{
    public class BucklingNcr
    {
        private double m_Ncr;
        public double Value { get { return m_Ncr; } }

        public BucklingNcr()
        {
            m_Ncr = 0;
        }

        public BucklingNcr(double Ncr)
        {
            m_Ncr = Ncr;
        }

        public static double CalculateNcrFlexural(MaterialParams mp, double I, double Lcr)
        {
            double Ncr = 0;

            if (mp.Valid() && I > 0 && Lcr > 0)
            {
                double PI2 = Math.Pow(Math.PI, 2);
                Ncr = PI2 * mp.E * I / (Lcr * Lcr);
            }
            return Ncr;
        }

        public static double CalculateNcrTorsional(MaterialParams mp,
            double iy, double iz, double ym, double It, double Iw, double Lcr)
        {
            double Ncr = 0;

            // Unlike the other inputs, ym may be zero.
            if (mp.Valid() && iy > 0 && iz > 0 && ym >= 0 && It > 0 && Iw > 0 && Lcr > 0)
            {
                // k is the sum of the squares of iy, iz and ym, and the result is G It plus pi
                // squared E Iw over Lcr squared, all divided by k.
                double k = iy * iy + iz * iz + ym * ym;
                double r1 = mp.G * It;
                double PI2 = Math.Pow(Math.PI, 2);
                double Lcr2 = Lcr * Lcr;
                double r2 = PI2 * mp.E * Iw / Lcr2;
                Ncr = 1 / k * (r1 + r2);
            }
            return Ncr;
        }

        public static double CalculateNcrTorsionalFlexural(MaterialParams mp,
            double iy, double iz, double ym, double It, double Iw, double Iy, double Lcr)
        {
            double Ncr = 0;

            if (mp.Valid() && iy > 0 && iz > 0 && ym >= 0 && It > 0 && Iw > 0 && Iy > 0 && Lcr > 0)
            {
                // With ym = 0, Y is 0 and beta is 1, so the result is the smaller of the two
                // component forces; for alpha 0.5 it gives 0.5 Ncr_fl (1.5 - 0.5) = 0.5 Ncr_fl,
                // the torsional value.
                double i02 = iy * iy + iz * iz + ym * ym;
                double Y = ym * ym / i02;
                double beta = 1 - Y;
                // Both component calls repeat checks already passed here, so their zero fallbacks
                // are not reached.
                double Ncr_fl = CalculateNcrFlexural(mp, Iy, Lcr);
                double Ncr_tf = CalculateNcrTorsional(mp, iy, iz, ym, It, Iw, Lcr);
                double alpha = Ncr_tf / Ncr_fl;
                double di = Math.Pow(1 - alpha, 2);
                double r3 = 4 * Y * alpha;
                double r2 = Math.Sqrt(di + r3);
                Ncr = 0.5 * Ncr_fl / beta * (1 + alpha - r2);
            }
            return Ncr;
        }

        /// <summary>
        /// Returns false and leaves Value at 0 when the inputs fail validation.
        /// </summary>
        public bool Flexural(MaterialParams mp, double I, double Lcr)
        {
            m_Ncr = CalculateNcrFlexural(mp, I, Lcr);
            return m_Ncr > 0;
        }

        public bool Torsional(MaterialParams mp,
            double iy, double iz, double ym, double It, double Iw, double Lcr)
        {
            m_Ncr = CalculateNcrTorsional(mp, iy, iz, ym, It, Iw, Lcr);
            return m_Ncr > 0;
        }

        public bool TorsionalFlexural(MaterialParams mp,
            double iy, double iz, double ym, double It, double Iw, double Iy, double Lcr)
        {
            m_Ncr = CalculateNcrTorsionalFlexural(mp, iy, iz, ym, It, Iw, Iy, Lcr);
            return m_Ncr > 0;
        }
    }
}

/*
 * Holds the yield and ultimate strengths and three partial factors, with defaults of 235, 360,
 * 1.0, 1.0 and 1.25. It derives epsilon from fy only when Valid passes, and Clone copies all five
 * values into a new instance.
 */
using System;
using System.Windows.Forms;
using System.Resources;

namespace EC3Lib
{
    public class SectionDesignStressParams : System.ICloneable 
    {
        private double m_fy = 235;
        private double m_fu = 360;
        private double m_gammaM0 = 1.0;
        private double m_gammaM1 = 1.0;
        private double m_gammaM2 = 1.25;
        public SectionDesignStressParams() {  }
        public SectionDesignStressParams(double fy1, double fu1, double gM0,
                                         double gM1, double gM2)
        { m_fy = fy1; m_fu = fu1; m_gammaM0 = gM0; m_gammaM1 = gM1; m_gammaM2 = gM2; }
        public SectionDesignStressParams(SectionDesignStressParams dsd)
        { m_fy = dsd.fy; m_fu = dsd.fu; m_gammaM0 = dsd.gammaM0;
                   m_gammaM1 = dsd.gammaM1; m_gammaM2 = dsd.gammaM2; }
        public double fy { get { return m_fy; } set { m_fy = value; } }
        public double fu { get { return m_fu; } set { m_fu = value; } }
        public double gammaM0 { get { return m_gammaM0; } set { m_gammaM0 = value; } }
        public double gammaM1 { get { return m_gammaM1; } set { m_gammaM1 = value; } }
        public double gammaM2 { get { return m_gammaM2; } set { m_gammaM2 = value; } }
        /// <summary>
        /// epsilon = √(235 / fy); for example, fy = 235 gives 1.0 and fy = 355 gives about 0.814.
        /// It returns -1 when any value is zero, so callers must check for a negative result.
        /// </summary>
        public double epsilon {
            get {
                if (Valid())
                    return (Math.Sqrt(235.0 / m_fy));
                else
                    return -1.0;
            }
        }
        /// <summary>
        /// Only exact zeros fail this check; negative values pass.
        /// </summary>
        public bool Valid() {
            return !(fy == 0.0 || fu == 0.0 || gammaM0 == 0.0
                        || gammaM1 == 0.0 || gammaM2 == 0.0);
        }

        // CLONING CAPABILITY
        public object Clone()
        {
            object o = new SectionDesignStressParams(m_fy, m_fu, m_gammaM0,
                                                     m_gammaM1, m_gammaM2);
            return o;
        }
    }
}

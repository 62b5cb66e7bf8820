/*
 * Holds a material's elastic modulus, Poisson ratio and coefficient a, and derives the shear
 * modulus G from E and the Poisson ratio. Clone builds a fresh copy through the three-value
 * constructor, and Valid requires all three values to be positive.
 */
using System;
using System.Windows.Forms;
using System.Resources;

namespace EC3Lib
{
    public class MaterialParams : System.ICloneable
    {
        private double m_a;
        private double m_E = 210000;
        private double m_Poisson = 0.3;

        public MaterialParams()
        {
            // The default a is 12 × 10⁻⁶.
            m_a = 12.0 * Math.Pow(10.0, -6.0);
        }
        public MaterialParams(double E, double Poisson, double A)
        { m_E = E; m_Poisson = Poisson; m_a = A; }
        public MaterialParams(MaterialParams mp)
        { m_E = mp.m_E; m_Poisson = mp.m_Poisson; m_a = mp.m_a; }
        public double E { get { return m_E; } set { m_E = value; } }
        public double Poisson { get { return m_Poisson; } set { m_Poisson = value; } }
        public double a { get { return m_a; } set { m_a = value; } }
        /// <summary>
        /// G = E / (2(1 + ν)); with the defaults, 210000 / 2.6 ≈ 80769.
        /// </summary>
        public double G { get { return (m_E / (2.0 * (1.0 + m_Poisson))); } }

        // CLONING CAPABILITY
        public object Clone()
        {
            object o = new MaterialParams(E, Poisson, a);
            return o;
        }

        // VALIDATION CAPABILITY
        public bool Valid()
        {
            return (E > 0.0 && Poisson > 0.0 && a > 0.0);
        }
    }
}

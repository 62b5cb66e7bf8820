/*
 * Describes an angle section by its leg lengths h and b, thickness t, offsets ey and ez, and radii
 * r1 and r2. It overrides the SectionGeometry members for cloning, validity and shear areas. Each
 * shear area is one leg length times the thickness, and it is 0 whenever Valid fails.
 */
using System.Windows.Forms;
using System.Resources;

namespace EC3Lib
{
    public class SectionGeometryAngles : SectionGeometry
    {
        private double m_h;
        private double m_b;
        private double m_t;
        private double m_ey;
        private double m_ez;
        private double m_r1;
        private double m_r2;

        public double h { get { return m_h; } set { m_h = value; } }
        public double b { get { return m_b; } set { m_b = value; } }
        public double t { get { return m_t; } set { m_t = value; } }
        public double ey { get { return m_ey; } set { m_ey = value; } }
        public double ez { get { return m_ez; } set { m_ez = value; } }
        public double r1 { get { return m_r1; } set { m_r1 = value; } }
        public double r2 { get { return m_r2; } set { m_r2 = value; } }

        public SectionGeometryAngles() { }
        public SectionGeometryAngles(double h, double b, double t,
                                     double ey, double ez, double r1, double r2  )
        { m_h = h; m_b = b; m_t = t; m_ey = ey; m_ez = ez; m_r1 = r1; m_r2 = r2; }
        /// <summary>
        /// Copies the fields directly; Clone relies on this constructor.
        /// </summary>
        public SectionGeometryAngles(SectionGeometryAngles data)
        { m_h = data.m_h; m_b = data.m_b; m_t = data.m_t;
           m_ey = data.m_ey; m_ez = data.m_ez; m_r1 = data.m_r1; m_r2 = data.m_r2; }

        // CLONING CAPABILITY
        public override object Clone()
        {
            object o = new SectionGeometryAngles(this);
            return o;
        }

        // VALIDITY CHECK
        public override bool Valid()
        {
            // The radii are not checked, while ey and ez must be strictly positive, like the leg
            // lengths and thickness.
            return (m_h > 0 && m_b > 0 && m_t > 0 && m_ey > 0 && m_ez > 0);
        }

        // CALCULATE SHEAR AREAS
        public override double Avy(SectionInertia inertia, SectionDesignStressParams dsp)
        {
            double Avy = 0;
            if (Valid())
            {
                // The inertia and stress arguments are not used here; for example, b = 100 and t =
                // 10 give 1000.
                Avy = m_b * m_t;
            }
            return (Avy);
        }
        public override double Avz(SectionInertia inertia, SectionDesignStressParams dsp)
        {
            double Avz = 0;
            if (Valid())
            {
                // For example, h = 120 and t = 10 give 1200; an invalid section returns 0 instead
                // of throwing.
                Avz = m_h * m_t;
            }
            return (Avz);
        }
    }
}

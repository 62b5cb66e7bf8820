/*
 * Computes the elastic critical moment for lateral-torsional buckling from material stiffness,
 * section constants, length, effective-length factors and the load and shear-centre offsets. The
 * same closed-form expression appears in the instance Mcr getter and in both static CalculateMcr
 * overloads. The CalculateMcrSimply overloads and the instance Calculate methods all route through
 * CalculateMcr, and the instance methods store the result in m_Mcr. Once m_Mcr is non-zero, the
 * Mcr getter returns it and ignores later property changes, so use property-driven reads only on
 * an instance that has not stored a positive result.
 */
using System;

namespace EC3Lib
{
	public class BucklingMcr
	{
        //system variables
        private MaterialParams m_mp = null;
        /// <summary>
        /// Material and Inertia both start null, and the Mcr getter dereferences them, so assign
        /// both before reading Mcr.
        /// </summary>
        private SectionInertia m_inertia = null;
        private SectionSymmetry m_symmetry;

        /// <summary>
        /// C1, C2, C3, k and kw default to 1, so an untouched instance evaluates the same reduced
        /// formula that CalculateMcrSimply uses.
        /// </summary>
        private double m_C1 = 1;
        private double m_C2 = 1;
        private double m_C3 = 1;
        private double m_k = 1;
        private double m_kw = 1;
        /// <summary>
        /// Zero means no stored result. Calculate and CalculateSimply write here, including a 0
        /// from rejected input.
        /// </summary>
        private double m_Mcr = 0;
        private double m_L = 0;
        private double m_zg = 0;
        private double m_zj = 0;     
        #region property declaration
        public SectionSymmetry Symmetry
		{
			get
			{
				return m_symmetry;
			}
			set
			{
				this.m_symmetry = value;
			}
		}
		public MaterialParams Material
		{
			get
			{
                return m_mp;
			}
			set
			{
                m_mp = (MaterialParams)value.Clone();
			}
		}
		public SectionInertia Inertia
		{
			get
			{
				return m_inertia;
			}
			set
			{
				m_inertia = (SectionInertia)value.Clone();
			}
		}
        public double C1
        {
            get
            {
                return m_C1;
            }
            set
            {
                m_C1 = value;
            }
        }
        public double C2
        {
            get
            {
                return m_C2;
            }
            set
            {
                m_C2 = value;
            }
        }
        public double C3
        {
            get
            {
                return m_C3;
            }
            set
            {
                m_C3 = value;
            }
        }
        public double k
        {
            get
            {
                return m_k;
            }
            set
            {
                m_k = value;
            }
        }
        public double kw
        {
            get
            {
                return m_kw;
            }
            set
            {
                m_kw = value;
            }
        }
        public double L
        {
            get
			{
				return m_L;
			}
			set
			{
				m_L= value;
			}
		}
		public double zg
        {
            get
			{
				return m_zg;
			}
			set
			{
				m_zg = value;
			}
		}
		public double zj
		{
			get
			{
				return m_zj;
			}
			set
			{
				m_zj = value;
			}
		}

		/// <summary>
		/// After Calculate or CalculateSimply, the moment they cached; otherwise recomputed on every
		/// read from the current fields.
		/// </summary>
		public double Mcr
		{
            get
            {
                double retVal = 0;
                if (this.m_Mcr != 0)
                {
                    return this.m_Mcr;
                }
                // A non-positive k, kw or L, or an invalid section or material, yields 0 instead
                // of dividing by zero below.
                if (this.k <= 0 || this.kw <= 0 || this.L <= 0 || !this.Inertia.Valid() || !this.Material.Valid())
                {
                    return retVal;
                }
                // Worked case: with temp_1 = π²·E·Iz = 1000, kL = 10 and C1 = 1, temp_2 = 1000/100
                // = 10. If Iw/Iz = 16 with k = kw, G·It = 90 so temp_4 = 100·90/1000 = 9, and zg =
                // zj = 0, the root is √25 = 5 and Mcr = 50.
                double temp_1 = Math.PI*Math.PI*this.Material.E*this.Inertia.Iz;
                double temp_pom = Math.Pow(this.k*L,2.0);
                double temp_2 = ((C1*temp_1)/temp_pom);
                double temp_3 = Math.Pow(this.k/this.kw,2.0)*(this.Inertia.Iw/this.Inertia.Iz);
                double temp_4 = (temp_pom*this.Material.G*this.Inertia.It)/temp_1;
                // The combined offset C2·zg − C3·zj is squared under the root and also subtracted
                // after it. A positive value therefore lowers Mcr and a negative one raises it.
                double temp_pom1 = C2*zg-C3*zj;
                double temp_5 = Math.Pow(temp_pom1,2.0);
                double temp_6 = Math.Sqrt(temp_3+temp_4+temp_5);
                retVal = temp_2*(temp_6-temp_pom1);
                return retVal;
            }
        }
        #endregion
        #region static calculation
        public static double CalculateMcr(double C1, double C2, double C3, double k, double kw, MaterialParams mp, double L, double Iz, double Iw, double It, double zg, double zj)
        {
            double retVal = 0;
            // Among the section constants only Iz is checked, because it is the only one used as a
            // divisor. The SectionInertia overload relies on inertia.Valid() instead.
            if (k <= 0 || L <= 0 || Iz <= 0 || kw<=0 || !mp.Valid())
            {
                return retVal;
            }
            double temp_1 = Math.PI* Math.PI * mp.E * Iz;
            double temp_pom = Math.Pow(k * L, 2.0);
            double temp_2 = ((C1 * temp_1) / temp_pom);
            double temp_3 = Math.Pow(k / kw, 2.0) * (Iw / Iz);
            double temp_4 = (temp_pom * mp.G * It) / temp_1;
            double temp_pom1 = C2 * zg - C3 * zj;
            double temp_5 = Math.Pow(temp_pom1, 2.0);
            double temp_6 = Math.Sqrt(temp_3 + temp_4 + temp_5);
            retVal = temp_2 * (temp_6 - temp_pom1);
            return retVal;
        }
        public static double CalculateMcr(double C1, double C2, double C3, double k, double kw, MaterialParams mp, double L, SectionInertia inertia, double zg, double zj)
        {
            double retVal = 0;
            if (k <= 0 || L <= 0 || !inertia.Valid() || kw <= 0 || !mp.Valid())
            {
                return retVal;
            }
            double temp_1 = Math.PI * Math.PI * mp.E * inertia.Iz;
            double temp_pom = Math.Pow(k * L, 2.0);
            double temp_2 = ((C1 * temp_1) / temp_pom);
            double temp_3 = Math.Pow(k / kw, 2.0) * (inertia.Iw / inertia.Iz);
            double temp_4 = (temp_pom * mp.G * inertia.It) / temp_1;
            double temp_pom1 = C2 * zg - C3 * zj;
            double temp_5 = Math.Pow(temp_pom1, 2.0);
            double temp_6 = Math.Sqrt(temp_3 + temp_4 + temp_5);
            retVal = temp_2 * (temp_6 - temp_pom1);
            return retVal;
        }
        /// <summary>
        /// Fixes C1, C2, C3, k and kw at 1; zg and zj still enter through zg − zj.
        /// </summary>
        public static double CalculateMcrSimply(MaterialParams mp, double L, double Iz, double Iw, double It, double zg, double zj)
        {
            return BucklingMcr.CalculateMcr(1, 1, 1, 1, 1, mp, L, Iz, Iw, It, zg, zj);
            
        }
        /// <summary>
        /// Unpacks Iz, Iw and It, so validation falls to the Iz &gt; 0 test of the first
        /// CalculateMcr overload rather than to inertia.Valid().
        /// </summary>
        public static double CalculateMcrSimply(MaterialParams mp, double L, SectionInertia inertia, double zg, double zj)
        {
            return BucklingMcr.CalculateMcr(1, 1, 1, 1, 1, mp, L, inertia.Iz, inertia.Iw, inertia.It, zg, zj);

        }
        /// <summary>
        /// Returns true only for a positive result. A 0 from rejected input returns false, and
        /// because the getter treats 0 as empty, it falls back to recomputing from the properties.
        /// </summary>
        public bool Calculate(double C1, double C2, double C3, double k, double kw, MaterialParams mp, double L, double Iz, double Iw, double It, double zg, double zj)
        {
            this.m_Mcr = CalculateMcr(C1, C2, C3, k, kw, mp, L, Iz, Iw, It, zg, zj);
            return this.m_Mcr > 0;
        }
        public bool CalculateSimply(MaterialParams mp, double L, double Iz, double Iw, double It, double zg, double zj)
        {
            this.m_Mcr = CalculateMcrSimply( mp, L, Iz, Iw, It, zg, zj);
            return this.m_Mcr > 0;
        }
        public bool CalculateSimply(MaterialParams mp, double L, SectionInertia inertia, double zg, double zj)
        {
            this.m_Mcr = CalculateMcrSimply(mp, L,inertia.Iz, inertia.Iw, inertia.It, zg, zj);
            return this.m_Mcr > 0;
        }   
        #endregion
    }
}

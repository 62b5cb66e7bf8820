using System;

namespace EC3Lib
{
	/// <summary>
	/// Elementary geometric section properties of a hollow circular (or tubular) shape.
	/// </summary>
	public class SectionGeometryHollowCircular : SectionGeometry
	{
		private double m_d;	     // diameter
		private double m_t; // thickness

		public double d
		{
			get { return m_d; }
			set { m_d = value; }
		}

		public double t
		{
			get { return m_t; }
			set { m_t = value; }
		}

		public SectionGeometryHollowCircular()
		{
		}

		public SectionGeometryHollowCircular(double d, double t)
		{
			m_d = d;
			m_t = t;
		}

		/// <summary>
		/// Copy constructor
		/// </summary>
		/// <param name="data">data to copy</param>
		public SectionGeometryHollowCircular(SectionGeometryHollowCircular data)
		{
			m_d = data.m_d;
			m_t = data.m_t;
		}
		/// <summary>
		/// make a clone
		/// </summary>
		/// <returns></returns>
		public override object Clone()
		{
			return new SectionGeometryHollowCircular(this);
		}

		/// <summary>
		/// check if is a valid section
		/// </summary>
		/// <returns></returns>
		public override bool Valid()
		{
			// Only the signs are checked, so a thickness of half the diameter or more still
			// passes.
			return (m_d > 0 && m_t > 0 );
		}

		/// <summary>
		/// calculate Avy.
		/// It calculates the shear area of the profile for shear force parallel to section Y axis (SLB axes), refer to EN1993-1-1:2005, 6.2.6(3)
		/// example of hollow circular sections
		/// </summary>
		/// <param name="inertia">the section inertia data</param>
		/// <param name="dsp">stress parameters</param>
		/// <returns>mm^2</returns>
		public override double Avy(SectionInertia inertia, SectionDesignStressParams dsp)
		{
			double Avy = 0;

			if (inertia.A > 0 && this.Valid() && dsp.Valid())
			{
                // For example A = 1000 mm^2 gives 2000 / pi, about 637 mm^2.
                Avy = 2.0 * inertia.A / Math.PI;
			}

			return Avy;
		}

		/// <summary>
		/// calculate Avz.
		/// It calculates the shear area of the profile for shear force parallel to section Z axis (SLB axes), refer to EN1993-1-1:2005, 6.2.6(3)
		/// example of hollow circular sections
		/// </summary>
		/// <param name="inertia">the section inertia data</param>
		/// <param name="dsp">stress parameters</param>
		/// <returns>mm^2</returns>
		public override double Avz(SectionInertia inertia, SectionDesignStressParams dsp)
		{
			// circular section is symmetric => Avy=Avz
			return Avy(inertia, dsp);
		}
	}
}

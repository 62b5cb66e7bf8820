namespace EC3Lib
{
	/// <summary>
	/// The class contains information about a rolled hollow rectangular section.
	/// </summary>
	public class SectionGeometryHollow : SectionGeometry
	{		
		private double m_h;  // total height
		private double m_b;  // total width
		private double m_tw; // web tickness
		private double m_tf; // flange tickness

		public double h
		{
			get { return m_h; }
			set { m_h = value; }
		}

		public double b
		{
			get { return m_b; }
			set { m_b = value; }
		}

		public double tw
		{
			get { return m_tw; }
			set { m_tw = value; }
		}

		public double tf
		{
			get { return m_tf; }
			set { m_tf = value; }
		}

		public double d
		{
			// Subtracts three thicknesses rather than two: h = 200, tf = 10 gives 170.
			get { return m_h - 3 * m_tf; }
		}

		public double c
		{
			get { return m_b - 3 * m_tf; }
		}

		/// <summary>
		/// effective width c over thickness. return -1 if error
		/// </summary>
		public double c_tf
		{
			get
			{
				// -1 flags a non-positive thickness, and callers must test for it before comparing
				// to slenderness limits.
				if (m_tf <= 0)
				{
					return -1;
				}
				else
				{
					return c / m_tf;
				}
			}
		}

		/// <summary>
		/// effective width d over thickness. return -1 if error
		/// </summary>
		public double d_tw
		{
			get
			{
				if (m_tw <= 0)
				{
					return -1;
				}
				else
				{
					return d / m_tw;
				}
			}
		}

		#region constructor

		public SectionGeometryHollow()
		{
		}

		public SectionGeometryHollow(double h, double b, double tw, double tf)
		{
			m_h = h;
			m_b = b;
			m_tw = tw;
			m_tf = tf;
		}

		/// <summary>
		/// Copy constructor
		/// </summary>
		/// <param name="data">data to copy</param>
		public SectionGeometryHollow(SectionGeometryHollow data)
		{
			m_h = data.m_h;
			m_b = data.m_b;
			m_tw = data.m_tw;
			m_tf = data.m_tf;
		}

		#endregion

		#region functions
		/// <summary>
		/// make a clone
		/// </summary>
		/// <returns></returns>
		public override object Clone()
		{
			return new SectionGeometryHollow(this);
		}

		/// <summary>
		/// check if is a valid section
		/// </summary>
		/// <returns></returns>
		public override bool Valid()
		{
			return (m_h > 0 && m_b > 0 && m_tw > 0 && m_tf > 0);
		}

		/// <summary>
		/// calculate Avy.
		/// It calculates the shear area of the profile for shear force parallel to section Y axis (SLB axes), refer to EN1993-1-1:2005, 6.2.6(3)
		/// </summary>
		/// <param name="inertia">the section inertia data</param>
		/// <param name="dsp">stress parameters</param>
		/// <returns>mm^2</returns>
		public override double Avy(SectionInertia inertia, SectionDesignStressParams dsp)
		{
			double Avy = 0;

			if (inertia.A > 0 && this.Valid() && dsp.Valid())
			{
				// Splits the area by side lengths: A = 1000, b = 100, h = 200 gives Avy = 333 and
				// Avz = 667, and the two always sum to A.
				Avy = inertia.A * b / (b + h);
			}

			return Avy;
		}

		/// <summary>
		/// calculate Avz.
		/// It calculates the shear area of the profile for shear force parallel to section Z axis (SLB axes), refer to EN1993-1-1:2005, 6.2.6(3)
		/// </summary>
		/// <param name="inertia">the section inertia data</param>
		/// <param name="dsp">stress parameters</param>
		/// <returns>mm^2</returns>
		public override double Avz(SectionInertia inertia, SectionDesignStressParams dsp)
		{
			double Avz = 0;
			if (inertia.A > 0 && this.Valid() && dsp.Valid())
			{
				Avz = inertia.A * h / (b + h);
			}
			return Avz;
		}
		#endregion
	}
}

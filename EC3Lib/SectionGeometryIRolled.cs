namespace EC3Lib
{
	/// <summary>
	/// The class contains information about a rolled I-beam section.
	/// </summary>
	public class SectionGeometryIRolled : SectionGeometryI
	{		
		private double m_h;  // total height
		private double m_b;  // total width
		private double m_tf; // flange tickness
		private double m_r;  // rounding radius

		#region constructor

		public SectionGeometryIRolled() { }
		public SectionGeometryIRolled(double h, double b, double tw, double tf, double r)
			: base(tw)
		{
			m_h = h;
			m_b = b;
			m_tf = tf;
			m_r = r;
		}

		/// <summary>
		/// Copy constructor
		/// </summary>
		/// <param name="data">data to copy</param>
		public SectionGeometryIRolled(SectionGeometryIRolled data)
			: base(data)
		{
			m_h = data.h;
			m_b = data.b;
			m_tf = data.tf;
			m_r = data.r;
		}
		#endregion

		#region properties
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

		public double tf
		{
			get { return m_tf; }
			set { m_tf = value; }
		}

		public double r
		{
			get { return m_r; }
			set { m_r = value; }
		}

		public double d
		{
			// Web depth between the root radii, for example h = 300, tf = 10, r = 15 gives 300 - 2
			// * 25 = 250.
			get { return m_h - 2 * (m_tf + m_r); }
		}

		public double c
		{
			// Flange outstand from the root radius to the tip, for example b = 150, tw = 7, r = 15
			// gives 71.5 - 15 = 56.5.
			get { return 0.5 * (m_b - tw) - m_r; }
		}

		public double hw
		{
			get { return m_h - 2 * m_tf; }
		}

		/// <summary>
		/// effective width c over thickness. return -1 if error
		/// </summary>
		public double c_tf
		{
			get
			{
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

		#endregion

		#region functions

		/// <summary>
		/// make a clone
		/// </summary>
		/// <returns></returns>
		public override object Clone()
		{
			// Passes values to the five-argument constructor rather than calling the copy
			// constructor, so only h, b, tw, tf and r are carried over.
			return new SectionGeometryIRolled(m_h, m_b, tw, m_tf, m_r);
		}

		/// <summary>
		/// check if is a valid section
		/// </summary>
		/// <returns></returns>
		public override bool Valid()
		{
			// A zero root radius counts as invalid, so sections with r = 0 get zero shear areas
			// and an Invalid buckling curve.
			return (m_h > 0 && m_b > 0 && tw > 0 && m_tf > 0 && m_r > 0);
		}

        /// <summary>
        /// D
        /// </summary>
        /// <returns>d</returns>
        public override double Get_d()
        {
            return d; 
        }

        /// <summary>
        /// D/tw
        /// </summary>
        /// <returns>d/tw</returns>
        public override double Get_d_tw()
        {
            return d_tw;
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

			// Any invalid input yields 0 and not an error value, so a zero shear area means
			// invalid data.
			if (inertia.A > 0 && this.Valid() && dsp.Valid())
			{
				Avy = 2 * b * tf + (tw + r) * tw;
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
			// Unlike Avy, dsp is not validated here, only dsp.fy is read.
			if (inertia.A > 0 && this.Valid() )
			{
				Avz = (1.04 * h * tw);
				double Eta = 1.2;
				// Eta is 1.2 up to fy = 460 and 1.0 above it, and the limit Eta * hw * tw acts as
				// a lower bound on Avz.
				if (dsp.fy > 460)
				{
					Eta = 1.0;
				}

				// For example h = 300, tf = 10, tw = 7 gives 1.04 * 300 * 7 = 2184 against 1.2 *
				// 280 * 7 = 2352, so 2352 is used.
				double MinAEz = Eta * hw * tw;
				if (Avz < MinAEz)
				{
					Avz = MinAEz;
				}
			}

			return Avz;
		}
		#endregion
	}
}

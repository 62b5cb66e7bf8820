using System.Windows.Forms;

namespace EC3Lib
{
	/// <summary>
	/// The class calculates the buckling curve and the imperfection factor.
	/// </summary>
	public class BucklingCurve
	{
		private double m_a;//a imperfection factor
		/// <summary>
		/// Defaults to hot formed. For hollow sections built by the general constructor, setting it
		/// afterwards recomputes the imperfection factor.
		/// </summary>
		bool m_HotFormed = true;
		private bool m_Hollow;//true when built by the general constructor for a hollow section
		private double m_fy;//yielding stress kept for the hollow section

		#region constructor

		public BucklingCurve()
		{
			m_a = 0;
		}
		/// <summary>
		/// Constructor with I-rolled
		/// </summary>
		/// <param name="BucklingAxis">the buckling axis</param>
		/// <param name="h">height</param>
		/// <param name="b">width</param>
		/// <param name="tf">flange thickness</param>
		/// <param name="fy">steel yuelding</param>
		public BucklingCurve(SectionAxis BucklingAxis , double h, double b, double tf, double fy)
		{
			EnumBucklingCurve curve = BucklingCurve.CalculateIRolled(BucklingAxis,h,b,tf,fy);
			m_a = ImperfectionFactor(curve);
		}

		/// <summary>
		/// Constructor from general cases
		/// </summary>
		/// <param name="BucklingAxis">the buckling axis</param>
		/// <param name="section">section</param>
		/// <param name="dsp">desing stress</param>
		public BucklingCurve(SectionAxis BucklingAxis, SectionGeometry section, SectionDesignStressParams dsd)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;
			if (section is SectionGeometryIRolled)
			{
				curve = Calculate(BucklingAxis, section as SectionGeometryIRolled, dsd);
			}
			else if (section is SectionGeometryIWelded)
			{
				curve = Calculate(BucklingAxis, section as SectionGeometryIWelded, dsd);
			}
			else if (section is SectionGeometryAngles)
			{
				curve = CalculateAngle();
			}
			else if ((section is SectionGeometryHollow)|| (section is SectionGeometryHollowCircular))
			{
				// dsd.Valid is not checked here, unlike the I-section paths. The field is read
				// during construction, and the HotFormed setter recomputes the factor afterwards.
				m_Hollow = true;
				m_fy = dsd.fy;
				curve = CalculateHollow(m_HotFormed, dsd.fy);
			}

			// Unknown section types and Invalid curves give a = 0 and not an error value.
			m_a = ImperfectionFactor(curve);
		}

		/// <summary>
		/// constructor for I-rolled Beam
		/// </summary>
		/// <param name="BucklingAxis">the buckling axsi</param>
		/// <param name="irolled">I-rolled</param>
		/// <param name="dsp">desing stress</param>
		public BucklingCurve(SectionAxis BucklingAxis, SectionGeometryIRolled irolled, SectionDesignStressParams dsd)
		{
			EnumBucklingCurve curve = BucklingCurve.Calculate(BucklingAxis, irolled, dsd);
			m_a = ImperfectionFactor(curve);
		}
		#endregion

		#region emtods

		/// <summary>
		/// get the Factor a, imperfection factor
		/// </summary>
		public double A
		{
			get { return m_a; }
		}
		/// <summary>
		/// Get or set the hotformed condition.
		/// It is used together with the function GetHollow.
		/// Each differente condition changes the buckling curve used
		/// </summary>
		public bool HotFormed
		{
			get { return m_HotFormed; }
			set { m_HotFormed = value; if (m_Hollow) { m_a = ImperfectionFactor(CalculateHollow(m_HotFormed, m_fy)); } }
		}
		#endregion

		#region functions

		/// <summary>
		/// calculate the buckling curve for U channel sections connected via the web
		/// </summary>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve CalculateU()
		{
			return EnumBucklingCurve.c;
		}

		/// <summary>
		/// calculate the buckling curve for a solid section
		/// </summary>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve CalculateSolid()
		{
			return EnumBucklingCurve.c;
		}

		/// <summary>
		/// calculate the buckling curve for an angle section
		/// </summary>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve CalculateAngle()
		{
			return EnumBucklingCurve.b;
		}

		/// <summary>
		/// calculate the buckling curve for hollow sections
		/// </summary>
		/// <param name="HotFormed">true if the section are hot forms (rolled, extruded) or false for a section cold forms (electrically welded)</param>
		/// <param name="fy">yelding stress</param>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve CalculateHollow(bool HotFormed, double fy)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;
			if (fy > 0)
			{
				// At fy = 460 and above, hot-formed sections move to curve a0, while cold-formed
				// sections stay on curve c.
				if (fy < 460)
				{
					if (HotFormed)
					{
						curve = EnumBucklingCurve.a;
					}
					else
					{
						curve = EnumBucklingCurve.c;
					}
				}
				else
				{
					if (HotFormed)
					{
						curve = EnumBucklingCurve.a0;
					}
					else
					{
						curve = EnumBucklingCurve.c;
					}
				}
			}

			return curve;
		}

		/// <summary>
		/// calculate the buckling curve for I-rolled section
		/// </summary>
		/// <param name="BucklingAxis">Buckling axis, Y or Z</param>
		/// <param name="h">height</param>
		/// <param name="b">width</param>
		/// <param name="tf">flande thickness</param>
		/// <param name="fy">yelding</param>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve CalculateIRolled(SectionAxis BucklingAxis, double h, double b, double tf, double fy)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;
			if (BucklingAxis == SectionAxis.Invalid || h <= 0 || b <= 0 || tf <= 0 || fy <= 0)
			{
				return curve;
			}

			// The h/b > 1.2 branch has no result for tf > 100, so such sections return Invalid.
			if (h > 1.2 * b)
			{
				// For example h = 300, b = 150, tf = 10, fy = 355, Y axis gives curve a, so a =
				// 0.21.
				if (tf <= 40)
				{
					if (BucklingAxis == SectionAxis.Y)
					{
						if (fy < 460)
						{
							curve = EnumBucklingCurve.a;
						}
						else
						{
							curve = EnumBucklingCurve.a0;
						}
					}
					else
					{
						if (fy < 460)
						{
							curve = EnumBucklingCurve.b;
						}
						else
						{
							curve = EnumBucklingCurve.a0;
						}
					}
				}
				else if (tf <= 100)
				{
					if (BucklingAxis == SectionAxis.Y)
					{
						if (fy < 460)
						{
							curve = EnumBucklingCurve.b;
						}
						else
						{
							curve = EnumBucklingCurve.a;
						}
					}
					else
					{
						if (fy < 460)
						{
							curve = EnumBucklingCurve.c;
						}
						else
						{
							curve = EnumBucklingCurve.a;
						}
					}
				}
			}
			else
			{
				if (tf <= 100)
				{
					if (BucklingAxis == SectionAxis.Y)
					{
						if (fy < 460)
						{
							curve = EnumBucklingCurve.b;
						}
						else
						{
							curve = EnumBucklingCurve.a;
						}
					}
					else
					{
						if (fy < 460)
						{
							curve = EnumBucklingCurve.c;
						}
						else
						{
							curve = EnumBucklingCurve.a;
						}
					}
				}
				else
				{
					// For stocky sections with tf > 100, the axis is not considered.
					if (fy < 460)
					{
						curve = EnumBucklingCurve.d;
					}
					else
					{
						curve = EnumBucklingCurve.c;
					}
				}
			}

			return curve;
		}

		/// <summary>
		/// calculate the buckling curve for I-welded section
		/// </summary>
		/// <param name="BucklingAxis">Buckling axis, Y or Z</param>
		/// <param name="h">height</param>
		/// <param name="b">width</param>
		/// <param name="tf">flande thickness</param>
		/// <param name="fy">yelding</param>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve CalculateIWelded(SectionAxis BucklingAxis, double h, double b, double tf, double fy)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;
			if (BucklingAxis == SectionAxis.Invalid || h <= 0 || b <= 0 || tf <= 0 || fy <= 0)
			{
				return curve;
			}

			// fy is checked only for being positive and does not change the curve for welded
			// sections.
			if (tf <= 40)
			{
				if (BucklingAxis == SectionAxis.Y)
				{
					curve = EnumBucklingCurve.b;
				}
				else
				{
					curve = EnumBucklingCurve.c;
				}
			}
			else if (tf > 40)
			{
				if (BucklingAxis == SectionAxis.Y)
				{
					curve = EnumBucklingCurve.c;
				}
				else
				{
					curve = EnumBucklingCurve.d;
				}
			}

			return curve;
		}

		/// <summary>
		/// calculate the buckling curve for hollow sections
		/// </summary>
		/// <param name="dsd">design stress parameters</param>
		/// <param name="HotFormed">true if the section are hot forms (rolled, extruded) or false for a section cold forms (electrically welded)</param>
		///  for simplicity this is property it is set befor the calculation of the Buckling factor
		/// <returns>buckling curve</returns>
		public static EnumBucklingCurve CalculateHollow(SectionDesignStressParams dsd, bool HotFormed)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;

			if (!dsd.Valid())
			{
				return curve;
			}

			curve = CalculateHollow(HotFormed, dsd.fy);

			return curve;
		}

		/// <summary>
		/// Calculate the buckling curve for I-rolled section
		/// </summary>
		/// <param name="BucklingAxis">Buckling axis, Y or Z</param>
		/// <param name="irolled">I-rolled</param>
		/// <param name="dsd">design stress parameters</param>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve Calculate(SectionAxis BucklingAxis, SectionGeometryIRolled irolled, SectionDesignStressParams dsd)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;
			if ((BucklingAxis == SectionAxis.Invalid) || !irolled.Valid() || !dsd.Valid())
			{
				return curve;
			}

			curve = CalculateIRolled(BucklingAxis, irolled.h, irolled.b, irolled.tf, dsd.fy);
			return curve;
		}

		/// <summary>
		/// calculate the buckling curve for I-welded section
		/// </summary>
		/// <param name="BucklingAxis">Buckling axis, Y or Z</param>
		/// <param name="section">the I-welded</param>
		/// <param name="dsd">design stress parameters</param>
		/// <returns>the buckling curve</returns>
		public static EnumBucklingCurve Calculate(SectionAxis BucklingAxis, SectionGeometryIWelded section, SectionDesignStressParams dsd)
		{
			EnumBucklingCurve curve = EnumBucklingCurve.Invalid;
			if ((BucklingAxis == SectionAxis.Invalid) || !section.Valid() || !dsd.Valid())
			{
				return curve;
			}

			// The top flange width bs and thickness ts stand in for b and tf.
			curve = CalculateIWelded(BucklingAxis, section.h, section.bs, section.ts, dsd.fy);
			return curve;
		}
		/// <summary>
		/// Calculate the Factor a, imperfection factor
		/// </summary>
		/// <param name="curve">the buckling curve</param>
		/// <returns>the imperfection factor a</returns>
		public static double ImperfectionFactor(EnumBucklingCurve curve)
		{
			// Invalid or unknown curves give a = 0.
			double a = 0;
			switch (curve)
			{
				case EnumBucklingCurve.a0:
					a = 0.13;
					break;
				case EnumBucklingCurve.a:
					a = 0.21;
					break;
				case EnumBucklingCurve.b:
					a = 0.34;
					break;
				case EnumBucklingCurve.c:
					a = 0.49;
					break;
				case EnumBucklingCurve.d:
					a = 0.76;
					break;
				default:
					break;
			}
			return a;
		}
		#endregion
	}
}

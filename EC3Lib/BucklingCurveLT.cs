using System;
using System.Windows.Forms;

namespace EC3Lib
{
	/// <summary>
	/// The class calculates the lateral torsional buckling curve and the imperfection factor.
	/// </summary>
	public class BucklingCurveLT
	{
		private double m_a;//a imperfection factor

		#region constructor

		public BucklingCurveLT()
		{
			m_a = 0;
		}
		public BucklingCurveLT(double h, double b)
		{
			EnumBucklingCurveLT curve = CalculateIRolled(h, b);
			m_a = ImperfectionFactor(curve);
		}
		/// <summary>
		/// constructor from I-rolled section
		/// </summary>
		/// <param name="irolled">I-rolled</param>
		public BucklingCurveLT(SectionGeometryIRolled irolled)
		{
			EnumBucklingCurveLT curve = Calculate(irolled);
			m_a = ImperfectionFactor(curve);
		}

		/// <summary>
		/// Constructor of general case
		/// </summary>
		/// <param name="section">section</param>
		public BucklingCurveLT(SectionGeometry section)
		{
			EnumBucklingCurveLT curve = Calculate(section);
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

		#endregion

		#region functions

		/// <summary>
		/// calculate the buckling curve for I-rolled section
		/// </summary>
		/// <param name="h">total height of the section</param>
		/// <param name="b">total width of the section</param>
		/// <returns></returns>
		public static EnumBucklingCurveLT CalculateIRolled(double h, double b)
		{
			EnumBucklingCurveLT curve = EnumBucklingCurveLT.Invalid;
			if (h <= 0 || b <= 0)
			{
				return curve;
			}

			double hbRatio = h / b;
			// For example h = 300, b = 150 gives a ratio of exactly 2, which stays on curve a.
			if (hbRatio <= 2.0)
			{
				curve = EnumBucklingCurveLT.a;
			}
			else
			{
				curve = EnumBucklingCurveLT.b;
			}
			return curve;
		}


		/// <summary>
		/// calculate the buckling curve for I-welded section
		/// </summary>
		/// <param name="h">total height of the section</param>
		/// <param name="b">total width of the section</param>
		/// <returns></returns>
		public static EnumBucklingCurveLT CalculateIWelded(double h, double b)
		{
			EnumBucklingCurveLT curve = EnumBucklingCurveLT.Invalid;
			if (h <= 0 || b <= 0)
			{
				return curve;
			}

			double hbRatio = h / b;
			if (hbRatio <= 2.0)
			{
				curve = EnumBucklingCurveLT.c;
			}
			else
			{
				curve = EnumBucklingCurveLT.d;
			}
			return curve;
		}

		/// <summary>
		/// get the buckling curve for I-rolled section
		/// </summary>
		/// <param name="irolled">I-rolled</param>
		/// <returns>The buckling curve for lateral torsional bucklin, based on EC3-1-1. If error return EnumBucklingCurveLT.Invalid</returns>
		public static EnumBucklingCurveLT Calculate(SectionGeometryIRolled irolled)
		{
			EnumBucklingCurveLT curve = EnumBucklingCurveLT.Invalid;
			if (!irolled.Valid())
			{
				return curve;
			}

			curve = CalculateIRolled(irolled.h, irolled.b);
			return curve;
		}

		/// <summary>
		/// get the buckling curve for I-welded section
		/// </summary>
		/// <param name="section">the I-welded</param>
		/// <returns>The buckling curve for lateral torsional bucklin, based on EC3-1-1. If error return EnumBucklingCurveLT.Invalid</returns>
		public static EnumBucklingCurveLT Calculate(SectionGeometryIWelded section)
		{
			EnumBucklingCurveLT curve = EnumBucklingCurveLT.Invalid;

			if (!section.Valid())
			{
				return curve;
			}

			// Uses the narrower flange, which for unequal flanges gives the larger ratio h / b.
			double bMin = Math.Min(section.bs, section.bi);
			curve = CalculateIWelded(section.h, bMin);
			return curve;
		}

		/// <summary>
		/// Calculate for a general case. In this version this will work for I-rolled, 
		/// I-welded, Angles, Hollow
		/// </summary>
		/// <param name="section">section</param>
		/// <returns>The buckling curve for lateral torsional bucklin, based on EC3-1-1. If error return EnumBucklingCurveLT.Invalid</returns>
		public static EnumBucklingCurveLT Calculate(SectionGeometry section)
		{
			EnumBucklingCurveLT curve = EnumBucklingCurveLT.Invalid;

			if (section is SectionGeometryIRolled)
			{
				curve = Calculate(section as SectionGeometryIRolled);
			}
			else if (section is SectionGeometryIWelded)
			{
				curve = Calculate(section as SectionGeometryIWelded);
			}
			else if (section is SectionGeometryAngles)
			{
				// Angles and hollow sections always use curve d, without checking whether the
				// section is valid.
				curve = EnumBucklingCurveLT.d;
			}
			else if ((section is SectionGeometryHollow) || (section is SectionGeometryHollowCircular))
			{
				curve = EnumBucklingCurveLT.d;
			}

			return curve;
		}
		/// <summary>
		/// Calculate the imperfection factor a
		/// </summary>
		/// <param name="curve">the buckling curve</param>
		/// <returns>the imperfection factor a</returns>
		public static double ImperfectionFactor(EnumBucklingCurveLT curve)
		{
			// EnumBucklingCurveLT has no a0 case here, so an Invalid curve gives a = 0.
			double a = 0;
			switch (curve)
			{
				case EnumBucklingCurveLT.a:
					a = 0.21;
					break;
				case EnumBucklingCurveLT.b:
					a = 0.34;
					break;
				case EnumBucklingCurveLT.c:
					a = 0.49;
					break;
				case EnumBucklingCurveLT.d:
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

using System;

namespace EC3Lib
{
	/// <summary>
	/// The class contains information about a the stresses at any section for Ned, Med1 and Med2 or Med1 and Med2.
	/// The sections iterested are those defined by this SLB and refered by this software.
	/// </summary>
	public class StressCalculator : ICloneable
	{
		private double m_Stress1;         // stress [MPa] top left
		private double m_Stress2;         // stress [MPa] top right
		private double m_Stress3;         // stress [MPa] bottom right
		private double m_Stress4;         // stress [MPa] bottom left

		private SectionGeometry m_Section;
		private SectionInertia m_Inertia = new SectionInertia();
		private SectionLoads m_Loads = new SectionLoads();

		#region constructor

		public StressCalculator() { }
		public StressCalculator(SectionGeometry Section, SectionInertia Inertia, SectionLoads Loads)
		{
			m_Section = Section;
			m_Inertia = Inertia;
			m_Loads = Loads;
		}

		/// <summary>
		/// Copy constructor
		/// </summary>
		/// <param name="m">data to copy</param>
		public StressCalculator(StressCalculator m)
		{
			// Goes through the setters, so each field gets a fresh Clone and the copies are
			// independent of m.
			if (m.Section != null) this.Section = m.Section;
			this.Inertia = m.Inertia;
			this.Loads = m.Loads;
		}
		#endregion

		#region properties
		public SectionGeometry Section
		{
			get { return m_Section; }
			set
			{
				// Each type is cloned as its own concrete type. Any other type throws, and so does
				// null, because it matches none of the tests.
				if (value is SectionGeometryIRolled)
				{
					SectionGeometryIRolled irolled = (SectionGeometryIRolled)value;
					m_Section = (SectionGeometryIRolled)irolled.Clone();
				}
				else if (value is SectionGeometryIWelded)
				{
					SectionGeometryIWelded iwelded = (SectionGeometryIWelded)value;
					m_Section = (SectionGeometryIWelded)iwelded.Clone();
				}
				else if (value is SectionGeometryAngles)
				{
					SectionGeometryAngles angle = (SectionGeometryAngles)value;
					m_Section = (SectionGeometryAngles)angle.Clone();
				}
				else if (value is SectionGeometryHollow)
				{
					SectionGeometryHollow hollow = (SectionGeometryHollow)value;
					m_Section = (SectionGeometryHollow)hollow.Clone();
				}
				else if (value is SectionGeometryHollowCircular)
				{
					SectionGeometryHollowCircular circular = (SectionGeometryHollowCircular)value;
					m_Section = (SectionGeometryHollowCircular)circular.Clone();
				}
				else
				{
					throw (new Exception("invalid section"));
				}
			}
		}

		public SectionInertia Inertia
		{
			get { return m_Inertia; }
			set
			{
				m_Inertia = (SectionInertia)value.Clone();
			}
		}

		public SectionLoads Loads
		{
			get { return m_Loads; }
			set
			{
				m_Loads = (SectionLoads)value.Clone();
			}
		}

		public double Stress1
		{
			get { return m_Stress1; }
		}

		public double Stress2
		{
			get { return m_Stress2; }
		}

		public double Stress3
		{
			get { return m_Stress3; }
		}

		public double Stress4
		{
			get { return m_Stress4; }
		}

		public double MaxStress
		{
			get
			{
				// Recomputes on every read, and if the calculation fails both Stress1 to Stress4
				// and the result are 0.
				if (!CalcStresses())
				{
					return 0;
				}

				double S1 = Math.Abs(m_Stress1);
				double S2 = Math.Abs(m_Stress2);
				double S3 = Math.Abs(m_Stress3);
				double S4 = Math.Abs(m_Stress4);

				return Math.Max(S1, Math.Max(S2, Math.Max(S3, S4)));
			}
		}
		#endregion

		#region functions

		/// <summary>
		/// creates a clone
		/// </summary>
		/// <returns></returns>
		public object Clone()
		{
			return new StressCalculator(this);
		}
		/// <summary>
		/// Checks if the object is valid
		/// </summary>
		/// <returns></returns>
		public bool Valid()
		{
			return (Section != null && Section.Valid() && Inertia.Valid());
		}

		/// <summary>
		/// Calculate stress at 4 critical points defined by web-flange junction edges.
		/// </summary>
		/// <returns>True if success</returns>
		public bool CalcStresses()
		{
			m_Stress1 = 0;
			m_Stress2 = 0;
			m_Stress3 = 0;
			m_Stress4 = 0;

			double n = Loads.N;
			double my = Loads.My;
			double mz = Loads.Mz;
			double A = Inertia.A;
			double Wpy_1, Wpy_2, Wpy_3, Wpy_4;
			double Wpz_1, Wpz_2, Wpz_3, Wpz_4;

			Wpy_1 = Wpy_2 = Wpy_3 = Wpy_4 = 0;
			Wpz_1 = Wpz_2 = Wpz_3 = Wpz_4 = 0;

			//  do calculations
			if (Section is SectionGeometryIRolled)
			{
				SectionGeometryIRolled irolled = Section as SectionGeometryIRolled;
				double top_y = irolled.h / 2.0;
				double top_z = irolled.b / 2.0;

				// Section moduli are signed per corner, so a single formula later gives the
				// tension or compression sign at each corner.
				Wpy_1 = Inertia.Iy / top_y;
				Wpy_2 = Wpy_1;
				Wpy_3 = -Wpy_1;
				Wpy_4 = -Wpy_1;

				Wpz_1 = Inertia.Iz / top_z;
				Wpz_2 = -Wpz_1;
				Wpz_3 = -Wpz_1;
				Wpz_4 = Wpz_1;
			}
			else if (Section is SectionGeometryIWelded)
			{
				SectionGeometryIWelded iwelded = Section as SectionGeometryIWelded;

				// zg is measured from the bottom, so the top distance is h - zg and the bottom
				// modulus uses zg.
				double top_y = iwelded.h - iwelded.zg;
				double bottom_y = -iwelded.zg;

				Wpy_1 = Inertia.Iy / top_y;
				Wpy_2 = Wpy_1;
				Wpy_3 = Inertia.Iy / bottom_y;
				Wpy_4 = Wpy_3;

				double top_z = iwelded.bs / 2.0;
				double bottom_z = iwelded.bi / 2.0;

				Wpz_1 = Inertia.Iz / top_z;
				Wpz_2 = -Wpz_1;
				Wpz_3 = -Inertia.Iz / bottom_z;
				// Wpz_4 = -Wpz_3 keeps the same sign pattern as the rolled case: + at corners 1
				// and 4, - at 2 and 3.
				Wpz_4 = -Wpz_3;
			}
			else if (Section is SectionGeometryAngles)
			{
				SectionGeometryAngles angle = Section as SectionGeometryAngles;

				// Angle stresses are evaluated at points, with the section offsets ey and ez
				// measured from the centroid.
				m_Stress1 = StressAtPoint(-angle.ey, angle.h - angle.ez);
				m_Stress2 = StressAtPoint(-angle.ey + angle.r1, angle.h - angle.ez);
				m_Stress3 = StressAtPoint(angle.b - angle.ey, -angle.ez);
				m_Stress4 = StressAtPoint(-angle.ey, -angle.ez);
				return true;
			}
			else if (Section is SectionGeometryHollow)
			{
				SectionGeometryHollow hollow = Section as SectionGeometryHollow;

				double top_y = hollow.h / 2.0;
				double top_z = hollow.b / 2.0;

				Wpy_1 = Inertia.Iy / top_y;
				Wpy_2 = Wpy_1;
				Wpy_3 = -Wpy_1;
				Wpy_4 = -Wpy_1;

				Wpz_1 = Inertia.Iz / top_z;
				Wpz_2 = -Wpz_1;
				Wpz_3 = -Wpz_1;
				Wpz_4 = Wpz_1;
			}
			else if (Section is SectionGeometryHollowCircular)
			{
				SectionGeometryHollowCircular circular = Section as SectionGeometryHollowCircular;
				double Wpy = Inertia.Iy / (circular.d / 2.0);
				// Combines My and Mz into a resultant moment, and it uses Wpy for both axes, so Iz
				// is never read.
				m_Stress1 = n / A + Math.Sqrt((my * my + mz * mz) / (Wpy * Wpy));
				m_Stress2 = m_Stress1;
				m_Stress3 = m_Stress1;
				m_Stress4 = m_Stress1;
				return true;
			}

			// A zero modulus, for example from an unrecognized section or h = 0, makes the
			// calculation fail.
			if (Wpy_1 != 0 && Wpy_2 != 0 && Wpy_3 != 0 && Wpy_4 != 0 &&
				Wpz_1 != 0 && Wpz_2 != 0 && Wpz_3 != 0 && Wpz_4 != 0)
			{
				// Sign convention: My is subtracted, unlike StressAtPoint, where My * z / Iy is
				// added.
				m_Stress1 = n / A - my / Wpy_1 + mz / Wpz_1;
				m_Stress2 = n / A - my / Wpy_2 + mz / Wpz_2;
				m_Stress3 = n / A - my / Wpy_3 + mz / Wpz_3;
				m_Stress4 = n / A - my / Wpy_4 + mz / Wpz_4;
				return true;
			}

			return false;
		}

		/// <summary>
		/// Calculate Stress at any point of the section using the internal stresses
		/// </summary>
		/// <param name="y">position y (SLB axis y) in mm</param>
		/// <param name="z">position z (SLB axis z) in mm</param>
		/// <param name="Stress">the stress to know</param>
		/// <returns>true if success</returns>
		public bool StressAtPoint(double y, double z, out double Stress)
		{
			Stress = 0;

			double A = Inertia.A;
			double Iy = Inertia.Iy;
			double Iz = Inertia.Iz;

			if (A > 0 && Iy > 0 && Iz > 0)
			{
				// Algebraically equals N/A + My*z/Iy + Mz*y/Iz, but fails instead of returning 0
				// when the inertia data is invalid.
				Stress = Loads.N / A + (Loads.My * Iz * z + Loads.Mz * Iy * y) / (Iy * Iz);
				return true;
			}

			return false;
		}

		/// <summary>
		/// Calculate Stress at any point of the section using the internal stresses
		/// </summary>
		/// <param name="y">position y (SLB axis y) in mm</param>
		/// <param name="z">position z (SLB axis z) in mm</param>
		/// <returns>sress in MPa</returns>
		public double StressAtPoint(double y, double z)
		{
			double Stress = 0;
			double A = Inertia.A;
			double Iy = Inertia.Iy;
			double Iz = Inertia.Iz;

			if (A > 0 && Iy > 0 && Iz > 0)
			{
				Stress = Loads.N / A + Loads.My * z / Iy + Loads.Mz * y / Iz;
			}
			return Stress;
		}

		/// <summary>
		/// calculate the stress at the 4 corners of a I-rolled section
		/// </summary>
		/// <param name="irolled">irolled</param>
		/// <param name="inertia">inertia</param>
		/// <param name="dld">loads</param>
		/// <param name="StressLL">stress lower left</param>
		/// <param name="StressLR">stress lower right</param>
		/// <param name="StressUL">stress upper left</param>
		/// <param name="StressUR">stress upper right</param>
		/// <returns>true if success</returns>
		public static bool CalculateIRolledStresses(SectionGeometryIRolled irolled, SectionInertia inertia, SectionLoads dld,
			out double StressLL, out double StressLR, out double StressUL, out double StressUR)
		{
			StressLL = StressLR = StressUL = StressUR = 0;
			// The constructor stores references without cloning them.
			StressCalculator c_edg = new StressCalculator(irolled, inertia, dld);
			double b = irolled.b;
			double h = irolled.h;
			// y is taken along the width b and z along the height h, so the corners are at
			// (+/-b/2, +/-h/2).
			if (!c_edg.StressAtPoint(-0.5 * b, -0.5 * h, out StressLL)) return false;
			if (!c_edg.StressAtPoint(0.5 * b, -0.5 * h, out StressLR)) return false;
			if (!c_edg.StressAtPoint(0.5 * b, 0.5 * h, out StressUR)) return false;
			if (!c_edg.StressAtPoint(-0.5 * b, 0.5 * h, out StressUL)) return false;

			return true;
		}

		#endregion
	}
}

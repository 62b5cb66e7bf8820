/*
 * Checks a steel member's cross-section and buckling resistance against its applied loads, and
 * turns the results into text reports, a report form or a tab-separated data file. The section,
 * loads, stress parameters and material parameters are stored as clones through their setters. The
 * section class is computed on demand: the SectionClass getter runs Classify, which picks a
 * section-type-specific classifier and caches the result, mapping Unclassified to Class_1. Many
 * resistance properties read the cached field directly and give 0 while it is still Invalid, so
 * SectionClass or Classify must be reached first; setting Loads or Member never resets the cache.
 * Every resistance is recomputed on each read from Member.Inertia, Member.Section and
 * StressParams, branching on the concrete geometry type, and feeds the ratio, message and Check*
 * members; buckling values are delegated to SectionResistanceBuckling and
 * SectionResistanceBucklingBendingAxial.
 */
using System;
using System.IO;
using System.Text;
using System.Globalization;

namespace EC3Lib
{
	/// <summary>
	/// Handler for member data.
	/// </summary>
	public class EC3Designer : ICloneable 
	{

		/// <summary>
		/// The field initializers give a new designer fresh member, load, stress and material
		/// objects and an Invalid class. Section data, loads and stress values must be set before
		/// any resistance returns a non-zero value.
		/// </summary>
		public EC3Designer()
		{

		}

		/// <summary>
		/// Copy constructor behind Clone. Member, Loads, StressParams and MatParams each receive
		/// the result of a Clone call, and the scalar fields are copied as values. The buckling
		/// calculator m_br is not taken from m; the copy keeps the one its field initializer
		/// creates.
		/// </summary>
		public EC3Designer (EC3Designer m)
		{
			// Clone is called twice for Member and for Loads: once here and once more inside each
			// setter.
			Member = (EC3Member) (m.Member.Clone ());
			Loads = (SectionLoads) m.Loads.Clone ();
			// This reads m.SectionClass rather than its field, so copying a designer that has not
			// been classified yet runs Classify on the source as a side effect. The class that
			// results is what gets copied.
			m_SectionClass = m.SectionClass;

			// Goes through the setter, so the copy holds a clone of m's stress parameters rather
			// than the same object.
			StressParams = m.StressParams;
			Anet = m.Anet;
			m_TransverseStiffenersClearSpacing = m.m_TransverseStiffenersClearSpacing;
			m_matParams = (MaterialParams) m.m_matParams.Clone ();
			m_L = m.m_L;
			m_Lcr = m.m_Lcr;
			m_Cmi0MomentDiagram = m.m_Cmi0MomentDiagram;
		}

		/// <summary>
		/// Builds a new EC3Designer through the copy constructor. ShowReport relies on this to hand
		/// the report form its own designer.
		/// </summary>
		public object Clone ()
		{
			return new EC3Designer (this);
		}

		/// <summary>
		/// The member data (section, inertia, ...).
		/// </summary>
		public EC3Member Member
		{
			get {return this.m_Member;} 
			// Storing value.Clone() keeps later edits to the caller's object from reaching this
			// designer. A null value throws from the Clone call. The getter returns the stored
			// object itself.
			set {this.m_Member = (EC3Member) value.Clone ();}
		}

		/// <summary>
		/// The member load data.
		/// </summary>
		public SectionLoads Loads 
		{
			get { return m_Loads;}
			// The stored loads are a clone of the value passed in. The cached section class is
			// left alone, so after new loads arrive, call Classify again if the classification
			// should reflect them.
			set {m_Loads = (SectionLoads) value.Clone ();}
		}

		/// <summary>
		/// The cross-section class.
		/// </summary>
		public EC3_Class SectionClass 
		{
			get 
			{
				// Classify runs only while the cached class is ordered below Class_1. If Classify
				// returns false the field is unchanged, and the next read tries again. Once a
				// class is stored it is returned without rechecking the loads or the section.
				if ( m_SectionClass < EC3_Class.Class_1)
					Classify();
				return m_SectionClass;
			}
		}

		/// <summary>
		/// The stress parameters applied for the section.
		/// </summary>
		public SectionDesignStressParams StressParams 
		{
			get { return m_StressParams;}
			// Like the other reference-type setters, this stores a clone, and a null value throws
			// from the Clone call.
			set {m_StressParams = (SectionDesignStressParams) value.Clone ();}
		}

		/// <summary>
		/// The Anet for tension check.
		/// </summary>
		public double Anet 
		{
			// Net area for the tension checks. While it is 0 or negative, Nurd and Nnetrd both
			// return 0, and Ntrd then falls back to Nplrd alone.
			get { return m_Anet;}
			set {m_Anet = value;}
		}

		#region Data members

		/// <summary>
		/// The cross-section class.
		/// </summary>
		private EC3_Class m_SectionClass = EC3_Class.Invalid;

		/// <summary>
		/// The stress parameters applied for the section.
		/// </summary>
		SectionDesignStressParams m_StressParams = new SectionDesignStressParams();

		/// <summary>
		/// The Anet for tension check.
		/// </summary>
		double m_Anet;

		/// <summary>
		/// The clear spacing of cross-section transverse stiffeners.
		/// </summary>
		double m_TransverseStiffenersClearSpacing;

		/// <summary>
		/// The load data of the member.
		/// </summary>
		SectionLoads m_Loads = new SectionLoads();

		/// <summary>
		/// The member data (section, inertia, ...).
		/// </summary>
		EC3Member m_Member = new EC3Member ();

		#endregion Data members

		#region Cross-section resistance calculation
		
		/// <summary>
		/// The sign of N decides the check: N &gt;= 0 is treated as compression and uses Ncrd, and
		/// N &lt; 0 is tension and uses Ntrd. For example, N = -300000 takes Ntrd, and N = 0 still
		/// takes Ncrd.
		/// </summary>
		public double Nrd
		{
			get
			{
				double result = 0;
				if ( Loads.N >= 0 )
					result = Ncrd;
				else
					result = Ntrd;
				return result;

			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_Axial
		{
			get
			{
				double ratio = 0;
				double nrd = Nrd;
				// A non-positive resistance returns 0 rather than dividing, so a ratio of 0 can
				// mean either no load or no computable resistance. Example: N = -500000 with Nrd =
				// 1000000 gives 0.5.
				if ( nrd <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.N) / nrd;
				return ratio;
			}
		}

		public string ResistanceMsg_Axial
		{
			get
			{
				string res = "";
				// The zero-load test comes first, so N = 0 yields the no-force message even when
				// Nrd could not be computed.
				if ( Loads.N == 0 )
				{
					res = "No axial force is acting on the cross-section.";
				}
				else
				{
					double nrd = Nrd;
					if ( nrd <= 0 )
						res = "Error in axial force resistance calculation.";
					else if ( ResistanceRatio_Axial <= 1)
						res = "Section satisfies the condition: |Nsd|/Nrd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Nsd|/Nrd <= 1.0";
				}
				return res;
			}
		}

		public double Nplrd
		{
			get
			{
				double res = 0;
				// Needs a positive area, yield strength and partial factor; otherwise 0. Example:
				// A = 5380, fy = 235, gammaM0 = 1.1 gives 5380 × 235 / 1.1 ≈ 1149364.
				if ( Member.Inertia.A > 0 && StressParams.fy > 0 && StressParams.gammaM0 > 0)
					res = Member.Inertia.A * StressParams.fy / StressParams.gammaM0;
				return res;
			}
		}

		public double Nurd
		{
			get
			{
				double res = 0;
				// Ultimate net-section resistance 0.9·Anet·fu/gammaM2, computed only when Anet > 0
				// and StressParams.Valid() holds. Example: Anet = 4000, fu = 360, gammaM2 = 1.25
				// gives 1036800.
				if ( Anet > 0 && StressParams.Valid ())
					res = 0.9 * Anet * StressParams.fu / StressParams.gammaM2;
				return res;
			}
		}

		public double Nnetrd
		{
			get
			{
				double res = 0;
				// Same pattern as Nplrd but on the net area Anet instead of the gross area.
				if ( Anet > 0 && StressParams.fy > 0 && StressParams.gammaM0 > 0)
					res = Anet * StressParams.fy / StressParams.gammaM0;
				return res;
			}
		}

		/// <summary>
		/// Tension resistance is the smaller of Nplrd and Nurd. With the sample numbers, Nurd =
		/// 1036800 is below Nplrd ≈ 1149364, so Ntrd = 1036800. If Nplrd is 0 the result is 0
		/// whatever Nurd is, and a zero Nurd leaves Nplrd alone.
		/// </summary>
		public double Ntrd
		{
			get
			{
				double res = 0;
				double Nplrd = this.Nplrd;
				
				if ( Nplrd > 0 ) 
				{
					double Nurd = this.Nurd;
					if ( Nurd > 0 )
						res = Math.Min (Nplrd, Nurd);
					else
						res = Nplrd;
				}				
				return res;
			}
		}
		/// <summary>
		/// Reads m_SectionClass directly, so it never starts classification and returns 0 while the
		/// class is still Invalid. Classes 1, 2, 3 and Unclassified use the gross-area Nplrd; class
		/// 4 uses the effective area InertiaEff.A × fy / gammaM0.
		/// </summary>
		public double Ncrd
		{
			get
			{
				double res = 0;
				if (m_SectionClass == EC3_Class.Class_1 || m_SectionClass == EC3_Class.Class_2 ||
					m_SectionClass == EC3_Class.Class_3 || m_SectionClass == EC3_Class.Unclassified)
					res = Nplrd;
				else if ( m_SectionClass == EC3_Class.Class_4 && 
					Member.InertiaEff.A > 0 && StressParams.Valid ())
					res = Member.InertiaEff.A * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}

		// BENDING ONLY

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_BendingY
		{
			get
			{
				double ratio = 0;
				// Uses the class-dependent Mycrd; when it is 0 or negative the ratio is 0 instead
				// of a division.
				double myrd = Mycrd;
				if ( myrd <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.My) / myrd;
				return ratio;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_BendingZ
		{
			get
			{
				double ratio = 0;
				double mzrd = Mzcrd;
				if ( mzrd <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.Mz) / mzrd;
				return ratio;
			}
		}

		public string ResistanceMsg_BendingY
		{
			get
			{
				string res = "";
				// A zero My yields the no-moment message before the resistance is looked at.
				if ( Loads.My == 0 )
				{
					res = "No bending moment is acting on the cross-section about y-y axis.";
				}
				else
				{
					double myrd = Mycrd;
					if ( myrd <= 0 )
						res = "Error in bending moment about y-y axis resistance calculation.";
					else if ( ResistanceRatio_BendingY <= 1)
						res = "Section satisfies the condition: |Mysd|/My,rd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Mysd|/My,rd <= 1.0";
				}
				return res;
			}
		}

		public string ResistanceMsg_BendingZ
		{
			get
			{
				string res = "";
				if ( Loads.Mz == 0 )
				{
					res = "No bending moment is acting on the cross-section about z-z axis.";
				}
				else
				{
					double mzrd = Mzcrd;
					if ( mzrd <= 0 )
						res = "Error in bending moment about y-y axis resistance calculation.";
					else if ( ResistanceRatio_BendingZ <= 1)
						res = "Section satisfies the condition: |Mzsd|/Mz,rd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Mzsd|/Mz,rd <= 1.0";
				}
				return res;
			}
		}

		public double Myplrd
		{
			get
			{
				double res = 0;
				// Plastic moment Wply·fy/gammaM0. Example: Wply = 628000, fy = 235, gammaM0 = 1.1
				// gives 628000 × 235 / 1.1 ≈ 134163636.
				if ( Member.Inertia.Wply > 0 && StressParams.Valid())
					res = Member.Inertia.Wply * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}
		public double Mzplrd
		{
			get
			{
				double res = 0;
				if ( Member.Inertia.Wplz > 0 && StressParams.Valid())
					res = Member.Inertia.Wplz * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}

		public double Myelrd
		{
			get
			{
				double res = 0;
				// Elastic counterpart of Myplrd, using Wely; Mycrd uses it for class 3.
				if ( Member.Inertia.Wely > 0 && StressParams.Valid ())
					res = Member.Inertia.Wely * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}

		public double Mzelrd
		{
			get
			{
				double res = 0;
				if ( Member.Inertia.Welz > 0 && StressParams.Valid ())
					res = Member.Inertia.Welz * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}

		/// <summary>
		/// Picks the modulus by cached class: plastic for classes 1, 2 and Unclassified, elastic
		/// for class 3, and the effective InertiaEff.Wy for class 4. An Invalid class matches no
		/// branch and gives 0.
		/// </summary>
		public double Mycrd
		{
			get
			{
				double res = 0;
				if (m_SectionClass == EC3_Class.Class_1 || m_SectionClass == EC3_Class.Class_2 ||
					m_SectionClass == EC3_Class.Unclassified)
					res = Myplrd;
				else if ( m_SectionClass == EC3_Class.Class_3 )
					res = Myelrd;
				else if ( m_SectionClass == EC3_Class.Class_4 && 
					Member.InertiaEff.Wy > 0 && StressParams.Valid ())
					res = Member.InertiaEff.Wy * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}
		/// <summary>
		/// Same selection as Mycrd, about the z-z axis, using Wplz, Welz or InertiaEff.Wz.
		/// </summary>
		public double Mzcrd
		{
			get
			{
				double res = 0;
				if (m_SectionClass == EC3_Class.Class_1 || m_SectionClass == EC3_Class.Class_2 ||
					m_SectionClass == EC3_Class.Unclassified)
					res = Mzplrd;
				else if ( m_SectionClass == EC3_Class.Class_3 )
					res = Mzelrd;
				else if ( m_SectionClass == EC3_Class.Class_4 && 
					Member.InertiaEff.Wz > 0 && StressParams.Valid ())
					res = Member.InertiaEff.Wz * StressParams.fy /
						StressParams.gammaM0;
				return res;
			}
		}

		// SHEAR ONLY

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_ShearY
		{
			get
			{
				double ratio = 0;
				double vyplrd = Vyplrd;
				// Example: Vy = 123000 and Vyplrd ≈ 246687 give a ratio of about 0.5.
				if ( vyplrd < 0 )
					return ratio;
				ratio = Math.Abs (Loads.Vy) / vyplrd;
				return ratio;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_ShearZ
		{
			get
			{
				double ratio = 0;
				double vzplrd = Vzplrd;
				if ( vzplrd < 0 )
					return ratio;
				ratio = Math.Abs (Loads.Vz) / vzplrd;
				return ratio;
			}
		}

		public string ResistanceMsg_ShearY
		{
			get
			{
				string res = "";
				if ( Loads.Vy == 0 )
				{
					res = "No shear force is acting on the cross-section along y-y axis.";
				}
				else
				{
					double vyplrd = Vyplrd;
					if ( vyplrd <= 0 )
						res = "Error in shear force along y-y axis resistance calculation.";
					else if ( ResistanceRatio_ShearY <= 1)
						res = "Section satisfies the condition: |Vysd|/Vpl,y,rd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Vysd|/Vpl,y,rd <= 1.0";
				}
				return res;
			}
		}

		public string ResistanceMsg_ShearZ
		{
			get
			{
				string res = "";
				if ( Loads.Vz == 0 )
				{
					res = "No shear force is acting on the cross-section along z-z axis.";
				}
				else
				{
					double vzplrd = Vzplrd;
					if ( vzplrd <= 0 )
						res = "Error in shear force along z-z axis resistance calculation.";
					else if ( ResistanceRatio_ShearZ <= 1)
						res = "Section satisfies the condition: |Vzsd|/Vpl,z,rd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Vzsd|/Vpl,z,rd <= 1.0";
				}
				return res;
			}
		}

		public double Avy
		{
			get
			{
				// The shear area comes from the section geometry object, which is given the
				// inertia data and the stress parameters; the formula itself sits in the section
				// class.
				return Member.Section.Avy (Member.Inertia, StressParams);
			}
		}
		public double Avz
		{
			get
			{
				return Member.Section.Avz (Member.Inertia, StressParams);
			}
		}
		public double Vyplrd
		{
			get
			{
				double res = 0;
				// Plastic shear resistance Av·(fy/√3)/gammaM0. Example: Avy = 2000, fy = 235,
				// gammaM0 = 1.1 gives 2000 × 135.68 / 1.1 ≈ 246687.
				if ( StressParams.Valid() )
					res = Avy * (StressParams.fy / Math.Sqrt (3)) /
						StressParams.gammaM0;
				return res;
			}
		}
		public double Vzplrd
		{
			get
			{
				double res = 0;
				if ( StressParams.Valid() )
					res = Avz * (StressParams.fy / Math.Sqrt (3)) /
						StressParams.gammaM0;
				return res;
			}
		}

		// INTERACTION BENDING & SHEAR

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_BendingShearY
		{
			get
			{
				double ratio = 0;
				double mycrd = Mycrd;
				// Myvrd is capped by Mycrd once more here, so the ratio is never taken against a
				// value above the plain bending resistance.
				double myvrd = Myvrd;

				if ( Math.Abs (myvrd) > mycrd )
					myvrd = mycrd;

				if ( myvrd <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.My) / myvrd;
				return ratio;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double ResistanceRatio_BendingShearZ
		{
			get
			{
				double ratio = 0;
				double mzcrd = Mzcrd;
				double mzvrd = Mzvrd;

				if ( Math.Abs (mzvrd) > mzcrd )
					mzvrd = mzcrd;

				if ( mzvrd <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.Mz) / mzvrd;
				return ratio;
			}
		}

		public string ResistanceMsg_BendingShearY
		{
			get
			{
				string res = "";
				// Both My and Vz must be non-zero; if either is 0, the no-interaction message is
				// returned even when the other load is present.
				if ( Loads.My == 0 || Loads.Vz == 0 )
				{
					res = "No interaction between bending moment about y-y axis " +
						"and shear force along z-z axis.";
				}
				else
				{
					double myvrd = Myvrd;
					if ( myvrd <= 0 )
						res = "Error in bending and shear interaction about y-y axis resistance calculation.";
					else if ( ResistanceRatio_BendingShearY <= 1)
						res = "Section satisfies the condition: |Mysd|/My,v,rd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Mysd|/My,v,rd <= 1.0";
				}
				return res;
			}
		}

		public string ResistanceMsg_BendingShearZ
		{
			get
			{
				string res = "";
				if ( Loads.Mz == 0 || Loads.Vy == 0 )
				{
					res = "No interaction between bending moment about z-z axis " +
						"and shear force along y-y axis.";
				}
				else
				{
					double mzvrd = Mzvrd;
					if ( mzvrd <= 0 )
						res = "Error in bending and shear interaction about z-z axis resistance calculation.";
					else if ( ResistanceRatio_BendingShearZ <= 1)
						res = "Section satisfies the condition: |Mzsd|/Mz,v,rd <= 1.0";
					else
						res = "Section cannot satisfy the condition: |Mzsd|/Mz,v,rd <= 1.0";
				}
				return res;
			}
		}

		/// <summary>
		/// Shear reduction factor for the y direction, (2·|Vy|/Vyplrd − 1)². Example: |Vy|/Vyplrd =
		/// 0.75 gives (1.5 − 1)² = 0.25, and a ratio of 1 gives rho = 1. Mzvrd and Mznvrd use it,
		/// so shear along y reduces the z-z moment.
		/// </summary>
		private double rhoy
		{
			get
			{
				double rho = 0;
				double vyplrd = Vyplrd;
				// No reduction while the shear is at most half the plastic shear resistance.
				if ( vyplrd > 0 && Math.Abs (Loads.Vy) > 0.5 * vyplrd)
					rho = Math.Pow ((Math.Abs (Loads.Vy) / vyplrd) * 2 - 1, 2);
				return rho;
			}
		}

		/// <summary>
		/// Same factor built from Vz and Vzplrd. Myvrd and Mynvrd use it, so shear along z reduces
		/// the y-y moment.
		/// </summary>
		private double rhoz
		{
			get
			{
				double rho = 0;
				double vzplrd = Vzplrd;
				// No reduction while the shear is at most half the plastic shear resistance.
				if ( vzplrd > 0 && Math.Abs (Loads.Vz) > 0.5 * vzplrd)
					rho = Math.Pow ((Math.Abs (Loads.Vz) / vzplrd) * 2 - 1, 2);
				return rho;
			}
		}

		public double Myvrd
		{
			get
			{
				double res = 0;
				if ( Member.Inertia.Wply > 0 && StressParams.Valid() )
				{
					if ( Member.Section is SectionGeometryIRolled )
					{
						SectionGeometryIRolled isec = Member.Section as SectionGeometryIRolled ;
						// Example: Wply = 628000, rhoz = 0.25, Avz = 2000, tw = 7 gives 628000 −
						// 0.25 × 4000000 / 28 ≈ 592286, times 235 / 1.1 ≈ 126.5e6, before the cap
						// below.
						res = ( Member.Inertia.Wply - rhoz * Math.Pow (
							Avz,2 ) / (4 * isec.tw)) * (StressParams.fy / StressParams.gammaM0);
					}
					else if ( Member.Section is SectionGeometryIWelded )
					{
						SectionGeometryIWelded isec = Member.Section as SectionGeometryIWelded ;
						res = ( Member.Inertia.Wply - rhoz * Math.Pow (
							Avz,2 ) / (4 * isec.tw)) * (StressParams.fy / StressParams.gammaM0);
					}
					else if ( Member.Section is SectionGeometryAngles )
					{
					}
					else if ( Member.Section is SectionGeometryHollow )
					{
						SectionGeometryHollow sec = Member.Section as SectionGeometryHollow ;
						res = ( Member.Inertia.Wply - rhoz * Math.Pow (
							Avz,2 ) / (8 * sec.tw)) * (StressParams.fy / StressParams.gammaM0);
					}
					else if ( Member.Section is SectionGeometryHollowCircular )
					{
						SectionGeometryHollowCircular sec = Member.Section as SectionGeometryHollowCircular ;
						res = (1 - rhoz) * Myplrd;
					}
					// A non-zero result is made positive and capped at Mycrd. A zero result, from
					// angles or a type with no branch, skips this step and is returned as 0.
					if ( res != 0 )
					{
						double Mycrd = this.Mycrd;
						res = Math.Abs (res);
						if ( res > Mycrd )
							res = Mycrd;
					}
				}
				return res;
			}
		}
		public double Mzvrd
		{
			get
			{
				double res = 0;
				// Mirror of Myvrd about z-z, driven by rhoy. Both I-section kinds and circular
				// sections use (1 − rhoy)·Mzplrd, rectangular hollow sections subtract
				// rhoy·Avy²/(8·tf) from Wplz, and angles give 0.
				if ( Member.Inertia.Wplz > 0 && StressParams.Valid () )
				{
					if ( Member.Section is SectionGeometryIRolled )
					{
						SectionGeometryIRolled isec = Member.Section as SectionGeometryIRolled ;
						res = (1 - rhoy) * Mzplrd;
					}
					else if ( Member.Section is SectionGeometryIWelded )
					{
						res = (1 - rhoy) * Mzplrd;
					}
					else if ( Member.Section is SectionGeometryAngles )
					{
					}
					else if ( Member.Section is SectionGeometryHollow )
					{
						SectionGeometryHollow sec = Member.Section as SectionGeometryHollow ;

						res = ( Member.Inertia.Wplz - rhoy * Math.Pow (
							Avy,2 ) / (8 * sec.tf)) * (StressParams.fy / StressParams.gammaM0);
					}
					else if ( Member.Section is SectionGeometryHollowCircular )
					{
						SectionGeometryHollowCircular sec = Member.Section as SectionGeometryHollowCircular ;
						res = (1 - rhoy) * Mzplrd;
					}
					if ( res != 0 )
					{
						double Mzcrd = this.Mzcrd;
						res = Math.Abs (res);
						if ( res > Mzcrd )
							res = Mzcrd;
					}
				}		
				return res;
			}
		}

		public double BendingAndAxialClass1And2_Mynrd 
		{
			get 
			{
				// Returns 0 when the member is not valid, the area is not positive, or the cached
				// class is not 1, 2 or Unclassified. Only those classes use this plastic
				// axial–moment interaction.
				double mynrd = 0;
				if ( !Member.Valid () )
					return mynrd;
				double Area = Member.Inertia.A;
				if ( Area <= 0 )
					return mynrd;
				if ( !(m_SectionClass== EC3_Class.Class_1 || m_SectionClass== EC3_Class.Class_2 ||
					m_SectionClass == EC3_Class.Unclassified))
					return mynrd;

				// Ratio of the axial force to the plastic resistance, taken on the absolute value,
				// so tension and compression reduce the moment alike.
				double n = Math.Abs (Loads.N) / Nplrd;

				if ( Member.Section is SectionGeometryIRolled )
				{
					SectionGeometryIRolled sec = Member.Section as SectionGeometryIRolled ;

					// Example for a rolled I: A = 5380, b = 150, tf = 10.7 gives a = (5380 −
					// 3210)/5380 ≈ 0.403. With n = 0.3, Myplrd·0.7/(1 − 0.2017) ≈ 0.877·Myplrd,
					// which is below the Myplrd cap.
					double a = Math.Min ((Area - 2 * sec.b * sec.tf) / Area, 0.5);
					double Myplrd = this.Myplrd;
					mynrd = Math.Min (Myplrd * (1-n) / (1-0.5 * a), Myplrd);
				}
				else if ( Member.Section is SectionGeometryIWelded )
				{
					SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded ;
					// Equal flanges reuse the rolled-section formula. The max calls then just pick
					// the common width and the thicker flange.
					if ( sec.bs == sec.bi )
					{
						double b_max = Math.Max (sec.bs, sec.bi);
						double t_max = Math.Max (sec.ts, sec.ti);
						double a = Math.Min ((Area - 2 * b_max * t_max) / Area, 0.5);
						double Myplrd = this.Myplrd;
						mynrd = Math.Min (Myplrd * (1-n) / (1-0.5 * a), Myplrd);
					}
					else
					{
						// Unequal flanges: the sign of My comes from My/|My| as +1 or −1. The
						// resistance is the elastic moment Wely·fy/gammaM0 shifted by that sign
						// times N times zanp, with no cap applied.
						double My_sign = Loads.My / Math.Abs (Loads.My);
						double fy_by_gamma_m0 = StressParams.fy / StressParams.gammaM0;
						mynrd = sec.Wely * fy_by_gamma_m0 - My_sign * Loads.N * sec.zanp;
					}
				}
				else if ( Member.Section is SectionGeometryHollow )
				{
					SectionGeometryHollow sec = Member.Section as SectionGeometryHollow ;

					double a = Math.Min ((Area - 2 * sec.b * sec.tw) / Area, 0.5);
					double Myplrd = this.Myplrd;
					mynrd = Math.Min (Myplrd * (1-n) / (1-0.5 * a), Myplrd);
				}
				else if ( Member.Section is SectionGeometryHollowCircular )
				{
					SectionGeometryHollowCircular sec = Member.Section as SectionGeometryHollowCircular ;
					double Myplrd = this.Myplrd;
					// Circular hollow: 1.04·Myplrd·(1 − n^1.7), capped at Myplrd. Example: n = 0.5
					// gives 0.5^1.7 ≈ 0.308, so 1.04 × 0.692 ≈ 0.72·Myplrd.
					mynrd = Math.Min (1.04 * Myplrd * ( 1 - Math.Pow (n, 1.7)), Myplrd);
				}

				return mynrd;
			}
		}
		public double BendingAndAxialClass1And2_Mznrd
		{
			get
			{
				double mznrd = 0;
				if ( !Member.Valid () )
					return mznrd;
				double Area = Member.Inertia.A;
				if ( Area <= 0 )
					return mznrd;
				if ( !(m_SectionClass== EC3_Class.Class_1 || m_SectionClass== EC3_Class.Class_2 ||
					m_SectionClass == EC3_Class.Unclassified))
					return mznrd;
				double n = Math.Abs (Loads.N) / Nplrd;
				if ( Member.Section is SectionGeometryIRolled )
				{
					SectionGeometryIRolled sec = Member.Section as SectionGeometryIRolled ;

					double a = Math.Min ((Area - 2 * sec.b * sec.tf) / Area, 0.5);
					if ( n <= a )
						mznrd = Mzplrd;
					else
					{
						// Example: a = 0.4 and n = 0.6 give (0.2/0.6)² ≈ 0.111, so mznrd ≈
						// 0.889·Mzplrd. At n = 1 it reaches 0.
						double temp = (n - a ) / (1 - a);
						double temp2 = Math.Pow (temp, 2);
						double temp3 = 1 - temp2;
						mznrd = Mzplrd * (temp3);
					}
				}
				else if ( Member.Section is SectionGeometryIWelded )
				{
					SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded ;

					if ( sec.bs == sec.bi )
					{
						double b_max = Math.Max (sec.bs, sec.bi);
						double t_max = Math.Max (sec.ts, sec.ti);
						double a = Math.Min ((Area - 2 * b_max * t_max) / Area, 0.5);
						if ( n <= a )
							mznrd = Mzplrd;
						else
						{
							double temp = (n - a ) / (1 - a);
							double temp2 = Math.Pow (temp, 2);
							double temp3 = 1 - temp2;
							mznrd = Mzplrd * (temp3);
						}
					}
					else		// sections with unequal flanges
					{
						// Unequal flanges use a piecewise reduction on N, with steps set by how
						// much of the section's plate area the axial force takes at fy/gammaM0.
						double fy_by_gamma_m0 = StressParams.fy / StressParams.gammaM0;
						double N = Math.Abs (Loads.N);
						// First range: the force fits within h·tw·fy/gammaM0. Mzplrd is reduced by
						// h·(N/(2·h·fyd))²·fyd.
						if ( N <= sec.h * sec.tw * fy_by_gamma_m0 )
						{
							double temp = N / (2 * sec.h * fy_by_gamma_m0);
							mznrd = Mzplrd - sec.h * temp * temp * fy_by_gamma_m0;
						}
						else if ( N <= (sec.hw * sec.tw + (sec.ts + sec.ti) * Math.Min (
							sec.bs, sec.bi)) * fy_by_gamma_m0 )
						{
							// Second range: up to the web area plus both flanges over the narrower
							// flange width. The web term hw·tw²/4 is removed in full, plus (ts +
							// ti) times the square of temp1.
							double temp1 = ( N / fy_by_gamma_m0 - sec.hw * sec.tw ) / (
								2 * (sec.ts + sec.ti));
							double temp2 = sec.hw * sec.tw * sec.tw / 4;
							double temp3 = (sec.ts + sec.ti) * temp1 * temp1;
							mznrd = Mzplrd - (temp2 + temp3) * fy_by_gamma_m0;
						}
						else if ( N < sec.A * fy_by_gamma_m0 )
						{
							// Third range, below the squash load A·fy/gammaM0. At or above that
							// load no branch applies and mznrd stays 0.
							double b;
							double b_min;
							double t;
							double t_min;
							// The wider flange supplies b and t, and the narrower one supplies
							// b_min and t_min. On a tie the top flange counts as the wider one.
							if ( sec.bs >= sec.bi )
							{
								b = sec.bs;
								b_min = sec.bi;
								t = sec.ts;
								t_min = sec.ti;
							}
							else
							{
								b = sec.bi;
								b_min = sec.bs;
								t = sec.ti;
								t_min = sec.ts;
							}

							double temp1 = ( N / fy_by_gamma_m0 - sec.hw * sec.tw
								- b_min * t_min ) / (
								2 * t);
							double temp2 = sec.hw * sec.tw * sec.tw / 4;
							double temp3 = t_min * b_min * b_min / 4;
							double temp4 = t * temp1 * temp1;
							mznrd = Mzplrd - (temp2 + temp3 + temp4 ) * fy_by_gamma_m0;
						}
					}
				}
				else if ( Member.Section is SectionGeometryHollow )
				{
					SectionGeometryHollow sec = Member.Section as SectionGeometryHollow ;

					// For the z-z axis the hollow section's a uses h·tw, where the y-y version
					// used b·tw.
					double a = Math.Min ((Area - 2 * sec.h * sec.tw) / Area, 0.5);
					double Mzplrd = this.Mzplrd;
					mznrd = Math.Min (Mzplrd * (1-n) / (1-0.5 * a), Mzplrd);
				}
				else if ( Member.Section is SectionGeometryHollowCircular )
				{
					SectionGeometryHollowCircular sec = Member.Section as SectionGeometryHollowCircular ;
					double Mzplrd = this.Mzplrd;
					mznrd = Math.Min (1.04 * Mzplrd * ( 1 - Math.Pow (n, 1.7)), Mzplrd);
				}

				return mznrd;
			}
		}

		public double BendingAndAxialClass3_Stress
		{
			get
			{
				double stress = 0;
				// Reads SectionClass, which can start classification, and returns 0 for any class
				// other than 3 or an invalid member. A new StressCalculator is built on each read
				// from the current section, inertia and loads.
				if ( this.SectionClass != EC3_Class.Class_3 )
					return stress;
				if ( !Member.Valid () )
					return stress;

				StressCalculator stCalculator = new StressCalculator();
				stCalculator.Section = Member.Section;
				stCalculator.Inertia = Member.Inertia;
				stCalculator.Loads = Loads;
				stress = stCalculator.MaxStress;

				return stress;
			}
		}
 
public double BendingAndAxialClass1And2_BiaxialCoeff_a 
{
get 
{
double result = 0;
if ( !(m_SectionClass== EC3_Class.Class_1 || m_SectionClass== EC3_Class.Class_2 ||
m_SectionClass == EC3_Class.Unclassified))
return result;
if ( Member.Section is SectionGeometryIRolled ||
Member.Section is SectionGeometryIWelded)
{
if ( Member.Section is SectionGeometryIWelded )
{
SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded ;
if ( sec.bs == sec.bi )
result = 2;
else
result = 1;
}
else
result = 2;
}
else if ( Member.Section is SectionGeometryHollow )
{
double n = Math.Abs (Loads.N) / Nplrd;
// Example: n = 0.5 gives 1.66/(1 − 0.2825) ≈ 2.31. The value reaches the cap of 6 at about n =
// 0.8.
result = Math.Min (1.66 / (1-1.13 * Math.Pow (n, 2)), 6);
}
else if ( Member.Section is SectionGeometryHollowCircular )
{
result = 2;
}

return result;
}
}

public double BendingAndAxialClass1And2_BiaxialCoeff_b
{
get 
{
double result = 0;
if ( !(m_SectionClass== EC3_Class.Class_1 || m_SectionClass== EC3_Class.Class_2 ||
m_SectionClass == EC3_Class.Unclassified))
return result;
double n = Math.Abs (Loads.N) / Nplrd;
if ( Member.Section is SectionGeometryIRolled ||
Member.Section is SectionGeometryIWelded)
{
if ( Member.Section is SectionGeometryIWelded )
{
SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded ;
if ( sec.bs == sec.bi )
result = Math.Max (5 * n, 1);
else
result = 1;
}
else
result = Math.Max (5 * n, 1);
}
else if ( Member.Section is SectionGeometryHollow )
{
result = Math.Min (1.66 / (1-1.13 * Math.Pow (n, 2)), 6);
}
else if ( Member.Section is SectionGeometryHollowCircular )
{
result = 2;
}

return result;
}
}

public double  BendingAndAxialClass1And2_BiaxialRatio1 
{
get 
{
double res = 0;
double a = BendingAndAxialClass1And2_BiaxialCoeff_a;
// A non-positive exponent or Mn,y,rd yields 0, so angles and excluded classes add nothing.
// Example: |My|/Mnyrd = 0.6 with a = 2 gives 0.36.
if ( a <= 0 )
return res;
double mynrd = BendingAndAxialClass1And2_Mynrd;
if ( mynrd <= 0 )
return res;

res = Math.Pow (Math.Abs (Loads.My) / mynrd, a );
return res;
}
}

public double BendingAndAxialClass1And2_BiaxialRatio2 
{
get 
{
double res = 0;
double b = BendingAndAxialClass1And2_BiaxialCoeff_b;
if ( b <= 0 )
return res;
double mznrd = BendingAndAxialClass1And2_Mznrd;
if ( mznrd <= 0 )
return res;

res = Math.Pow (Math.Abs (Loads.Mz) / mznrd, b );
return res;
}
}

public double Mynvrd
{
get
{
// Unlike the other interaction members this throws, rather than returning 0, when the class is 3,
// 4 or Invalid. Reading SectionClass here can run Classify first.
if ( !(this.SectionClass == EC3_Class.Class_1 ||
this.SectionClass == EC3_Class.Class_2 ||
this.SectionClass == EC3_Class.Unclassified))
throw new Exception ("This variable is available for sections of class 1 or 2!");

if ( !Member.Valid () )
return 0;

double area = Member.Inertia.A;
if ( area <= 0 )
return 0;

// Same n as in the axial–bending members; the result feeds the rolled-section and hollow-section
// branches below.
double n = Math.Abs (Loads.N) / Nplrd;
double result = 0;
if ( Member.Section is SectionGeometryIRolled )
{
SectionGeometryIRolled sec = Member.Section as SectionGeometryIRolled ;
// Rolled I: (Wply − (rhoz·Avz² + N²/((1 − rhoz)·fy²))/(4·tw))·fy/gammaM0. The value a is computed
// but not used in this branch. The (1 − rho) divisor makes the axial term grow sharply as rhoz
// nears 1.
double a = Math.Min ((area - 2 * sec.b * sec.tf) / area, 0.5);

double rho = this.rhoz;
double temp1 = 1 / (4.0*sec.tw);
double temp2 = rho * Math.Pow (Avz,2);
double temp3 = Math.Pow (Loads.N , 2) / ((1-rho) * Math.Pow (
StressParams.fy , 2));

result = (Member.Inertia.Wply - temp1 * (temp2 + temp3)) *
(StressParams.fy / StressParams.gammaM0);
}
else if ( Member.Section is SectionGeometryIWelded )
{
SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded ;
// Welded I: signMyN is the axial force signed by the direction of My. Comparing it with cNminus
// and cNplus picks one of three cases.
double My_sign = Loads.My / Math.Abs (Loads.My);
double signMyN = My_sign * Loads.N;

// The bounds are the flange-area difference bs·ts − bi·ti minus or plus the shear-reduced web area
// (1 − rhoz)·hw·tw, all times fy/gammaM0.
double cNminus = StressParams.fy / StressParams.gammaM0 *
(sec.bs * sec.ts - sec.bi * sec.ti - (1 - rhoz) * sec.hw *
sec.tw);
double cNplus = StressParams.fy / StressParams.gammaM0 *
(sec.bs * sec.ts - sec.bi * sec.ti + (1 - rhoz) * sec.hw *
sec.tw);

double divisor = -1;
double dividend = -1;
// signMyN below cNminus: divisor is a depth found from the total reduced area plus signMyN over
// fyd, spread over twice the top flange width bs and taken from h.
if ( signMyN < cNminus )
{
divisor = sec.h - ((sec.bs * sec.ts + sec.bi * sec.ti + (1 -
rhoz) * sec.hw * sec.tw + signMyN / (StressParams.fy /
StressParams.gammaM0)) / (2 * sec.bs));
dividend = sec.bs * 0.5 * 
(sec.h * sec.h - 2 * divisor*divisor + Math.Pow (sec.hw + sec.ti,2))
- sec.hw * sec.tw * (1 - rhoz) * (sec.ti + sec.hw/2) -
sec.bi * sec.ti * sec.ti /2 ;
}
else if ( signMyN >= cNminus && signMyN <= cNplus )
{
// signMyN inside the bounds: divisor is found from the web alone, using the reduced web thickness
// (1 − rhoz)·tw, offset by hw/2 + ti.
divisor = (sec.bs * sec.ts - sec.bi * sec.ti -
signMyN / (StressParams.fy / StressParams.gammaM0)) / (2 *
(1 - rhoz) * sec.tw) + sec.hw / 2 + sec.ti;
dividend = sec.bs * sec.ts * (
sec.h - sec.ti /2) + sec.tw * (1-rhoz)* 0.5*
(Math.Pow (sec.ti+sec.hw,2) - 2*divisor*divisor +
sec.ti*sec.ti)-
sec.bi*sec.ti*sec.ti/2;
}
else if ( signMyN > cNplus )
{
// signMyN above cNplus: divisor uses the bottom flange width bi, and dividend subtracts
// bi·divisor² from the bottom-flange term.
divisor = (sec.bs * sec.ts + sec.bi * sec.ti + (1 - rhoz) *
sec.hw * sec.tw + signMyN / (StressParams.fy / StressParams.gammaM0)) / (
2 * sec.bi);
dividend = sec.bs * sec.ts * (
sec.h - sec.ts /2) + sec.hw * sec.tw * (1-rhoz)*(sec.ti+
sec.hw / 2)+
sec.bi*(sec.ti*sec.ti/2-divisor*divisor);
}
// Only a positive divisor and dividend give a result: dividend·fyd minus the signed axial force
// times zg. Otherwise the welded result stays 0.
if ( ( dividend > 0 ) && (divisor > 0 ) )
result = dividend * StressParams.fy / StressParams.gammaM0 -
My_sign * Loads.N * sec.zg;
}
else if ( Member.Section is SectionGeometryHollow )
{
// Hollow sections give 0 when n lies outside [0, 1]. The rectangular case is 1.33·Myplrd·(1 − n −
// rhoz).
if ( n < 0 || n > 1 )
return 0;
SectionGeometryHollow sec = Member.Section as SectionGeometryHollow ;

double alpha = 1.33;
result = alpha * Myplrd * (1- n - rhoz);
}
else if ( Member.Section is SectionGeometryHollowCircular )
{
if ( n < 0 || n > 1 )
return 0;
SectionGeometryHollowCircular sec = Member.Section as SectionGeometryHollowCircular ;
double rho = rhoz;
// Example: n = 0.5 and rho = 0.25 give 0.75^0.7 ≈ 0.818 and 0.308/0.818 ≈ 0.376, so 1.04 × (0.75 −
// 0.376) ≈ 0.39·Myplrd.
result = 1.04 * Myplrd * (1 - rho - Math.Pow ( n, 1.7) /
Math.Pow (1 - rho, 0.7));
}

// Non-zero results whose magnitude exceeds Mycrd are replaced by Mycrd. Smaller results keep their
// sign, so a negative value survives the cap.
if ( result != 0 )
{
double abs = Math.Abs (result);
if ( abs > Mycrd )
result = Mycrd;
}

return result;
}
}

public double Mznvrd
{
get
{
// Same class guard and exception as Mynvrd, for the z-z axis with rhoy.
if ( !(this.SectionClass == EC3_Class.Class_1 ||
this.SectionClass == EC3_Class.Class_2 ||
this.SectionClass == EC3_Class.Unclassified))
throw new Exception ("This variable is available for sections of class 1 or 2!");

if ( !Member.Valid () )
return 0;

double area = Member.Inertia.A;
if ( area <= 0 )
return 0;

double n = Math.Abs (Loads.N) / Nplrd;

double result = 0;
if ( Member.Section is SectionGeometryIRolled )
{
SectionGeometryIRolled sec = Member.Section as SectionGeometryIRolled ;

double a = Math.Min ((area - 2 * sec.b * sec.tf) / area, 0.5);
double Mzplrd = this.Mzplrd;
double rho = rhoy;
if ( n <= a )
result = (1-rho) * Mzplrd;
else
result = (1-rho - Math.Pow ((n - a ) / (1 - a), 2)) * Mzplrd;
}
else if ( Member.Section is SectionGeometryIWelded )
{
SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded ;
// Welded I: there is no equal-flange branch here. Every welded section uses the Mznrd ranges with
// fy/gammaM0 scaled by (1 − rhoy), and N at or above the reduced squash load leaves 0.
double fy_by_gamma_m0 = StressParams.fy / StressParams.gammaM0;
double N = Math.Abs (Loads.N);
if ( N <= sec.h * sec.tw * fy_by_gamma_m0 )
{
double temp = N / (2 * sec.h * fy_by_gamma_m0 * (1 - rhoy));
result = Mzplrd - sec.h * temp * temp * fy_by_gamma_m0 * (1 -
rhoy);
}
else if ( N <= (sec.hw * sec.tw + (sec.ts + sec.ti) * Math.Min (
sec.bs, sec.bi)) * fy_by_gamma_m0 * (1 - rhoy) )
{
double temp1 = ( N / (fy_by_gamma_m0 * (1-rhoy)) - sec.hw * sec.tw ) / (
2 * (sec.ts + sec.ti));
double temp2 = sec.hw * sec.tw * sec.tw / 4;
double temp3 = (sec.ts + sec.ti) * temp1 * temp1;
result = Mzplrd - (temp2 + temp3) * fy_by_gamma_m0  * (1 - rhoy);
}
else if ( N < sec.A * fy_by_gamma_m0  * (1 - rhoy))
{
double b;
double b_min;
double t;
double t_min;
if ( sec.bs >= sec.bi )
{
b = sec.bs;
b_min = sec.bi;
t = sec.ts;
t_min = sec.ti;
}
else
{
b = sec.bi;
b_min = sec.bs;
t = sec.ti;
t_min = sec.ts;
}

double temp1 = ( N / (fy_by_gamma_m0 * (1-rhoy))  - sec.hw * sec.tw
- b_min * t_min ) / (
2 * t);
double temp2 = sec.hw * sec.tw * sec.tw / 4;
double temp3 = t_min * b_min * b_min / 4;
double temp4 = t * temp1 * temp1;
result = Mzplrd - (temp2 + temp3 + temp4 ) * fy_by_gamma_m0  * (1 - rhoy);
}
}
else if ( Member.Section is SectionGeometryHollow )
{
if ( n < 0 || n > 1 )
return 0;
SectionGeometryHollow sec = Member.Section as SectionGeometryHollow ;

// Rectangular hollow: the 1.33 factor is divided by 0.5 + h·tf/A, and the result is 0 outside 0 ≤
// n ≤ 1.
result = 1.33 * Mzplrd *(1-n - rhoy) / (0.5 + sec.h * sec.tf / area );
}
else if ( Member.Section is SectionGeometryHollowCircular )
{
if ( n < 0 || n > 1 )
return 0;
SectionGeometryHollowCircular sec = Member.Section as SectionGeometryHollowCircular ;
double rho = rhoy;
result = 1.04 * Mzplrd * (1 - rho - Math.Pow (n, 1.7) /
Math.Pow (1 - rho, 0.7));
}

if ( result != 0 )
{
double abs = Math.Abs (result);
if ( abs > Mzcrd )
result = Mzcrd;
}

return result;
}
}

public double BendingAxialAndShearClass1And2_BiaxialCoeff_a 
{
get 
{
double result = 0;
if ( !(SectionClass== EC3_Class.Class_1 || SectionClass== EC3_Class.Class_2 ||
SectionClass == EC3_Class.Unclassified))
return result;

if ( Member.Section is SectionGeometryIRolled )
result = 2;
else if ( Member.Section is SectionGeometryIWelded)
result = 1;
else if ( Member.Section is SectionGeometryHollow )
{
double n = Math.Abs (Loads.N) / Nplrd;
result = Math.Min (1.66 / (1-1.13 * Math.Pow (n, 2)), 6);
}
else if ( Member.Section is SectionGeometryHollowCircular )
{
result = 2;
}

return result;
}
}

public double BendingAxialAndShearClass1And2_BiaxialCoeff_b
{
get 
{
double result = 0;
if ( !(SectionClass== EC3_Class.Class_1 || SectionClass== EC3_Class.Class_2 ||
SectionClass == EC3_Class.Unclassified))
return result;
double n = Math.Abs (Loads.N) / Nplrd;
if ( Member.Section is SectionGeometryIRolled )
result = Math.Max (5 * n, 1);
else if ( Member.Section is SectionGeometryIWelded)
result = 1;
else if ( Member.Section is SectionGeometryHollow )
{
result = Math.Min (1.66 / (1-1.13 * Math.Pow (n, 2)), 6);
}
else if ( Member.Section is SectionGeometryHollowCircular )
{
result = 2;
}

return result;
}
}

public double  BendingAxialAndShearClass1And2_BiaxialRatio1 
{
get 
{
double res = 0;
double a = BendingAxialAndShearClass1And2_BiaxialCoeff_a;
// The exponent is checked first. For classes 3, 4 and Invalid it is 0, so Mynvrd, which would
// throw for those classes, is never read.
if ( a > 0)
{
double mynvrd = Mynvrd;
if ( mynvrd <= 0 )
return res;

res = Math.Pow (Math.Abs (Loads.My) / mynvrd, a );
}
return res;
}
}

public double BendingAxialAndShearClass1And2_BiaxialRatio2 
{
get 
{
double res = 0;
double b = BendingAxialAndShearClass1And2_BiaxialCoeff_b;
if ( b > 0)
{
// Same order as Ratio1: Mznvrd is only read when b is positive, which keeps its class exception
// out of reach.
double mznvrd = Mznvrd;
if ( mznvrd <= 0 )
return res;

res = Math.Pow (Math.Abs (Loads.Mz) / mznvrd, b );
}
return res;
}
}

		// INTERACTION BENDING, AXIAL & SHEAR ( CLASS 3 )

		public double TransverseStiffenersClearSpacing
		{
			// Clear distance between transverse stiffeners, used by kt. A value of 0 gives the
			// unstiffened coefficient 5.34.
			get {return m_TransverseStiffenersClearSpacing;}
			set {m_TransverseStiffenersClearSpacing = value;}
		}
		private double kt 
		{
			get 
			{
				double res = 0;
				double d = 0;
				if ( Member.Section is SectionGeometryIRolled )
				{
					SectionGeometryIRolled sec = Member.Section as SectionGeometryIRolled;
					d = sec.d;
				}
				else if ( Member.Section is SectionGeometryIWelded )
				{
					SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded;
					d = sec.d;
				}
				else
					throw new Exception ("Cannot implement for this type of section...");

				if ( d > 0 )
				{
					double a = m_TransverseStiffenersClearSpacing / d;
					if ( a == 0 )
						res = 5.34;
					else if ( a < 1)
						res = 4 + 5.34 / Math.Pow (a,2);
					else if ( a >= 1)
						res = 5.34 + 4 / Math.Pow (a,2);
				}
				return res;
			}
		}

		/// <summary>
		/// Web slenderness (d/tw)/(37.4·epsilon·√kt). Example: d = 200, tw = 5.6, epsilon = 1, kt =
		/// 5.34 gives 35.71/86.4 ≈ 0.413. It returns 0 for invalid member or stress data before
		/// reaching the section-type check.
		/// </summary>
		private double lw 
		{
			get 
			{
				double res = 0;
				
				if ( !Member.Valid () || !StressParams.Valid () )
					return res;

				double kt = this.kt;
				if ( kt <= 0)
					return res;

				double tw = 0;
				double d = 0;
				if ( Member.Section is SectionGeometryIRolled || Member.Section is SectionGeometryIWelded)
				{
					if ( Member.Section is SectionGeometryIRolled )
					{
						d = (Member.Section as SectionGeometryIRolled).d;
						tw = (Member.Section as SectionGeometryIRolled).tw;
					}
					else
					{
						d = (Member.Section as SectionGeometryIWelded).d;
						tw = (Member.Section as SectionGeometryIWelded).tw;
					}
				}
				else
					throw new Exception ("Cannot implement for this type of section...");

				if ( d > 0 && tw > 0)
				{
					res = (d/tw) / (37.4 * StressParams.epsilon * Math.Sqrt (kt));
				}
				return res;
			}
		}

		/// <summary>
		/// Shear buckling strength from lw. It is the full fy/√3 up to 0.8; lw = 1.0 gives 0.875
		/// times that, and lw = 1.5 gives 0.9/1.5 = 0.6 times it.
		/// </summary>
		private double tba 
		{
			get 
			{
				double res = 0;
				
				if ( !Member.Valid () || !StressParams.Valid () )
					return res;

				double kt = this.kt;
				double lw = this.lw;
				if ( kt <= 0 || lw <= 0)
					return res;

				double tau_b_rd = StressParams.fy / Math.Sqrt (3);

				if ( lw <= 0.8 )
					res = tau_b_rd;
				else if ( lw > 0.8 && lw < 1.2 )
					res = (1 - 0.625 * (lw - 0.8)) * tau_b_rd;
				else if ( lw > 1.2)
					res = 0.9 / lw * tau_b_rd;

				return res;
			}
		}

		/// <summary>
		/// Shear buckling resistance d·tw·tba/gammaM1. Example: 200 × 5.6 × 135.7 / 1.1 ≈ 138167. A
		/// zero tba returns 0 before the section type is checked; otherwise non-I sections throw
		/// through kt first.
		/// </summary>
		public double Vbard 
		{
			get 
			{
				double vbard = 0;

				double tba = this.tba;
				if ( tba <= 0 )
					return vbard;
				
				double tw = 0;
				double d = 0;
				if ( Member.Section is SectionGeometryIRolled || Member.Section is SectionGeometryIWelded)
				{
					if ( Member.Section is SectionGeometryIRolled )
					{
						d = (Member.Section as SectionGeometryIRolled).d;
						tw = (Member.Section as SectionGeometryIRolled).tw;
					}
					else
					{
						d = (Member.Section as SectionGeometryIWelded).d;
						tw = (Member.Section as SectionGeometryIWelded).tw;
					}
				}
				else
					throw new Exception ("Cannot implement for this type of section...");

				if ( d > 0 && tw > 0 )
					vbard = d * tw * tba / this.StressParams.gammaM1;

				return vbard;
			}
		}


		#endregion Cross-section resistance calculation

		/// <summary>
		/// Material parameters.
		/// </summary>
		MaterialParams m_matParams = new MaterialParams();

		#region Buckling Resistance

		/// <summary>
		/// The buckling resistance calculator.
		/// </summary>
		SectionResistanceBuckling m_br = new SectionResistanceBuckling();

		/// <summary>
		/// The member length.
		/// </summary>
		private double m_L;

		/// <summary>
		/// The member buckling length.
		/// </summary>
		private double m_Lcr;

		/// <summary>
		/// The bending moment diagram type.
		/// </summary>
		private EnumCmi0MomentDiagram m_Cmi0MomentDiagram = 
			EnumCmi0MomentDiagram.Diagram2; 

		/// <summary>
		/// Member buckling length.
		/// </summary>
		public double Lcr
		{
			// Buckling length passed to every buckling calculation, stored without any check.
			get {return m_Lcr;}
			set 
			{
				m_Lcr = value;
			}
		}

		/// <summary>
		/// Member length.
		/// </summary>
		public double L
		{
			// Member length; of the buckling members, only the bending–axial formula object
			// receives it.
			get {return m_L;}
			set 
			{
				m_L = value;
			}
		}

		/// <summary>
		/// Material parameters.
		/// </summary>
		public MaterialParams MatParams
		{
			get {return m_matParams;}
			// Stored as a clone; the buckling calculator and the bending–axial formula receive it
			// through the getter.
			set {m_matParams = (MaterialParams) value.Clone ();}
		}

		/// <summary>
		/// The bending moment diagram type.
		/// </summary>
		public EnumCmi0MomentDiagram Cmi0MomentDiagram 
		{
			// Moment diagram type passed to the bending–axial formula as MomentDiagram; it
			// defaults to Diagram2.
			get {return m_Cmi0MomentDiagram;}
			set {m_Cmi0MomentDiagram = value;}
		}

		public double Nybrd_Flexural
		{
			get 
			{
				double res = 0;
				// Switches on the cached field, so an Invalid class matches no case and returns 0
				// without classifying, while class 4 throws. Classes 1 to 3 and Unclassified
				// delegate to the buckling calculator for the y axis with m_Lcr.
				switch (m_SectionClass)
				{
					case EC3_Class.Unclassified:
					case EC3_Class.Class_1:
					case EC3_Class.Class_2:
					case EC3_Class.Class_3:
					{
						res = m_br.FlexuralNotClass4 (
							SectionAxis.Y, 
							Member.Section, 
							Member.Inertia,
							StressParams,
							m_Lcr,
							MatParams);
						break;
					}
					case EC3_Class.Class_4:
					{
						throw new Exception ("Not implemented yet for class 4.");
					}
				}
			
				return res;
			}
		}
		public double Nzbrd_Flexural
		{
			get 
			{
				double res = 0;
				// Same dispatch as the y-axis version, with SectionAxis.Z passed to the
				// calculator.
				switch (m_SectionClass)
				{
					case EC3_Class.Unclassified:
					case EC3_Class.Class_1:
					case EC3_Class.Class_2:
					case EC3_Class.Class_3:
					{
						res = m_br.FlexuralNotClass4 (
							SectionAxis.Z, 
							Member.Section, 
							Member.Inertia,
							StressParams,
							m_Lcr,
							MatParams);
						break;
					}
					case EC3_Class.Class_4:
					{
						throw new Exception ("Not implemented yet for class 4.");
					}
				}
			
				return res;
			}
		}

		public double Nbrd_Torsional
		{
			get 
			{
				double res = 0;
				// Torsional buckling resistance from the calculator, with the same class handling.
				// The final argument passed is 0.
				switch (m_SectionClass)
				{
					case EC3_Class.Unclassified:
					case EC3_Class.Class_1:
					case EC3_Class.Class_2:
					case EC3_Class.Class_3:
					{
						res = m_br.TorsionalNotClass4 (
							Member.Section, 
							Member.Inertia,
							StressParams,
							m_Lcr,
							MatParams,
							0);
						break;
					}
					case EC3_Class.Class_4:
					{
						throw new Exception ("Not implemented yet for class 4.");
					}
				}
			
				return res;
			}
		}

		public double Nbrd_TorsionalFlexural
		{
			get 
			{
				double res = 0;
				// Torsional-flexural counterpart, with the same class handling and a trailing 0
				// argument.
				switch (m_SectionClass)
				{
					case EC3_Class.Unclassified:
					case EC3_Class.Class_1:
					case EC3_Class.Class_2:
					case EC3_Class.Class_3:
					{
						res = m_br.TorsionalFlexuralNotClass4 (
							Member.Section, 
							Member.Inertia,
							StressParams,
							m_Lcr,
							MatParams,
							0);
						break;
					}
					case EC3_Class.Class_4:
					{
						throw new Exception ("Not implemented yet for class 4.");
					}
				}
			
				return res;
			}
		}

		public double Mybrd_LateralTorsional
		{
			get 
			{
				double res = 0;
				// Lateral-torsional resistance about y-y. It tells the calculator whether the
				// section is class 3 and passes 0 for two further arguments; class 4 throws and
				// Invalid gives 0.
				switch (m_SectionClass)
				{
					case EC3_Class.Unclassified:
					case EC3_Class.Class_1:
					case EC3_Class.Class_2:
					case EC3_Class.Class_3:
					{
						bool is_class_3 = false;
						if ( m_SectionClass == EC3_Class.Class_3 )
							is_class_3 = true;

						res = m_br.LateralTorsionalNotClass4Simply (
							Member.Section, 
							Member.Inertia,
							StressParams,
							MatParams,
							m_Lcr,
							0, 0, is_class_3);
						break;
					}
					case EC3_Class.Class_4:
					{
						throw new Exception ("Not implemented yet for class 4.");
					}
				}
			
				return res;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double BucklingResistance_RatioFlexuralY
		{
			get
			{
				// |N| over the y-axis flexural buckling resistance, or 0 when that resistance is
				// not positive. A class 4 section throws through Nybrd_Flexural.
				double ratio = 0;
				double Nybrd_flexural = this.Nybrd_Flexural;
				if ( Nybrd_flexural <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.N) / Nybrd_flexural;
				return ratio;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double BucklingResistance_RatioFlexuralZ
		{
			get
			{
				double ratio = 0;
				double Nzbrd_flexural = this.Nzbrd_Flexural;
				if ( Nzbrd_flexural <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.N) / Nzbrd_flexural;
				return ratio;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double BucklingResistance_RatioTorsional
		{
			get
			{
				double ratio = 0;
				double Nbrd_Torsional = this.Nbrd_Torsional;
				if ( Nbrd_Torsional <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.N) / Nbrd_Torsional;
				return ratio;
			}
		}

		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double BucklingResistance_RatioTorsionalFlexural
		{
			get
			{
				double ratio = 0;
				double Nbrd_TorsionalFlexural = this.Nbrd_TorsionalFlexural;
				if ( Nbrd_TorsionalFlexural <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.N) / Nbrd_TorsionalFlexural;
				return ratio;
			}
		}
		
		/// <summary>
		/// The ratio from the resistance formulas.
		/// </summary>
		public double BucklingResistance_RatioLateralTorsional
		{
			get
			{
				double ratio = 0;
				// This ratio is on |My|, not on N like the other buckling ratios.
				double Mybrd_LateralTorsional = this.Mybrd_LateralTorsional;
				if ( Mybrd_LateralTorsional <= 0 )
					return ratio;
				ratio = Math.Abs (Loads.My) / Mybrd_LateralTorsional;
				return ratio;
			}
		}

#region Bending and Axial compression buckling resistance
/// <summary>
/// Ratio from the relevant resistance formula.
/// </summary>
public double BucklingResistanceBendingAxial_Ratio11
{
get 
{
	// Every bending–axial member builds its own fresh formula object from the current state, so
	// each read recomputes from scratch. SectionClass is read here and can run Classify.
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	// Math.Max compares signed values, so My = -50 and Mz = 10 give M1 = 10.
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
			
	double ratio = 0;
	double res = formula.Ratio11;
	// A zero or negative ratio from the formula is reported as 0.
	if ( res > 0 )
		ratio = res;

	return ratio;
}}

/// <summary>
/// Ratio from the relevant resistance formula.
/// </summary>
public double BucklingResistanceBendingAxial_Ratio12
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);

	double ratio = 0;
	double res = formula.Ratio12;
	if ( res > 0 )
		ratio = res;

	return ratio;
}}

/// <summary>
/// Ratio from the relevant resistance formula.
/// </summary>
public double BucklingResistanceBendingAxial_Ratio13
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
			
	double ratio = 0;
	double res = formula.Ratio13;
	if ( res > 0 )
		ratio = res;

	return ratio;
}}

/// <summary>
/// Ratio from the relevant resistance formula.
/// </summary>
public double BucklingResistanceBendingAxial_Ratio21
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);

	double ratio = 0;
	double res = formula.Ratio21;
	if ( res > 0 )
		ratio = res;

	return ratio;
}}

/// <summary>
/// Ratio from the relevant resistance formula.
/// </summary>
public double BucklingResistanceBendingAxial_Ratio22
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);

	double ratio = 0;
	double res = formula.Ratio22;
	if ( res > 0 )
		ratio = res;

	return ratio;
}}

/// <summary>
/// Ratio from the relevant resistance formula.
/// </summary>
public double BucklingResistanceBendingAxial_Ratio23
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);

	double ratio = 0;
	double res = formula.Ratio23;
	if ( res > 0 )
		ratio = res;

	return ratio;
}}

/// <summary>
/// Interaction factor kyy.
/// </summary>
public double BucklingResistanceBendingAxial_Kyy
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	// Interaction factor read from a freshly built formula; non-positive values are reported as 0.
	// The Kyz, Kzy and Kzz members below follow the same pattern.
	double val = formula.Kyy;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Interaction factor kyz.
/// </summary>
public double BucklingResistanceBendingAxial_Kyz
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	double val = formula.Kyz;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Interaction factor kzy.
/// </summary>
public double BucklingResistanceBendingAxial_Kzy
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	double val = formula.Kzy;
	if ( val > 0 )
		res = val;

	return res;
}}
/// <summary>
/// Interaction factor kzz.
/// </summary>
public double BucklingResistanceBendingAxial_Kzz
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	double val = formula.Kzz;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Lateral torsional buckling reduction factor.
/// </summary>
public double BucklingResistanceBendingAxial_XLT
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	// Lateral-torsional reduction factor from the same formula setup, reported as 0 when it is not
	// positive.
	double val = formula.XLT;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Characteristic axial resistance.
/// </summary>
public double BucklingResistanceBendingAxial_Nrk
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	double val = formula.Nrk;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Characteristic moment resistance about y-y axis.
/// </summary>
public double BucklingResistanceBendingAxial_Myrk
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	double val = formula.Myrk;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Characteristic moment resistance about z-z axis.
/// </summary>
public double BucklingResistanceBendingAxial_Mzrk
{
get 
{
	SectionResistanceBucklingBendingAxial formula = 
		new SectionResistanceBucklingBendingAxial ();
	formula.Section = Member.Section;
	formula.Loads = Loads;
	formula.Inertia = Member.Inertia;
	formula.StressParams = StressParams;
	formula.BucklingLength = m_Lcr;
	formula.Length = m_L;
	formula.SectionClass = SectionClass;
	formula.MatParams = MatParams;
	formula.MomentDiagram = m_Cmi0MomentDiagram;
	formula.M1 = Math.Max (Loads.My, Loads.Mz);
	
	double res = 0;
	double val = formula.Mzrk;
	if ( val > 0 )
		res = val;

	return res;
}}

/// <summary>
/// Condition for the first set of expressions.
/// </summary>
public double BucklingResistanceBendingAxial_Condition1
{
get 
{
// Sum of the three first-set ratios. Each term builds its own formula object, so the formula is
// set up three times. Example: 0.4 + 0.3 + 0.2 = 0.9.
return BucklingResistanceBendingAxial_Ratio11 +
BucklingResistanceBendingAxial_Ratio12 +
BucklingResistanceBendingAxial_Ratio13;}
}

/// <summary>
/// Condition for the second set of expressions.
/// </summary>
public double BucklingResistanceBendingAxial_Condition2
{
// Sum of the second-set ratios, computed the same way as Condition1.
get {return 
BucklingResistanceBendingAxial_Ratio21 +
BucklingResistanceBendingAxial_Ratio22 +
BucklingResistanceBendingAxial_Ratio23;}
}

#endregion Bending and Axial compression buckling resistance

		#endregion Buckling Resistance

		public void ShowReport (string ReportPath)
		{
			// Reading SectionClass may classify first. Nothing is shown for class 4 or when the
			// class is still Invalid.
			if ( SectionClass != EC3_Class.Class_4 && SectionClass != EC3_Class.Invalid )
			{
				FormReport frmReport = new FormReport ();
				// The form gets a cloned designer and its own clone of the material parameters, so
				// later changes to this designer do not reach an open report.
				frmReport.Designer = (EC3Designer) Clone ();
				frmReport.MatParams = (MaterialParams) m_matParams.Clone ();
				frmReport.ReportPath = ReportPath;
				frmReport.Show ();
			}
		}

		public EC3_Class GetClassWeb () 
		{
			EC3_Class sclass = EC3_Class.Invalid;

			if (Member.Section is SectionGeometryIRolled )
			{
				SectionClassifierIRolled classifier = new 
					SectionClassifierIRolled (
					Member.Section as SectionGeometryIRolled,
					Loads,StressParams, Member.Inertia );
				if ( classifier.Classify2 () )
				{
					sclass = classifier.GetWebClass ();
				}
			}
			else if (Member.Section is SectionGeometryIWelded )
			{
				SectionClassifierIWelded classifier = new 
					SectionClassifierIWelded (
					Member.Section as SectionGeometryIWelded ,
					Loads,StressParams);
				if ( classifier.Classify2 () )
				{
					sclass = classifier.GetWebClass ();
				}
			}
			else if ( Member.Section is SectionGeometryAngles )
			{
				SectionClassifierAngles classifier = new 
					SectionClassifierAngles (
					Member.Section as SectionGeometryAngles,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify () )
				{
					// Angles have no separate web class, so the overall class is returned;
					// GetClassFlange does the same.
					sclass = classifier.GetClass ();
				}
			}
			else if ( Member.Section is SectionGeometryHollow )
			{
				SectionClassifierHollow classifier = new 
					SectionClassifierHollow (
					Member.Section as SectionGeometryHollow,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify () )
				{
					sclass = classifier.WebClass;
				}
			}
			else if ( Member.Section is SectionGeometryHollowCircular )
			{
				// Circular hollow sections throw here, although Classify handles them.
				throw new Exception ("invalid operation");
			}

			// Unclassified is reported as Class_1, as in Classify.
			if ( sclass == EC3_Class.Unclassified )
				sclass = EC3_Class.Class_1;
			
			return sclass;
		}

		public EC3_Class GetClassFlange () 
		{
			// Mirrors GetClassWeb but reads the flange class from each classifier. Rectangular
			// hollow sections use Classify here, not Classify2.
			EC3_Class sclass = EC3_Class.Invalid;

			if (Member.Section is SectionGeometryIRolled )
			{
				SectionClassifierIRolled classifier = new 
					SectionClassifierIRolled (
					Member.Section as SectionGeometryIRolled,
					Loads,StressParams, Member.Inertia );
				if ( classifier.Classify2 () )
				{
					sclass = classifier.GetFlangeClass ();
				}
			}
			else if (Member.Section is SectionGeometryIWelded )
			{
				SectionClassifierIWelded classifier = new 
					SectionClassifierIWelded (
					Member.Section as SectionGeometryIWelded ,
					Loads,StressParams);
				if ( classifier.Classify2 () )
				{
					sclass = classifier.GetFlangeClass ();
				}
			}
			else if ( Member.Section is SectionGeometryAngles )
			{
				SectionClassifierAngles classifier = new 
					SectionClassifierAngles (
					Member.Section as SectionGeometryAngles,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify () )
				{
					sclass = classifier.GetClass ();
				}
			}
			else if ( Member.Section is SectionGeometryHollow )
			{
				SectionClassifierHollow classifier = new 
					SectionClassifierHollow (
					Member.Section as SectionGeometryHollow,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify () )
				{
					sclass = classifier.FlangeClass;
				}
			}
			else if ( Member.Section is SectionGeometryHollowCircular )
			{
				throw new Exception ("invalid operation");
			}

			if ( sclass == EC3_Class.Unclassified )
				sclass = EC3_Class.Class_1;
			
			return sclass;
		}

		public bool Classify ()
		{
			// Sets the cached class from the classifier matching the geometry type and returns
			// true. Rectangular hollow sections use Classify2, angles and circular sections use
			// Classify, and Unclassified is stored as Class_1.
			if (Member.Section is SectionGeometryIRolled )
			{
				SectionClassifierIRolled classifier = new 
					SectionClassifierIRolled (
					Member.Section as SectionGeometryIRolled,
					Loads,StressParams, Member.Inertia );
				if ( classifier.Classify2 () )
				{
					m_SectionClass = classifier.GetClass ();
					if ( m_SectionClass == EC3_Class.Unclassified )
						m_SectionClass = EC3_Class.Class_1;
					return true;
				}
			}
			else if (Member.Section is SectionGeometryIWelded )
			{
				SectionClassifierIWelded classifier = new 
					SectionClassifierIWelded (
					Member.Section as SectionGeometryIWelded ,
					Loads,StressParams);
				if ( classifier.Classify2 () )
				{
					m_SectionClass = classifier.GetClass ();
					if ( m_SectionClass == EC3_Class.Unclassified )
						m_SectionClass = EC3_Class.Class_1;
					return true;
				}
			}
			else if ( Member.Section is SectionGeometryAngles )
			{
				SectionClassifierAngles classifier = new 
					SectionClassifierAngles (
					Member.Section as SectionGeometryAngles,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify () )
				{
					m_SectionClass = classifier.GetClass ();
					if ( m_SectionClass == EC3_Class.Unclassified )
						m_SectionClass = EC3_Class.Class_1;
					return true;
				}
			}
			else if ( Member.Section is SectionGeometryHollow )
			{
				SectionClassifierHollow classifier = new 
					SectionClassifierHollow (
					Member.Section as SectionGeometryHollow,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify2 () )
				{
					m_SectionClass = classifier.GetClass ();
					if ( m_SectionClass == EC3_Class.Unclassified )
						m_SectionClass = EC3_Class.Class_1;
					return true;
				}

			}
			else if ( Member.Section is SectionGeometryHollowCircular )
			{
				SectionClassifierHollowCircular classifier = new 
					SectionClassifierHollowCircular (
					Member.Section as SectionGeometryHollowCircular,
					Loads,
					StressParams,
					Member.Inertia);
				if ( classifier.Classify () )
				{
					m_SectionClass = classifier.GetClass ();
					if ( m_SectionClass == EC3_Class.Unclassified )
						m_SectionClass = EC3_Class.Class_1;
					return true;
				}
			}

			// Reached when the classifier fails or the section type has no branch; the cached
			// class is left as it was.
			return false;
		}
		public bool NeedCheckBendingAxialIRolled ()
		{
			if ( Member.Type == SectionType.IRolled || Member.Type == SectionType.IWelded)
			{
				// Example: Nplrd ≈ 1149364 gives a threshold of about 287341. N is compared
				// signed, so tension never passes these tests.
				bool NeededCheck1 = ( Loads.N > 0.25 * Nplrd);
				bool NeededCheck2;
				if ( Member.Section is SectionGeometryIRolled )
				{
					SectionGeometryIRolled sec = Member.Section as SectionGeometryIRolled; 
					// Example: hw = 180, tw = 5.6, fy = 235, gammaM0 = 1.1 gives 0.5 × 1008 ×
					// 213.6 ≈ 107673.
					NeededCheck2 = Loads.N > 0.5 * sec.hw * sec.tw * StressParams.fy / StressParams.gammaM0;
				}
				else
				{
					SectionGeometryIWelded sec = Member.Section as SectionGeometryIWelded; 
					NeededCheck2 = Loads.N > 0.5 * sec.hw * sec.tw * StressParams.fy / StressParams.gammaM0;
				}
				return NeededCheck1 || NeededCheck2;
			}
		
			return true;
		}

		/// <summary>
		/// Line break used by the report builders; some lines embed "\r\n" directly instead.
		/// </summary>
		string newline = "\r\n";
		public string CheckAxial()
		{
			// Reading SectionClass may classify. A class still Invalid yields an empty report
			// section.
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			string res = this.newline + this.newline + "Resistance of cross-section.";
			res += this.newline + this.newline + "[1] Axial force.";
			if ( Loads.N != 0 )
			{
				res += this.newline + "	Section must satisfy the condition: |Nsd| <= Nrd. ";

				if ( SectionClass == EC3_Class.Class_4 )
				{
					res += "\r\n	Cannot perform check for class 4...";
				}
				else
				{
					double vNrd = Nrd;
					// Class 1 to 3 sections with non-zero N and no positive Nrd throw instead of
					// writing a report line.
					if ( vNrd <= 0 )
						throw new Exception ("axial force resistance exception...");
					res += string.Format ("\r\n	Nrd = {0:F2}", vNrd);
					res += string.Format ("\r\n	Ratio = {0:F2}", ResistanceRatio_Axial);
					res += this.newline + "	" + ResistanceMsg_Axial;
				}
				

			}
			else
			{
				res += this.newline + "	" + ResistanceMsg_Axial;
			}
			
			return res;
		}

		public string CheckShear()
		{
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			// Each axis is checked separately against its plastic shear resistance. The message is
			// appended straight after the ratio line.
			string res = this.newline + this.newline + "[2] Shear force.";
			res += this.newline + "(a) Axis y-y. ";
			if ( Loads.Vy != 0 )
			{
				res += this.newline + "	Section must satisfy the condition: |Vysd| <= Vpl,y,rd. ";
				
				double vVplYrd = Vyplrd;
				res += string.Format ("\r\n	Vpl,y,rd = {0:F2}", vVplYrd);

				double vRatio = ResistanceRatio_ShearY;
				res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);
				res += ResistanceMsg_ShearY;
			}
			else
			{
				res += this.newline + "	No shear force is acting on the cross-section along y-y axis.";
			}

			res += this.newline + "(b) Axis z-z. ";
			if ( Loads.Vz != 0 )
			{
				res += this.newline + "	Section must satisfy the condition: |Vzsd| <= Vpl,z,rd. ";
				
				double vVplZrd = Vzplrd;
				res += string.Format ("\r\n	Vpl,z,rd = {0:F2}", vVplZrd);

				double vRatio = ResistanceRatio_ShearZ;
				res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);
				res += ResistanceMsg_ShearZ;
			}
			else
			{
				res += this.newline + "	No shear force is acting on the cross-section along z-z axis.";
			}

			return res;
		}

		public string CheckShearBuckling()
		{
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			string res = this.newline + this.newline + "[2a] Shear Buckling resistance.";
			if ( Member.Section is SectionGeometryIRolled || Member.Section is SectionGeometryIWelded)
			{
				if ( Loads.Vz != 0 )
				{
					res += this.newline + "	Section must satisfy the condition: |Vzsd| <= Vba,rd. ";
				
					double vRd = Vbard;
					res += string.Format ("\r\n	Vba,rd = {0:F2}", vRd);

					// If Vbard is 0, the double division gives infinity, so the report says the
					// check failed.
					double vRatio = Math.Abs (Loads.Vz) / vRd;
					res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);
					
					if ( vRatio <= 1.0 )
						res += "\r\n	Section is OK!";
					else
						res += "\r\n	Section failed to pass the check...";
				}
				else
				{
					res += this.newline + "	No shear force is acting on the cross-section about z-z axis.";
				}
			}
			else
			{
				res += this.newline + "	No need for this check.";
			}

			return res;
		}

		public string CheckBending()
		{
			// Class 4 gets a notice; other classes use Mycrd or Mzcrd, chosen by the cached class.
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			string res = this.newline + this.newline + "[3] Bending moment about one axis.";
			res += this.newline + "(a) Bending about y-y axis.";
			if ( Loads.My != 0 )
			{
				res += this.newline + "	Section must satisfy the condition: " +
					"|Mysd| <= |My,rd|";
				
				if ( SectionClass == EC3_Class.Class_4 )
				{
					res += "\r\n	Cannot perform check for class 4...";
				}
				else
				{
					double vMrd = Mycrd;
					res += string.Format ("\r\n	My,rd = {0:F2}", vMrd);
					
					double vRatio = Math.Abs (Loads.My) / vMrd;
					res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);
					
					if ( vRatio <= 1.0 )
						res += "\r\n	Section is OK!";
					else
						res += "\r\n	Section failed to pass the check...";
				}
				

			}
			else
			{
				res += this.newline + "	No bending moment about y-y axis.";
			}

			res += this.newline + "(b) Bending about z-z axis and shear along y-y axis. ";
			if ( Loads.Mz != 0 )
			{
				res += this.newline + "	Section must satisfy the condition: " +
					"|Mzsd| <= |Mz,rd|";
				
				if ( SectionClass == EC3_Class.Class_4 )
				{
					res += "\r\n	Cannot perform check for class 4...";
				}
				else
				{
					double vMrd = Mzcrd;
					res += string.Format ("\r\n	Mz,rd = {0:F2}", vMrd);
					
					double vRatio = Math.Abs (Loads.Mz) / vMrd;
					res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);
					
					if ( vRatio <= 1.0 )
						res += "\r\n	Section is OK!";
					else
						res += "\r\n	Section failed to pass the check...";
				}
			}
			else
			{
				res += this.newline + "	No bending moment about z-z axis.";
			}

			return res;
		}

		public string CheckBendingShear()
		{
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			// Both loads of a pair must be non-zero to run the check. Axis z-z re-applies the
			// Mzcrd cap before printing, matching ResistanceRatio_BendingShearZ.
			string res = this.newline + this.newline + "[4] Interaction Bending & Shear.";
			res += this.newline + "(a) Bending about y-y axis and shear along z-z axis. ";
			if ( Loads.Vz != 0 && Loads.My != 0)
			{
				res += this.newline + "	Section must satisfy the condition: |Mysd| <= |My,v,rd|";

				if ( SectionClass == EC3_Class.Class_4 )
				{
					res += "\r\n	Cannot perform check for class 4...";
				}
				else
				{
					double vMvYrd = Myvrd;
					res += string.Format ("\r\n	My,v,rd = {0:F2}", vMvYrd);

					double vRatio = ResistanceRatio_BendingShearY;
					res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);

					if ( vRatio <= 1.0 )
						res += "\r\n	Section is OK!";
					else
						res += "\r\n	Section failed to pass the check...";
				}
			}
			else
			{
				res += this.newline + "	No interaction between bending moment " +
					"about y-y axis and shear force along z-z axis.";
			}

			res += this.newline + "(b) Bending about z-z axis and shear along y-y axis. ";
			if ( Loads.Vy != 0 && Loads.Mz != 0)
			{
				res += this.newline + "	Section must satisfy the condition: |Mzsd| <= |Mz,v,rd|";
				
				if ( SectionClass == EC3_Class.Class_4 )
				{
					res += "\r\n	Cannot perform check for class 4...";
				}
				else
				{
					double Mzcrd = this.Mzcrd;
					double vMzvRd = Mzvrd;
					if ( Math.Abs (vMzvRd) > Mzcrd )
						vMzvRd = Mzcrd;
					
					res += string.Format ("\r\n	Mz,v,rd = {0:F2}", vMzvRd);

					double vRatio = Math.Abs (Loads.Mz) / vMzvRd;
					res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);

					if ( vRatio <= 1.0 )
						res += "\r\n	Section is OK!";
					else
						res += "\r\n	Section failed to pass the check...";
				}
			}
			else
			{
				res += this.newline + "	No interaction between bending moment " +
					"about z-z axis and shear force along y-y axis.";
			}

			return res;
		}

		public string CheckBendingAxial()
		{
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			string res = this.newline + this.newline + "[5] Interaction Bending & Axial.";

			// Classes 1, 2 and Unclassified check each axis against Mn,rd and then the biaxial
			// sum. Class 3 checks the peak stress, and class 4 only prints a notice.
			switch (SectionClass)
			{
				case EC3_Class.Unclassified:
				case EC3_Class.Class_1:
				case EC3_Class.Class_2:
				{
					res += this.newline + "(a) Axis y-y. ";
					if ( Loads.My != 0 )
					{
						double Mynrd = this.BendingAndAxialClass1And2_Mynrd;
						res += this.newline + "	Section must satisfy the condition: " +
							"|Mysd| <= Mn,y,rd. ";
						res += string.Format ("\r\n	Mn,y,rd = {0:F2}", Mynrd);
						// Dividing by Mynrd directly means a zero resistance gives infinity and a
						// failed verdict.
						double ratio = Math.Abs (Loads.My) / Mynrd;
						res += string.Format ("\r\n	Ratio = {0:F2}", ratio);
						if ( ratio <= 1 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";
					}
					else
					{
						res += this.newline + "	No interaction between bending moment " +
							"about y-y axis and axial force.";
					}

					res += this.newline + "(b) Axis z-z. ";
					if ( Loads.Mz != 0 )
					{
						double Mznrd = this.BendingAndAxialClass1And2_Mznrd;
						res += this.newline + "	Section must satisfy the condition: " +
							"|Mzsd| <= Mn,z,rd. ";
						res += string.Format ("\r\n	Mn,z,rd = {0:F2}", Mznrd);
						double ratio = Math.Abs (Loads.Mz) / Mznrd;
						res += string.Format ("\r\n	Ratio = {0:F2}", ratio);
						if ( ratio <= 1 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";
					}
					else
					{
						res += this.newline + "	No interaction between bending moment " +
							"about z-z axis and axial force.";
					}

					res += this.newline + "(c) Biaxial bending. ";
					if ( Loads.My != 0 && Loads.Mz != 0 )
					{
						res += this.newline + "	Section must satisfy the condition: " +
							"(Mysd/Mnyrd)^a + (Mzsd/Mnzrd)^b <= 1.0. ";
						double a = this.BendingAndAxialClass1And2_BiaxialRatio1;
						double b = this.BendingAndAxialClass1And2_BiaxialRatio2;
						res += string.Format ("\r\n	(Mysd/Mnyrd)^a = {0:F2}", a);
						res += string.Format ("\r\n	(Mzsd/Mnzrd)^b = {0:F2}", b);
						res += string.Format ("\r\n	Criterion = {0:F2}", a + b);
						if ( a + b <= 1 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";
					}
					else
					{
						res += this.newline + "	No biaxial interaction between " +
							"bending moments and axial force.";
					}
					
					break;
				}
				case EC3_Class.Class_3:
				{
					res += this.newline + "	Section must satisfy the condition: |sigmax| <= fy/gM0. ";
					double stress = BendingAndAxialClass3_Stress;
					// A zero stress is treated as not computable, not as a pass.
					if ( stress != 0 )
					{
						double fyByGammaM0 = StressParams.fy / StressParams.gammaM0;
						res += string.Format ("\r\n	fy/gM0 = {0:F2}", fyByGammaM0);
						res += string.Format ("\r\n	sigmax = {0:F2}", stress);
						if ( stress <= fyByGammaM0 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";
					}
					else
					{
						res += "\r\n	Error: cannot performs the check...";
					}
					
					break;
				}
				case EC3_Class.Class_4:
				{
					res += "\r\n	Cannot perform check for class 4...";
					break;
				}
			}

			return res;
		}

		public string CheckBendingAxialShear()
		{
			if ( SectionClass == EC3_Class.Invalid )
				return "";
			string res = this.newline + this.newline + "[6] Interaction Bending, Axial & Shear.";

			// Class 1, 2 and Unclassified use the shear-reduced axial values Mynvrd and Mznvrd,
			// whose class guard cannot trigger in this case. Class 3 falls back to the stress
			// check plus Myvrd and Mzvrd.
			switch (SectionClass)
			{
				case EC3_Class.Unclassified:
				case EC3_Class.Class_1:
				case EC3_Class.Class_2:
				{
					res += this.newline + "(a) N + Vz + My. ";

					if ( Loads.My != 0 && Loads.Vz != 0 )
					{
						res += this.newline + "	Section must satisfy the condition: " +
							"|Mysd| <= Mnv,y,rd. ";

						double vMnv = this.Mynvrd;
						res += string.Format ("\r\n	Mnv,y,rd = {0:F2}", vMnv);

						double vRatio = Math.Abs (Loads.My) / vMnv;
						res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);

						if ( vRatio <= 1 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";

					}
					else
					{
						res += this.newline + "	No interaction between bending " +
							"moment about y-y axis, axial force and shear along z-z axis.";
					}

					res += this.newline + "(b) N + Vy + Mz. ";
					if ( Loads.Mz != 0 && Loads.Vy != 0 )
					{
						res += this.newline + "	Section must satisfy the condition: " +
							"|Mzsd| <= Mnv,z,rd. ";

						double vMnv = this.Mznvrd;
						res += string.Format ("\r\n	Mnv,z,rd = {0:F2}", vMnv);

						double vRatio = Math.Abs (Loads.Mz) / vMnv;
						res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);

						if ( vRatio <= 1 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";

					}
					else
					{
						res += this.newline + "	No interaction between bending " +
							"moment about z-z axis, axial force and shear along y-y axis.";
					}

					res += this.newline + "(c) N + Vy + Mz + Vz + My. ";
					if ( Loads.My != 0 && Loads.Mz != 0 )
					{
						res += this.newline + "	Section must satisfy the condition: " +
							"(Mysd/Mnvyrd)^a + (Mzsd/Mnvzrd)^b <= 1.0. ";
						double a = this.BendingAxialAndShearClass1And2_BiaxialRatio1;
						double b = this.BendingAxialAndShearClass1And2_BiaxialRatio2;
						// The biaxial lines are written only when both terms are non-zero.
						// Otherwise section (c) ends after its heading with no verdict.
						if ( a != 0 && b != 0)
						{
							res += string.Format ("\r\n	(Mysd/Mnvyrd)^a = {0:F2}", a);
							res += string.Format ("\r\n	(Mzsd/Mnvzrd)^b = {0:F2}", b);
							res += string.Format ("\r\n	Ratio = {0:F2}", a + b);
							if ( a + b <= 1 )
								res += "\r\n	Section is OK!";
							else
								res += "\r\n	Section failed to pass the check...";
						}
					}
					else
					{
						res += this.newline + "	No interaction between all actions simultaneously.";
					}

					
					break;
				}
				case EC3_Class.Class_3:
				{
					double stress = BendingAndAxialClass3_Stress;
					if ( stress != 0 )
					{
						res += this.newline + "(a) Interaction Bending & Axial.";
						res += this.newline + "	Section must satisfy the condition: |sigmax| <= fy/gM0. ";
						double fyByGammaM0 = StressParams.fy / StressParams.gammaM0;
						res += string.Format ("\r\n	fy/gM0 = {0:F2}", fyByGammaM0);
						res += string.Format ("\r\n	sigmax = {0:F2}", stress);
						if ( stress <= fyByGammaM0 )
							res += "\r\n	Section is OK!";
						else
							res += "\r\n	Section failed to pass the check...";
					}
					else
					{
						res += "\r\n	Error: cannot performs the check...";
					}

					res += this.newline + "(b) Interaction Bending & Shear.";
					if ( Loads.My != 0 && Loads.Vz != 0 )
					{
						// A zero Myvrd, as for angles, is reported as an error instead of a ratio.
						double vMnv = this.Myvrd;
						if ( vMnv != 0 )
						{
							res += this.newline + "(i) Bending about y-y axis and shear along z-z axis. ";
							res += this.newline + "	Section must satisfy the condition: " +
								"|Mysd| <= Mnv,y,rd. ";

							res += string.Format ("\r\n	Mnv,y,rd = {0:F2}", vMnv);

							double vRatio = Math.Abs (Loads.My) / vMnv;
							res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);

							if ( vRatio <= 1 )
								res += "\r\n	Section is OK!";
							else
								res += "\r\n	Section failed to pass the check...";
						}
						else
						{
							res += "\r\n	Error: cannot performs the check...";
						}
					}
					else
					{
						res += this.newline + "	No interaction between bending " +
							"moment about y-y axis and shear force along z-z axis.";
					}

					if ( Loads.Mz != 0 && Loads.Vy != 0 )
					{
						double vMnv = this.Mzvrd;
						if ( vMnv != 0 )
						{
							res += this.newline + "(ii) Bending about z-z axis and shear along y-y axis. ";
							res += this.newline + "	Section must satisfy the condition: " +
								"|Mzsd| <= Mnv,z,rd. ";

							res += string.Format ("\r\n	Mnv,z,rd = {0:F2}", vMnv);

							double vRatio = Math.Abs (Loads.Mz) / vMnv;
							res += string.Format ("\r\n	Ratio = {0:F2}", vRatio);

							if ( vRatio <= 1 )
								res += "\r\n	Section is OK!";
							else
								res += "\r\n	Section failed to pass the check...";
						}
						else
						{
							res += "\r\n	Error: cannot performs the check...";
						}
					}
					else
					{
						res += this.newline + "	No interaction between bending " +
							"moment about z-z axis and shear force along y-y axis.";
					}

					break;
				}
				case EC3_Class.Class_4:
				{
					res += "\r\n	Cannot perform check for class 4...";
					break;
				}
			}

			return res;
		}

		#region Member text file creation
		
		/// <summary>
		/// Creates text file from section data.
		/// </summary>
		public bool CreateTextFile(string FileName)
		{
			// Null or empty names return false before anything is written.
			if ( FileName == null || FileName == "" )
				return false;
			// The en-US culture is created without user overrides, so numbers are written with a
			// period as the decimal separator whatever the machine's settings.
			CultureInfo ci = new CultureInfo ("en-US", false);
			StringBuilder sb = new StringBuilder ();
			try
			{
				// Returning inside the try leaves no file behind, since nothing has been created
				// yet.
				if ( Member.Type == SectionType.Unknown )
					return false;
			
				// Each line is a name, a tab and a value, with blank lines between groups. The
				// section type is written as its integer value.
				sb.AppendFormat(ci, "type	{0}\r\n\r\n", (int) Member.Type);
				sb.AppendFormat(ci, "fy	{0}\r\n", StressParams.fy);
				sb.AppendFormat(ci, "fu	{0}\r\n", StressParams.fu);
				sb.AppendFormat(ci, "gammaM0	{0}\r\n", StressParams.gammaM0);
				sb.AppendFormat(ci, "gammaM1	{0}\r\n", StressParams.gammaM1);
				sb.AppendFormat(ci, "gammaM2	{0}\r\n\r\n", StressParams.gammaM2);

				sb.AppendFormat(ci, "N 	{0}\r\n", Loads.N);
				sb.AppendFormat(ci, "Vy	{0}\r\n", Loads.Vy);
				sb.AppendFormat(ci, "Vz	{0}\r\n", Loads.Vz);
				sb.AppendFormat(ci, "My	{0}\r\n", Loads.My);
				sb.AppendFormat(ci, "Mz	{0}\r\n", Loads.Mz);
				sb.AppendFormat(ci, "Mz	{0}\r\n\r\n", Loads.Mz);

				// Geometry lines depend on the type, and each section is cast with as to the
				// geometry class that the type names.
				switch ( Member.Type )
				{
					case SectionType.IRolled:
					{			

						sb.AppendFormat(ci,"h	{0}\r\n", (Member.Section as SectionGeometryIRolled).h);
						sb.AppendFormat(ci,"b	{0}\r\n", (Member.Section as SectionGeometryIRolled).b);
						sb.AppendFormat(ci,"tw	{0}\r\n", (Member.Section as SectionGeometryIRolled).tw);
						sb.AppendFormat(ci,"tf	{0}\r\n", (Member.Section as SectionGeometryIRolled).tf);
						sb.AppendFormat(ci,"r	{0}\r\n", (Member.Section as SectionGeometryIRolled).r);
						break;
					}
					case SectionType.IWelded:
					{
						sb.AppendFormat(ci,"hw	{0}\r\n", (Member.Section as SectionGeometryIWelded).hw);
						sb.AppendFormat(ci,"bs	{0}\r\n", (Member.Section as SectionGeometryIWelded).bs);
						sb.AppendFormat(ci,"bi	{0}\r\n", (Member.Section as SectionGeometryIWelded).bi);
						sb.AppendFormat(ci,"tw	{0}\r\n", (Member.Section as SectionGeometryIWelded).tw);
						sb.AppendFormat(ci,"ts	{0}\r\n", (Member.Section as SectionGeometryIWelded).ts);
						sb.AppendFormat(ci,"ti	{0}\r\n", (Member.Section as SectionGeometryIWelded).ti);
						sb.AppendFormat(ci,"aw	{0}\r\n", (Member.Section as SectionGeometryIWelded).aw);
						break;
					}
					case SectionType.Hollow:
					{
						sb.AppendFormat(ci,"h	{0}\r\n", (Member.Section as SectionGeometryHollow).h);
						sb.AppendFormat(ci,"b	{0}\r\n", (Member.Section as SectionGeometryHollow).b);
						sb.AppendFormat(ci,"tw	{0}\r\n", (Member.Section as SectionGeometryHollow).tw);
						sb.AppendFormat(ci,"tf	{0}\r\n", (Member.Section as SectionGeometryHollow).tf);

						break;
					}
					case SectionType.Angle:
					{
						sb.AppendFormat(ci,"h	{0}\r\n", (Member.Section as SectionGeometryAngles).h);
						sb.AppendFormat(ci,"b	{0}\r\n", (Member.Section as SectionGeometryAngles).b);
						sb.AppendFormat(ci,"t	{0}\r\n", (Member.Section as SectionGeometryAngles).t);
						sb.AppendFormat(ci,"r1	{0}\r\n", (Member.Section as SectionGeometryAngles).r1);
						sb.AppendFormat(ci,"r2	{0}\r\n", (Member.Section as SectionGeometryAngles).r2);
						sb.AppendFormat(ci,"ey	{0}\r\n", (Member.Section as SectionGeometryAngles).ey);
						sb.AppendFormat(ci,"ez	{0}\r\n", (Member.Section as SectionGeometryAngles).ez);
						break;
					}
					case SectionType.HollowCircular:
					{
						throw new Exception ("Not implemented for hollow circular sections...");
					}
				}
				// Section properties come after the geometry. The shear areas are computed through
				// Avy and Avz, not read from the inertia data.
				sb.AppendFormat(ci, "\r\nA	{0}\r\n", Member.Inertia.A);
				sb.AppendFormat(ci, "Iy	{0}\r\n", Member.Inertia.Iy);
				sb.AppendFormat(ci, "iy	{0}\r\n", Member.Inertia.riy);
				sb.AppendFormat(ci, "Wely	{0}\r\n", Member.Inertia.Wely);
				sb.AppendFormat(ci, "Wply	{0}\r\n", Member.Inertia.Wply);
				sb.AppendFormat(ci, "Iz	{0}\r\n", Member.Inertia.Iz);
				sb.AppendFormat(ci, "iz	{0}\r\n", Member.Inertia.riz);
				sb.AppendFormat(ci, "Welz	{0}\r\n", Member.Inertia.Welz);
				sb.AppendFormat(ci, "Wplz	{0}\r\n", Member.Inertia.Wplz);
				sb.AppendFormat(ci, "Avy	{0}\r\n", Avy);
				sb.AppendFormat(ci, "Avz	{0}\r\n", Avz);
				sb.AppendFormat(ci, "IT	{0}\r\n", Member.Inertia.It);
				sb.AppendFormat(ci, "Iw	{0}\r\n", Member.Inertia.Iw);

				// File.CreateText overwrites any existing file at that path. The text is built
				// fully before the file is opened.
				using ( StreamWriter sw = File.CreateText (FileName) )
				{
					sw.Write (sb.ToString ());
					sw.Close ();
				}
			}
			catch
			{
				// Any failure, including the circular-section exception, deletes the file and
				// returns false.
				File.Delete (FileName);
				return false;
			}
			// Reached only after the text was written without an exception.
			return true;
		}
		#endregion Member text file creation
	}

}

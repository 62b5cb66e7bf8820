using System;

namespace EC3Lib
{
	/// <summary>
	/// Holds one buckling reduction factor chi. Each instance method recomputes it for one buckling
	/// mode and section kind, stores it, and returns true only when the result is positive. A 0
	/// means that some step was rejected: the curve, the slenderness, Mcr, or Phi &lt; Lamda. The
	/// stored value is overwritten even on failure.
	/// </summary>
	public class BucklingReductionFactor
	{
		/// <summary>
		/// Holds the factor from the last constructor or instance call; each instance method
		/// replaces it, so it always reflects only the most recent calculation.
		/// </summary>
		double m_x;
		
		/// <summary>
		/// Starts at 0, the same value every calculation returns for a rejected case, so a fresh
		/// instance has a Value that is not positive.
		/// </summary>
		public BucklingReductionFactor() { m_x = 0; }
		
		/// <summary>
		/// Stores X as given, with no range check and no recalculation; Value returns it until an
		/// instance method overwrites it.
		/// </summary>
		public BucklingReductionFactor(double X) { m_x = X; }
		
		/// <summary>
		/// Read-only; after construction, only the instance methods below can change the stored
		/// factor.
		/// </summary>
		public double Value {
			get { return m_x; }
		}

		/// <summary>
		/// Each overload pair takes either a general SectionGeometry or a SectionGeometryIRolled.
		/// The only difference is which constructor of the buckling curve is chosen.
		/// </summary>
		public bool FlexuralNotClass4(SectionAxis BucklingAxis,
		                              SectionGeometryIRolled irolled,
		                              SectionInertia inertia,
		                              SectionDesignStressParams dsd,
		                              double Lcr,
		                              MaterialParams mp)
        {
			// The static method does all the work and this wrapper only adds storage, so a direct
			// call to the static form leaves Value untouched.
			m_x = CalculateFlexuralNotClass4(BucklingAxis, irolled, inertia, dsd, Lcr, mp);
			// A return of false means Value is now 0. An earlier result is not kept.
			return (m_x > 0);
		}

		/// <summary>
		/// General-section overload; the geometry goes only to the curve constructor, while
		/// inertia, dsd, Lcr and mp reach the slenderness step unchanged.
		/// </summary>
		public bool FlexuralNotClass4(SectionAxis BucklingAxis,
		                              SectionGeometry section,
		                              SectionInertia inertia,
		                              SectionDesignStressParams dsd,
		                              double Lcr,
		                              MaterialParams mp)
        {
			m_x = CalculateFlexuralNotClass4(BucklingAxis, section, inertia, dsd, Lcr, mp);
			return (m_x > 0);
		}
		
		/// <summary>
		/// Needs both gross inertia and effective inertia inef; only the slenderness step reads
		/// inef, and the curve still comes from axis, section and dsd.
		/// </summary>
		public bool FlexuralClass4(SectionAxis BucklingAxis,
		                           SectionGeometry section,
		                           SectionInertia inertia,
                                   SectionInertiaEff inef,
		                           SectionDesignStressParams dsd,
		                           double Lcr,
		                           MaterialParams mp)
        {
			m_x = CalculateFlexuralClass4(BucklingAxis, section, inertia, inef, dsd, Lcr, mp);
			return (m_x > 0);
		}
		
		public bool FlexuralClass4(SectionAxis BucklingAxis,
		                           SectionGeometryIRolled irolled,
		                           SectionInertia inertia,
                                   SectionInertiaEff inef,
		                           SectionDesignStressParams dsd,
		                           double Lcr,
		                           MaterialParams mp)
        {
			m_x = CalculateFlexuralClass4(BucklingAxis, irolled, inertia, inef, dsd, Lcr, mp);
			return (m_x > 0);
		}
		
		/// <summary>
		/// Torsional wrappers take mp, ym and Lcr in a different order from the flexural ones,
		/// where Lcr comes before mp, so positional calls must follow each signature.
		/// </summary>
		public bool TorsionalNotClass4(SectionGeometry section,
		                               SectionInertia inertia,
		                               SectionDesignStressParams dsd,
		                               MaterialParams mp,
		                               double ym,
		                               double Lcr)
        {
			// No axis parameter is taken, because the static method fixes the curve axis itself.
			m_x = CalculateTorsionalNotClass4(section, inertia, dsd, mp, ym, Lcr);
			return (m_x > 0);
		}

		public bool TorsionalNotClass4(SectionGeometryIRolled irolled,
		                               SectionInertia inertia,
		                               SectionDesignStressParams dsd,
		                               MaterialParams mp,
		                               double ym,
		                               double Lcr)
        {
			// Rolled-section version; its result goes through the same positivity test as every
			// other wrapper.
			m_x = CalculateTorsionalNotClass4(irolled, inertia, dsd, mp, ym, Lcr);
			return (m_x > 0);
		}
		
		/// <summary>
		/// Class 4 torsional form; ineff is forwarded next to the gross inertia and is used only in
		/// the slenderness step.
		/// </summary>
		public bool TorsionalClass4(SectionGeometry section,
		                            SectionInertia inertia,
		                            SectionInertiaEff ineff,
		                            SectionDesignStressParams dsd,
		                            MaterialParams mp,
		                            double ym,
		                            double Lcr)
        {
			m_x = CalculateTorsionalClass4(section, inertia, ineff, dsd, mp, ym, Lcr);
			return (m_x > 0);
		}

		public bool TorsionalClass4(SectionGeometryIRolled irolled,
		                            SectionInertia inertia,
		                            SectionInertiaEff ineff,
		                            SectionDesignStressParams dsd,
		                            MaterialParams mp,
		                            double ym,
		                            double Lcr)
        {
			m_x = CalculateTorsionalClass4(irolled, inertia, ineff, dsd, mp, ym, Lcr);
			return (m_x > 0);
		}

		/// <summary>
		/// Torsional-flexural wrappers share the torsional signature exactly; only the static
		/// method they call, and with it the slenderness routine, differs.
		/// </summary>
		public bool TorsionalFlexuralNotClass4(SectionGeometry section,
		                                       SectionInertia inertia,
		                                       SectionDesignStressParams dsd,
		                                       MaterialParams mp,
		                                       double ym,
		                                       double Lcr)
        {
			m_x = CalculateTorsionalFlexuralNotClass4(section, inertia, dsd, mp, ym ,Lcr);
			return (m_x > 0);
		}

		public bool TorsionalFlexuralNotClass4(SectionGeometryIRolled irolled,
		                                       SectionInertia inertia,
		                                       SectionDesignStressParams dsd,
		                                       MaterialParams mp,
		                                       double ym,
		                                       double Lcr)
        {
			m_x = CalculateTorsionalFlexuralNotClass4(irolled, inertia, dsd, mp, ym, Lcr);
			return (m_x > 0);
		}
		
		/// <summary>
		/// The two overloads here differ only in the geometry type, which selects the curve
		/// constructor; ineff is forwarded unchanged.
		/// </summary>
		public bool TorsionalFlexuralClass4(SectionGeometry section,
		                                    SectionInertia inertia,
		                                    SectionInertiaEff ineff,
		                                    SectionDesignStressParams dsd,
		                                    MaterialParams mp,
		                                    double ym,
		                                    double Lcr)
        {
			m_x = CalculateTorsionalFlexuralClass4(section, inertia, ineff, dsd, mp, ym ,Lcr);
			return (m_x > 0);
		}

		public bool TorsionalFlexuralClass4(SectionGeometryIRolled irolled,
		                                    SectionInertia inertia,
		                                    SectionInertiaEff ineff,
		                                    SectionDesignStressParams dsd,
		                                    MaterialParams mp,
		                                    double ym,
		                                    double Lcr)
        {
			m_x = CalculateTorsionalFlexuralClass4(irolled, inertia, ineff, dsd, mp, ym ,Lcr);
			return (m_x > 0);
		}

		/// <summary>
		/// Takes a precomputed Mcr, so no material or span is needed; Mcr is forwarded without any
		/// sign check in this wrapper.
		/// </summary>
		public bool LateralTorsionalNotClass4(SectionGeometry section,
		                                      SectionInertia inertia,
		                                      SectionDesignStressParams dsd,
		                                      double Mcr,
		                                      bool Class3)
        {
			// The boolean only says whether the final factor is positive, not which step rejected
			// the case.
			m_x = CalculateLateralTorsionalNotClass4(section, inertia, dsd, Mcr, Class3);
			return (m_x > 0);
		}

		public bool LateralTorsionalNotClass4(SectionGeometryIRolled irolled,
		                                      SectionInertia inertia,
		                                      SectionDesignStressParams dsd,
		                                      double Mcr,
		                                      bool Class3)
        {
			m_x = CalculateLateralTorsionalNotClass4(irolled, inertia, dsd, Mcr, Class3);
			return (m_x > 0);
		}
		
		/// <summary>
		/// Coefficient form: the inputs for building Mcr are passed instead of Mcr itself, and the
		/// static method assembles a BucklingMcr from them.
		/// </summary>
		public bool LateralTorsionalNotClass4(SectionGeometry section,
		                                      SectionInertia inertia,
		                                      SectionDesignStressParams dsd,
		                                      double C1, double C2, double C3,
		                                      double k, double kw,
		                                      MaterialParams mp,
		                                      double L,
		                                      double zg,
		                                      double zj,
		                                      bool Class3)
        {
			// Thirteen arguments are forwarded by position, so C1, C2, C3 and then k, kw must stay
			// in this order to match the static signature.
			m_x = CalculateLateralTorsionalNotClass4(
				section, inertia, dsd, C1, C2, C3, k, kw, mp, L, zg, zj, Class3);
			return (m_x > 0);
		}
		
		public bool LateralTorsionalNotClass4(SectionGeometryIRolled irolled,
		                                      SectionInertia inertia,
		                                      SectionDesignStressParams dsd,
		                                      double C1, double C2, double C3,
		                                      double k, double kw,
		                                      MaterialParams mp,
		                                      double L,
		                                      double zg,
		                                      double zj,
		                                      bool Class3)
        {
			m_x = CalculateLateralTorsionalNotClass4(
				irolled, inertia, dsd, C1, C2, C3, k, kw, mp, L, zg, zj, Class3);
			return (m_x > 0);
		}
		
		/// <summary>
		/// Class 4 lateral-torsional wrapper; it has no Class3 parameter because the static method
		/// uses effective properties for the slenderness.
		/// </summary>
		public bool LateralTorsionalClass4(SectionGeometry section,
		                                   SectionInertia inertia,
		                                   SectionInertiaEff ineff,
		                                   SectionDesignStressParams dsd,
		                                   double C1, double C2, double C3,
		                                   double k, double kw,
		                                   MaterialParams mp,
		                                   double L,
		                                   double zg,
		                                   double zj)
        {
			// Apart from the missing Class3 flag and the added ineff, the arguments follow the
			// coefficient overload in the same order.
			m_x = CalculateLateralTorsionalClass4(
				section, inertia, ineff, dsd, C1, C2, C3, k, kw, mp, L, zg, zj);
			return (m_x > 0);
		}
		
		public bool LateralTorsionalClass4(SectionGeometryIRolled irolled,
		                                   SectionInertia inertia,
		                                   SectionInertiaEff ineff,
		                                   SectionDesignStressParams dsd,
		                                   double C1, double C2, double C3,
		                                   double k, double kw,
		                                   MaterialParams mp,
		                                   double L,
		                                   double zg,
		                                   double zj)
        {
			m_x = CalculateLateralTorsionalClass4(
				irolled, inertia, ineff, dsd, C1, C2, C3, k, kw, mp, L, zg, zj);
			return (m_x > 0);
		}

		/// <summary>
		/// Simplified form without C1, C2, C3, k or kw; inside the static method those stay at
		/// whatever BucklingMcr starts with.
		/// </summary>
		public bool LateralTorsionalNotClass4Simply(SectionGeometry section,
		                                            SectionInertia inertia,
		                                            SectionDesignStressParams dsd,
		                                            MaterialParams mp,
		                                            double L,
		                                            double zg,
		                                            double zj,
		                                            bool Class3)
        {
			// False here can also come from a non-positive Mcr built with those unset
			// coefficients.
			m_x = CalculateLateralTorsionalNotClass4Simply(section, inertia, dsd, mp, L, zg, zj, Class3);
			return (m_x > 0);
		}
		
		public bool LateralTorsionalNotClass4Simply(SectionGeometryIRolled irolled,
		                                            SectionInertia inertia,
		                                            SectionDesignStressParams dsd,
		                                            MaterialParams mp,
		                                            double L,
		                                            double zg,
		                                            double zj,
		                                            bool Class3)
        {
			m_x = CalculateLateralTorsionalNotClass4Simply(irolled, inertia, dsd, mp, L, zg, zj, Class3);
			return (m_x > 0);
		}
		
		/// <summary>
		/// The static Calculate* methods share one pipeline. They select an imperfection factor a
		/// from the buckling curve, where a negative value rejects the case. Then they get the
		/// slenderness Lamda, then Phi, then chi. Any rejected step returns 0 instead of throwing.
		/// </summary>
		public static double CalculateFlexuralNotClass4(SectionAxis BucklingAxis,
		                                                SectionGeometry section,
		                                                SectionInertia inertia,
		                                                SectionDesignStressParams dsd,
		                                                double Lcr,
		                                                MaterialParams mp)
        {
			// Stays 0 unless every stage succeeds, so each rejected stage simply skips its block
			// and falls through to the single return.
			double X = 0;
			
			// The curve depends on axis, geometry and design stresses, and its A is the factor
			// CalcFactor_phi uses later.
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, section, dsd);
			// A negative curve factor marks a section and axis combination that has no curve
			// assigned.
			if (BuclCurve.A >= 0)
            {
				// A fresh slenderness object for each call, so no Lamda from a previous
				// calculation can carry into this one.
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// The slenderness object reports failure itself, and its Lamda is used only after
				// it returns true.
				if (BuclSlend.FlexuralNotClass4(BucklingAxis, inertia, dsd, Lcr, mp))
                {
					// A and Lamda must come from this same call: the curve for the chosen axis and
					// the slenderness for that same axis.
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					// Each calculation path makes the same check. When Phi >= Lamda >= 0, Phi^2 -
					// Lamda^2 cannot be negative, so Calculate gets a real root. Otherwise X stays
					// 0.
					if (Phi >= BuclSlend.Lamda)
                    {
						// Calculate takes Phi first and Lamda second, and swapping them would
						// change both the radicand and the divisor.
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			// A successful result is never above 1 because Calculate caps it, and 0 always means
			// that a stage was rejected.
			return X;
		}
		
		/// <summary>
		/// Rolled I-section overload; it differs from the one above only in the BucklingCurve
		/// constructor it calls.
		/// </summary>
		public static double CalculateFlexuralNotClass4(SectionAxis BucklingAxis,
		                                                SectionGeometryIRolled irolled,
		                                                SectionInertia inertia,
		                                                SectionDesignStressParams dsd,
		                                                double Lcr,
		                                                MaterialParams mp)
        {
			double X = 0;

			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, irolled, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Flexural slenderness is computed from inertia, design stresses, Lcr and
				// material; the geometry itself is not passed to it.
				if (BuclSlend.FlexuralNotClass4(BucklingAxis, inertia, dsd, Lcr, mp))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Same pipeline as the not-Class4 path. The difference is that slenderness also takes the
		/// effective inertia values, so slender sections get an Lamda based on their effective
		/// properties.
		/// </summary>
		public static double CalculateFlexuralClass4(SectionAxis BucklingAxis,
		                                             SectionGeometry section,
		                                             SectionInertia inertia,
                                                     SectionInertiaEff inef,
		                                             SectionDesignStressParams dsd,
		                                             double Lcr,
		                                             MaterialParams mp)
        {
			double X = 0;
			
			// Curve selection is the same as in the not-Class-4 path; Class 4 status changes only
			// the slenderness input.
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, section, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// The slenderness routine receives inef after the gross inertia, so it has both
				// sets of properties.
				if (BuclSlend.FlexuralClass4(BucklingAxis, inertia, inef, dsd, Lcr, mp))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateFlexuralClass4(SectionAxis BucklingAxis,
		                                             SectionGeometryIRolled irolled,
		                                             SectionInertia inertia,
                                                     SectionInertiaEff inef,
		                                             SectionDesignStressParams dsd,
		                                             double Lcr,
		                                             MaterialParams mp)
        {
			double X = 0;
			
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, irolled, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.FlexuralClass4(BucklingAxis, inertia, inef,dsd, Lcr, mp))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Torsional and torsional-flexural checks always read the buckling curve for the Z axis,
		/// whatever axis the section has. Only the slenderness call differs between the two modes.
		/// ym and Lcr are passed through to it.
		/// </summary>
		public static double CalculateTorsionalNotClass4(SectionGeometry section,
		                                                 SectionInertia inertia,
		                                                 SectionDesignStressParams dsd,
		                                                 MaterialParams mp,
		                                                 double ym,
		                                                 double Lcr)
        {
			double X = 0;
			
			// Kept in a local only to feed the curve constructor; nothing else in this method
			// reads it.
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, section, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Unlike the flexural call, neither an axis nor the geometry reaches the
				// slenderness; it works from inertia, stresses, material, ym and Lcr.
				if (BuclSlend.TorsionalNotClass4(inertia, dsd, mp, ym, Lcr))
                {
					// The Z-axis factor A is paired with the torsional Lamda here, so changing the
					// fixed axis above can change A and therefore Phi for this mode.
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateTorsionalNotClass4(SectionGeometryIRolled irolled,
		                                                 SectionInertia inertia,
		                                                 SectionDesignStressParams dsd,
		                                                 MaterialParams mp,
		                                                 double ym,
		                                                 double Lcr)
        {
			double X = 0;
			
			// Same fixed axis as the general overload, combined with the rolled curve constructor.
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, irolled, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.TorsionalNotClass4(inertia, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateTorsionalClass4(SectionGeometry section,
		                                              SectionInertia inertia,
		                                              SectionInertiaEff ineff,
		                                              SectionDesignStressParams dsd,
		                                              MaterialParams mp,
		                                              double ym,
		                                              double Lcr)
        {
			double X = 0;
			
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, section, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Class 4 torsional slenderness adds ineff after the gross inertia; the curve does
				// not use ineff.
				if (BuclSlend.TorsionalClass4(inertia, ineff, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateTorsionalClass4(SectionGeometryIRolled irolled,
		                                              SectionInertia inertia,
		                                              SectionInertiaEff ineff,
		                                              SectionDesignStressParams dsd,
		                                              MaterialParams mp,
		                                              double ym,
		                                              double Lcr)
        {
			double X = 0;
			
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, irolled, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.TorsionalClass4(inertia, ineff, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Same curve choice as the torsional check: the Z-axis curve, with torsional-flexural
		/// slenderness instead.
		/// </summary>
		public static double CalculateTorsionalFlexuralNotClass4(SectionGeometry section,
		                                                         SectionInertia inertia,
		                                                         SectionDesignStressParams dsd,
		                                                         MaterialParams mp,
		                                                         double ym,
		                                                         double Lcr)
        {
			double X = 0;
			
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, section, dsd);
			if (BuclCurve.A >= 0) {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Torsional-flexural slenderness takes the same inputs as the torsional one, so
				// this call is the only difference between the two modes.
				if (BuclSlend.TorsionalFlexuralNotClass4(inertia, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateTorsionalFlexuralNotClass4(SectionGeometryIRolled irolled,
		                                                         SectionInertia inertia,
		                                                         SectionDesignStressParams dsd,
		                                                         MaterialParams mp,
		                                                         double ym,
		                                                         double Lcr)
        {
			double X = 0;
			
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, irolled, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.TorsionalFlexuralNotClass4(inertia, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateTorsionalFlexuralClass4(SectionGeometry section,
		                                                      SectionInertia inertia,
		                                                      SectionInertiaEff ineff,
		                                                      SectionDesignStressParams dsd,
		                                                      MaterialParams mp,
		                                                      double ym,
		                                                      double Lcr)
        {
			double X = 0;
			
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, section, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Class 4 torsional-flexural slenderness, again with ineff placed after the gross
				// inertia.
				if (BuclSlend.TorsionalFlexuralClass4(inertia, ineff, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateTorsionalFlexuralClass4(SectionGeometryIRolled irolled,
		                                                      SectionInertia inertia,
		                                                      SectionInertiaEff ineff,
		                                                      SectionDesignStressParams dsd,
		                                                      MaterialParams mp,
		                                                      double ym,
		                                                      double Lcr)
        {
			double X = 0;
			
			SectionAxis BucklingAxis = SectionAxis.Z;
			BucklingCurve BuclCurve = new BucklingCurve(BucklingAxis, irolled, dsd);
			if (BuclCurve.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.TorsionalFlexuralClass4(inertia, ineff, dsd, mp, ym , Lcr))
                {
					double Phi = CalcFactor_phi(BuclCurve.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Lateral-torsional variant that takes an already computed critical moment Mcr. The LT
		/// curve depends only on the section, not on an axis or the design stresses. Class3 is
		/// passed on to the slenderness, which chooses the section modulus used against Mcr.
		/// </summary>
		public static double CalculateLateralTorsionalNotClass4(SectionGeometry section,
		                                                        SectionInertia inertia,
		                                                        SectionDesignStressParams dsd,
		                                                        double Mcr,
		                                                        bool Class3)
        {
			// Stays zero until the LT curve, the slenderness and the Phi check all pass.
			double X = 0;
			
			// The LT curve is built from geometry alone, so dsd and Class3 have no effect on A.
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(section);
			if (BuclCurveLT.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Mcr reaches the slenderness unchecked here, whereas the overloads that build Mcr
				// require it to be positive first; the slenderness result then decides whether
				// this case continues.
				if (BuclSlend.LateralTorsionalNotClass4(inertia, dsd, Mcr, Class3))
                {
					// The LT curve factor takes the place of the flexural one, and the Phi and chi
					// formulas are the same for every mode.
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateLateralTorsionalNotClass4(SectionGeometryIRolled irolled,
		                                                        SectionInertia inertia,
		                                                        SectionDesignStressParams dsd,
		                                                        double Mcr,
		                                                        bool Class3)
        {
			double X = 0;
			
			// Rolled geometry selects the LT curve; the slenderness call matches the general
			// overload.
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(irolled);
			if (BuclCurveLT.A >= 0)
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.LateralTorsionalNotClass4(inertia, dsd, Mcr, Class3))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Builds Mcr from the moment-distribution coefficients C1, C2 and C3, the effective-length
		/// factors k and kw, the span L, and the load-point and mono-symmetry offsets zg and zj.
		/// All of them must be set before Mcr.Mcr is read. A non-positive Mcr is rejected before
		/// the slenderness step, which divides by it.
		/// </summary>
		public static double CalculateLateralTorsionalNotClass4(SectionGeometry section,
		                                                        SectionInertia inertia,
		                                                        SectionDesignStressParams dsd,
		                                                        double C1, double C2, double C3,
		                                                        double k, double kw,
		                                                        MaterialParams mp,
		                                                        double L,
		                                                        double zg,
		                                                        double zj,
		                                                        bool Class3)
        {
			double X = 0;
			
			// Curve and Mcr are both set up before either is checked, and neither depends on the
			// other to be built.
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(section);
			// A fresh BucklingMcr for each call; all of its inputs below come from the arguments,
			// so no earlier setup carries over.
			BucklingMcr Mcr = new BucklingMcr();
			// Coefficients are copied as passed, with no range check in this method.
			Mcr.C1 = C1;
			Mcr.C2 = C2;
			Mcr.C3 = C3;
			// The same inertia object is later passed to the slenderness, so Mcr and Lamda use one
			// set of gross properties.
			Mcr.Inertia = inertia;
			Mcr.Material = mp;
			// k and kw affect only Mcr; the slenderness never receives them.
			Mcr.k = k;
			Mcr.kw = kw;
			// The span enters only through Mcr; no separate buckling length goes to
			// lateral-torsional slenderness.
			Mcr.L = L;
			Mcr.zg = zg;
			Mcr.zj = zj;			
			// Short-circuit order matters: the curve is checked first, and Mcr.Mcr is evaluated
			// only when the curve is valid.
			if ((BuclCurveLT.A >= 0) && (Mcr.Mcr > 0))
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Mcr.Mcr is read a second time here; nothing in this method changes its inputs
				// between the two reads.
				if (BuclSlend.LateralTorsionalNotClass4(inertia, dsd, Mcr.Mcr, Class3))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateLateralTorsionalNotClass4(SectionGeometryIRolled irolled,
		                                                        SectionInertia inertia,
		                                                        SectionDesignStressParams dsd,
		                                                        double C1, double C2, double C3,
		                                                        double k, double kw,
		                                                        MaterialParams mp,
		                                                        double L,
		                                                        double zg,
		                                                        double zj,
		                                                        bool Class3)
        {
			double X = 0;
			
			// Rolled-section LT curve; the BucklingMcr setup below matches the general overload
			// line for line.
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(irolled);
			BucklingMcr Mcr = new BucklingMcr();
			Mcr.C1 = C1;
			Mcr.C2 = C2;
			Mcr.C3 = C3;
			Mcr.Inertia = inertia;
			Mcr.Material = mp;
			Mcr.k = k;
			Mcr.kw = kw;
			Mcr.L = L;
			Mcr.zg = zg;
			Mcr.zj = zj;			
			if ((BuclCurveLT.A >= 0) && (Mcr.Mcr > 0))
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Class3 affects only this call; Mcr is built the same way whatever the flag.
				if (BuclSlend.LateralTorsionalNotClass4(inertia, dsd, Mcr.Mcr, Class3))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Class 4 lateral-torsional slenderness uses only the effective section properties and the
		/// computed Mcr. The gross inertia feeds Mcr alone, and there is no Class3 flag.
		/// </summary>
		public static double CalculateLateralTorsionalClass4(SectionGeometry section,
		                                                     SectionInertia inertia,
		                                                     SectionInertiaEff ineff,
		                                                     SectionDesignStressParams dsd,
		                                                     double C1, double C2, double C3,
		                                                     double k, double kw,
		                                                     MaterialParams mp,
		                                                     double L,
		                                                     double zg,
		                                                     double zj)
        {
			double X = 0;
			
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(section);
			BucklingMcr Mcr = new BucklingMcr();
			Mcr.C1 = C1;
			Mcr.C2 = C2;
			Mcr.C3 = C3;
			Mcr.Inertia = inertia;
			Mcr.Material = mp;
			Mcr.k = k;
			Mcr.kw = kw;
			Mcr.L = L;
			Mcr.zg = zg;
			Mcr.zj = zj;			
			// Same validity gate as the not-Class-4 coefficient path: A must not be negative and
			// Mcr must be strictly positive.
			if ((BuclCurveLT.A >= 0) && (Mcr.Mcr > 0))
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// The slenderness here takes three arguments, and if it rejects ineff or the Mcr
				// value, X stays 0.
				if (BuclSlend.LateralTorsionalClass4(ineff, dsd, Mcr.Mcr))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateLateralTorsionalClass4(SectionGeometryIRolled irolled,
		                                                     SectionInertia inertia,
		                                                     SectionInertiaEff ineff,
		                                                     SectionDesignStressParams dsd,
		                                                     double C1, double C2, double C3,
		                                                     double k, double kw,
		                                                     MaterialParams mp,
		                                                     double L,
		                                                     double zg,
		                                                     double zj)
        {
			double X = 0;
			
			// The general and rolled Class 4 LT overloads differ only in this constructor.
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(irolled);
			BucklingMcr Mcr = new BucklingMcr();
			Mcr.C1 = C1;
			Mcr.C2 = C2;
			Mcr.C3 = C3;
			Mcr.Inertia = inertia;
			Mcr.Material = mp;
			Mcr.k = k;
			Mcr.kw = kw;
			Mcr.L = L;
			Mcr.zg = zg;
			Mcr.zj = zj;			
			if ((BuclCurveLT.A >= 0) && (Mcr.Mcr > 0))
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.LateralTorsionalClass4(ineff, dsd, Mcr.Mcr))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Simplified form: C1, C2, C3, k and kw are left at whatever defaults BucklingMcr has.
		/// Only the span, the offsets, the inertia and the material are supplied.
		/// </summary>
		public static double CalculateLateralTorsionalNotClass4Simply(SectionGeometry section,
		                                                              SectionInertia inertia,
		                                                              SectionDesignStressParams dsd,
		                                                              MaterialParams mp,
		                                                              double L,
		                                                              double zg,
		                                                              double zj,
		                                                              bool Class3)
        {
			double X = 0;
			
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(section);
			BucklingMcr Mcr = new BucklingMcr();
			Mcr.Inertia = inertia;
			Mcr.Material = mp;
			Mcr.L = L;
			Mcr.zg = zg;
			Mcr.zj = zj;
			// Same gate as the full form: a valid LT curve and a positive Mcr before the
			// slenderness runs.
			if ((BuclCurveLT.A >= 0) && (Mcr.Mcr > 0))
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Class3 and the gross inertia go to the slenderness as in the non-simplified
				// path, so only the way Mcr is built differs.
				if (BuclSlend.LateralTorsionalNotClass4(inertia, dsd, Mcr.Mcr, Class3))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}

		public static double CalculateLateralTorsionalNotClass4Simply(SectionGeometryIRolled irolled,
		                                                              SectionInertia inertia,
		                                                              SectionDesignStressParams dsd,
		                                                              MaterialParams mp,
		                                                              double L,
		                                                              double zg,
		                                                              double zj,
		                                                              bool Class3)
        {
			double X = 0;
			
			// Rolled LT curve; otherwise the same as the general simplified overload.
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(irolled);
			BucklingMcr Mcr = new BucklingMcr();
			Mcr.Inertia = inertia;
			Mcr.Material = mp;
			Mcr.L = L;
			Mcr.zg = zg;
			Mcr.zj = zj;
			if ((BuclCurveLT.A >= 0) && (Mcr.Mcr > 0))
            {
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.LateralTorsionalNotClass4(inertia, dsd, Mcr.Mcr, Class3))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Simplified Class 4 form. It calls the static Mcr helper with the gross Iz, Iw and It
		/// instead of filling a BucklingMcr object. The effective properties are used only for the
		/// slenderness.
		/// </summary>
		public static double CalculateLateralTorsionalClass4Simply(SectionGeometry section,
		                                                           SectionInertia inertia,
		                                                           SectionInertiaEff ineff,
		                                                           SectionDesignStressParams dsd,
		                                                           MaterialParams mp,
		                                                           double L, double zg, double zj)
        {
			double X = 0;
			
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(section);
			// The arguments are positional: mp, L, Iz, Iw, It, zg, zj. Swapping Iw and It, or zg
			// and zj, would still compile but would give a different Mc.
			double Mc = BucklingMcr.CalculateMcrSimply(mp, L, inertia.Iz, inertia.Iw, inertia.It, zg, zj);
			
			// A zero or negative Mc, for example from a zero span or zero inertia, leaves X at 0.
			if ((BuclCurveLT.A >= 0) && (Mc > 0))
			{
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				// Mc is computed once and held in a local, unlike the BucklingMcr paths, which
				// read the property twice.
				if (BuclSlend.LateralTorsionalClass4(ineff, dsd, Mc))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		public static double CalculateLateralTorsionalClass4Simply(SectionGeometryIRolled irolled,
		                                                           SectionInertia inertia,
		                                                           SectionInertiaEff ineff,
		                                                           SectionDesignStressParams dsd,
		                                                           MaterialParams mp,
		                                                           double L, double zg, double zj)
        {
			double X = 0;
			
			BucklingCurveLT BuclCurveLT = new BucklingCurveLT(irolled);
			// Same static Mcr call as the general overload; the geometry type affects only the LT
			// curve.
			double Mc = BucklingMcr.CalculateMcrSimply(mp, L, inertia.Iz, inertia.Iw, inertia.It, zg, zj);
			
			if ((BuclCurveLT.A >= 0) && (Mc > 0))
			{
				BucklingSlenderness BuclSlend = new BucklingSlenderness();
				if (BuclSlend.LateralTorsionalClass4(ineff, dsd, Mc))
                {
					double Phi = CalcFactor_phi(BuclCurveLT.A, BuclSlend.Lamda);
					if (Phi >= BuclSlend.Lamda)
                    {
						X = Calculate(Phi, BuclSlend.Lamda);
					}
				}
			}
			
			return X;
		}
		
		/// <summary>
		/// Imperfection-adjusted factor: Phi = 0.5 * (1 + a * (Lamda - 0.2) + Lamda^2). Example: a
		/// = 0.34, Lamda = 1.0 gives 0.5 * (1 + 0.272 + 1.0) = 1.136. Below Lamda = 0.2 the
		/// imperfection term turns negative, so Phi can fall under Lamda^2.
		/// </summary>
		public static double CalcFactor_phi(double a, double Lamda)
		{
			// For a >= 0 and Lamda >= 0.2, Phi - Lamda = 0.5 * ((Lamda - 1)^2 + a * (Lamda - 0.2))
			// is never negative, so the callers' Phi >= Lamda check can only fail below Lamda =
			// 0.2.
			double Y = Lamda * Lamda;
			// At Lamda = 0.2 the imperfection term vanishes whatever a is, giving Phi = 0.5 * (1 +
			// 0.04) = 0.52.
			double Z = a * (Lamda - 0.2) + Y;
			
			// With a = 0.49 and Lamda = 2.0, Z = 0.49 * 1.8 + 4 = 4.882, so Phi = 2.941.
			return 0.5 * (1 + Z);
		}
		
		/// <summary>
		/// Reduction factor X = 1 / (Phi + sqrt(Phi^2 - Lamda^2)), capped at 1. With Phi = 1.136
		/// and Lamda = 1.0, sqrt(1.2905 - 1.0) is about 0.539, so X is about 1 / 1.675 = 0.597. A
		/// negative radicand returns 0 instead of NaN, and callers read 0 as failure.
		/// </summary>
		public static double Calculate(double Phi, double Lamda)
		{
			double X = 0;
			
			// T = 0 means Phi and Lamda have equal magnitude; with a = 0 and Lamda = 1, Phi = 1, T
			// = 0 and X = 1 / 1 = 1.
			double T = (Phi * Phi) - (Lamda * Lamda);
			// This is the only input check in Calculate; the Phi >= Lamda test is made by the
			// callers.
			if (T < 0) return X;

			// Continuing the a = 0.49, Lamda = 2.0 example: T = 8.6495 - 4 = 4.6495, its root is
			// about 2.156, so X is about 1 / 5.097 = 0.196.
			X = 1 / (Phi + Math.Sqrt(T));
			// At small slenderness the formula gives values above 1, for example Lamda = 0.1 with
			// a = 0.34. The cap keeps the factor from exceeding full resistance.
			if (X > 1) X = 1;
			
			// The Lamda = 0.2 case lands exactly on the cap: Phi = 0.52, T = 0.2704 - 0.04 =
			// 0.2304, the root is 0.48, and X = 1 / 1.0 = 1.
			return X;
		}
	}	
}

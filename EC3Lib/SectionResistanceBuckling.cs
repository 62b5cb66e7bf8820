/*
 * Each computing method builds a fresh BucklingReductionFactor, runs its matching method with the
 * caller's inputs, reads F.Value, and turns it into a resistance only when it is positive, else
 * returns 0. The member checks (flexural, torsional, torsional-flexural) scale by gross area for
 * class 1 to 3 and by effective area for class 4. Lateral-torsional checks scale by a section
 * modulus. Overloads taking a general SectionGeometry either pass it to the factor's general
 * overload or cast it to SectionGeometryIRolled. No state is kept between calls, so one instance
 * can serve any sequence of checks.
 */
using System.Windows;

namespace EC3Lib
{
    /// <summary>
    /// Turns buckling reduction factors into design resistances: chi times area or modulus times fy
    /// over gammaM1.
    /// </summary>
    public class SectionResistanceBuckling
    {
        /// <summary>
        /// No fields exist, so construction sets nothing up and no call depends on an earlier one.
        /// </summary>
        public SectionResistanceBuckling() { }

        // RESISTANCE TO FLEXURAL BUCKLING - CLASS 1, 2 and 3
        public double FlexuralNotClass4(SectionAxis BucklingAxis,
                                        SectionGeometry section,
                                        SectionInertia inertia,
                                        SectionDesignStressParams dsd,
                                        double Lcr, MaterialParams mp)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // The factor is computed for the chosen axis; Lcr goes in before mp here, matching
            // this method's own parameter order.
            F.FlexuralNotClass4(BucklingAxis, section, inertia, dsd, Lcr, mp);
            // A factor of zero or below yields zero resistance rather than a negative value.
            if(F.Value > 0)
                NbRd = F.Value * inertia.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }

        // RESISTANCE TO FLEXURAL BUCKLING - CLASS 4
        public double FlexuralClass4(SectionAxis BucklingAxis, SectionGeometry section,
                              SectionInertia inertia, SectionInertiaEff inef,
                              SectionDesignStressParams dsd, double Lcr, MaterialParams mp)
        {
            // The cast gives the argument the static type SectionGeometryIRolled, so the I-rolled
            // overload is chosen at compile time; any geometry that is not I-rolled arrives there
            // as null.
            double NbRd = FlexuralClass4(BucklingAxis, section as SectionGeometryIRolled,
                                inertia, inef, dsd, Lcr, mp);
            return (NbRd);
        }
        /// <summary>
        /// Class 4 flexural resistance uses the effective area from inef instead of the gross area.
        /// </summary>
        public double FlexuralClass4(SectionAxis BucklingAxis, SectionGeometryIRolled irolled,
                              SectionInertia inertia, SectionInertiaEff inef,
                              SectionDesignStressParams dsd, double Lcr, MaterialParams mp)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            F.FlexuralClass4(BucklingAxis, irolled, inertia, inef, dsd, Lcr, mp);
            // For example chi 0.7, inef.A 4200, fy 355 and gammaM1 1.0 give 0.7 * 4200 * 355 =
            // 1043700.
            if(F.Value > 0)
                NbRd = F.Value * inef.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }

        // DETERMINE RESISTANCE TO TORSIONAL BUCKLING - CLASS 1, 2, 3
        public double TorsionalNotClass4(SectionGeometry section, SectionInertia inertia,
                                  SectionDesignStressParams dsd, double Lcr,
                                  MaterialParams mp, double ym)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // The reduction factor takes mp, ym and Lcr in that order, unlike this method's Lcr,
            // mp, ym; keep the mapping when editing the call.
            F.TorsionalNotClass4(section, inertia, dsd, mp, ym, Lcr);
            if(F.Value > 0)
                NbRd = F.Value * inertia.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }
        /// <summary>
        /// Same calculation as the general overload, but the I-rolled overload of the reduction
        /// factor is chosen at compile time by the argument type.
        /// </summary>
        public double TorsionalNotClass4(SectionGeometryIRolled irolled, SectionInertia inertia,
                                  SectionDesignStressParams dsd, double Lcr,
                                  MaterialParams mp, double ym)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // Passing irolled binds to the factor's I-rolled overload; the resistance step is the
            // same as in the general overload.
            F.TorsionalNotClass4(irolled, inertia, dsd, mp, ym, Lcr);
            if(F.Value > 0)
                NbRd = F.Value * inertia.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }

        // DETERMINE RESISTANCE TO TORSIONAL BUCKLING - CLASS 4
        public double TorsionalClass4(SectionGeometry section, SectionInertia inertia,
                              SectionInertiaEff ineff, SectionDesignStressParams dsd,
                              double Lcr, MaterialParams mp, double ym)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // Unlike the class 4 flexural and torsional-flexural overloads, the general section is
            // not cast here but goes to the factor's general class 4 overload.
            F.TorsionalClass4(section, inertia, ineff, dsd, mp, ym, Lcr);
            if(F.Value > 0)
                NbRd = F.Value * ineff.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }
        /// <summary>
        /// Like the general class 4 overload, the resistance uses the effective area ineff.A rather
        /// than the gross area.
        /// </summary>
        public double TorsionalClass4(SectionGeometryIRolled irolled, SectionInertia inertia,
                              SectionInertiaEff ineff, SectionDesignStressParams dsd,
                              double Lcr, MaterialParams mp, double ym)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            F.TorsionalClass4(irolled, inertia, ineff, dsd, mp, ym, Lcr);
            if(F.Value > 0)
                NbRd = F.Value * ineff.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }

        // DETERMINE RESISTANCE TO TORSIONAL-FLEXURAL BUCKLING - CLASS 1, 2, 3
        public double TorsionalFlexuralNotClass4(SectionGeometry section, SectionInertia inertia,
                                          SectionDesignStressParams dsd, double Lcr,
                                          MaterialParams mp, double ym)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // Torsional-flexural class 1 to 3 has only this general-section overload; the factor
            // receives mp, ym, Lcr in that order.
            F.TorsionalFlexuralNotClass4(section, inertia, dsd, mp, ym, Lcr);
            if(F.Value > 0)
                NbRd = F.Value * inertia.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }

        // DETERMINE RESISTANCE TO TORSIONAL-FLEXURAL BUCKLING - CLASS 4
        public double TorsionalFlexuralClass4(SectionGeometry section, SectionInertia inertia,
                              SectionInertiaEff ineff, SectionDesignStressParams dsd,
                              double Lcr, MaterialParams mp, double ym)
        {
            // The cast sends every geometry to the I-rolled overload below; a non-I-rolled section
            // reaches it as null.
            double NbRd = TorsionalFlexuralClass4(section as SectionGeometryIRolled,
                                 inertia, ineff, dsd, Lcr, mp, ym);
            return (NbRd);
        }
        public double TorsionalFlexuralClass4(SectionGeometryIRolled irolled, SectionInertia inertia,
                              SectionInertiaEff ineff, SectionDesignStressParams dsd,
                              double Lcr, MaterialParams mp, double ym)
        {
            double NbRd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            F.TorsionalFlexuralClass4(irolled, inertia, ineff, dsd, mp, ym, Lcr);
            if(F.Value > 0)
                NbRd = F.Value * ineff.A * dsd.fy / dsd.gammaM1;
            return NbRd;
        }

        // LATERAL TORSIONAL BUCKLING - CLASS 1, 2, 3
        public double LateralTorsionalNotClass4(SectionGeometry section, SectionInertia inertia,
                                         SectionDesignStressParams dsd,
                                         double C1, double C2, double C3, double k,
                                         double kw, MaterialParams mp, double L,
                                         double zg, double zj, bool Class3)
        {
            double Mrd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // C1, C2, C3, k and kw go through unchanged, and Class3 goes to the factor as well as
            // choosing the modulus below.
            F.LateralTorsionalNotClass4(section, inertia, dsd, C1, C2, C3, k, kw, mp,
                          L, zg, zj, Class3);
            if(F.Value > 0)
            {
                double Wy;
                // True selects the elastic modulus Wely, false the plastic modulus Wply, so one
                // flag governs both the factor and the modulus.
                if (Class3)
                    Wy = inertia.Wely;
                else
                    Wy = inertia.Wply;
                // For example chi 0.9, Wply 500000, fy 235 and gammaM1 1.0 give 105750000.
                Mrd = F.Value * Wy * dsd.fy / dsd.gammaM1;
            }
            return Mrd;
        }
        public double LateralTorsionalNotClass4(SectionGeometryIRolled irolled, SectionInertia inertia,
                                         SectionDesignStressParams dsd,
                                         double C1, double C2, double C3, double k,
                                         double kw, MaterialParams mp, double L,
                                         double zg, double zj, bool Class3)
        {
            double Mrd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // Passing irolled binds to the factor's I-rolled lateral-torsional overload; the
            // modulus choice below repeats the general overload.
            F.LateralTorsionalNotClass4(irolled, inertia, dsd, C1, C2, C3, k, kw, mp,
                          L, zg, zj, Class3);
            if(F.Value > 0)
            {
                double Wy;
                if (Class3)
                    Wy = inertia.Wely;
                else
                    Wy = inertia.Wply;
                // For example chi 0.75, Wely 400000, fy 355 and gammaM1 1.1 give 0.75 * 400000 *
                // 355 / 1.1, about 96818181.8.
                Mrd = F.Value * Wy * dsd.fy / dsd.gammaM1;
            }
            return Mrd;
        }

        // LATERAL TORSIONAL BUCKLING - CLASS 4
        public double LateralTorsionalClass4(SectionGeometryIRolled irolled, SectionInertia inertia,
                                      SectionInertiaEff ineff, SectionDesignStressParams dsd,
                                      double C1, double C2, double C3, double k,
                                      double kw, MaterialParams mp, double L,
                                      double zg, double zj, bool Class3)
        {
            // Class 4 lateral-torsional buckling has only this I-rolled overload; the
            // general-section Simply overload reaches it through a cast.
            double Mrd = 0;
            BucklingReductionFactor F = new BucklingReductionFactor();
            // Class3 is not forwarded to the reduction factor and does not change the modulus; the
            // effective Wy is always used.
            F.LateralTorsionalClass4(irolled, inertia, ineff, dsd, C1, C2, C3, k, kw,
                          mp, L, zg, zj);
            if(F.Value > 0)
            {
                double Wef = ineff.Wy;
                // Zero resistance is returned unless the effective modulus is positive.
                if(Wef > 0)
                    Mrd = F.Value * Wef * dsd.fy / dsd.gammaM1;
            }
            return Mrd;
        }

        // LATERAL TORSIONAL BUCKLING SIMPLY SUPPORTED - CLASS 1, 2, 3
        public double LateralTorsionalNotClass4Simply(SectionGeometry section, SectionInertia inertia,
                                                     SectionDesignStressParams dsd,
                                                     MaterialParams mp, double L, double zg,
                                                     double zj, bool Class3)
        {
            // Setting C1, C2, C3, k and kw all to 1.0 makes the result equal to the full method
            // called with those five factors at 1.0.
            double Mrd = LateralTorsionalNotClass4(section, inertia, dsd,
                                                   1.0, 1.0, 1.0, 1.0, 1.0, mp,
                                                   L, zg, zj, Class3);
            return (Mrd);
        }
        public double LateralTorsionalNotClass4Simply(SectionGeometryIRolled irolled, SectionInertia inertia,
                                                     SectionDesignStressParams dsd,
                                                     MaterialParams mp, double L, double zg,
                                                     double zj, bool Class3)
        {
            // Same defaults as the general Simply overload, but the argument type routes to the
            // I-rolled lateral-torsional overload.
            double Mrd = LateralTorsionalNotClass4(irolled, inertia, dsd,
                                                   1.0, 1.0, 1.0, 1.0, 1.0, mp,
                                                   L, zg, zj, Class3);
            return (Mrd);
        }

        // LATERAL TORSIONAL BUCKLING SIMPLY SUPPORTED - CLASS 4
        public double LateralTorsionalClass4Simply(SectionGeometry section, SectionInertia inertia,
                                                  SectionInertiaEff ineff, SectionDesignStressParams dsd,
                                                  MaterialParams mp, double L, double zg, double zj,
                                                  bool Class3)
        {
            // A section that is not I-rolled becomes null here.
            double Mrd = LateralTorsionalClass4Simply(section as SectionGeometryIRolled,
                            inertia, ineff, dsd, mp, L, zg, zj, Class3);
            return(Mrd);
        }
        public double LateralTorsionalClass4Simply(SectionGeometryIRolled irolled, SectionInertia inertia,
                                                  SectionInertiaEff ineff, SectionDesignStressParams dsd,
                                                  MaterialParams mp, double L, double zg, double zj,
                                                  bool Class3)
        {
            // The five coefficients become 1.0; Class3 is handed on, but LateralTorsionalClass4
            // neither forwards it nor uses it, so it does not change the result.
            double Mrd = LateralTorsionalClass4(irolled, inertia, ineff, dsd,
                                                1.0, 1.0, 1.0, 1.0, 1.0, mp,
                                                L, zg, zj, Class3);
            return (Mrd);
        }
    }
}

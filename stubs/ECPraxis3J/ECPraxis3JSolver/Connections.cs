// Stand-in for the connection library's ECPraxis3JSolver.dll: the eight connection classes, their Data and Outputs.
// Calculate is no connection solver: it gives each load case one bolt check (see BoltCheck).
using System;
using System.Collections;
using System.Collections.Generic;
using UILibrary;

namespace ECPraxis3JSolver
{
    [Serializable]
    public class ComboOutput
    {
        public string ID;
        public double Force, Resistance;
        public bool ComboFails;
    }

    [Serializable]
    public abstract class ConnectionBase
    {
        public ArrayList LoadCases = new ArrayList();
        public string ConnectionName, ProjectName;
        internal abstract object DataObject { get; }
        internal abstract IEnumerable<ComboOutput> Results { get; }
    }

    [Serializable]
    public abstract class SolverConnection<TData, TOut> : ConnectionBase where TData : new() where TOut : ComboOutput, new()
    {
        public TData Data = new TData();
        public List<TOut> Outputs = new List<TOut>();
        internal override object DataObject { get { return Data; } }
        internal override IEnumerable<ComboOutput> Results { get { return Outputs; } }

        // The bolts that carry the joint's force and how many there are.
        protected abstract Boltvalues Bolts { get; }
        protected abstract int BoltCount { get; }
        protected abstract double GamaM2 { get; }

        public void Calculate()
        {
            Outputs = new List<TOut>();
            foreach (object lc in LoadCases)
            {
                var o = new TOut { ID = BoltCheck.ID(lc), Force = BoltCheck.Force(lc) };
                o.Resistance = BoltCheck.Resistance(Bolts, BoltCount, GamaM2);
                o.ComboFails = o.Force > o.Resistance;
                Outputs.Add(o);
            }
        }
    }

    // One check for every connection: the resultant of the load case's axial and shear forces (kN)
    // against the shear resistance of the bolt group, n * alpha_v * fub * As / gamaM2 (EN 1993-1-8, table 3.4).
    public static class BoltCheck
    {
        public static string ID(object lc) { return (string)lc.GetType().GetField("ID").GetValue(lc); }

        public static double Force(object lc)
        {
            if (lc is LoadCaseV v) return Math.Abs(v.Ved);
            if (lc is LoadCaseN n) return Math.Max(Math.Abs(n.N1), Math.Abs(n.N2));
            if (lc is LoadCaseMNV m) return Hypot(m.Ned, m.Ved);
            if (lc is LoadCase_10 t) return Hypot(t.Nright, t.Vright);
            if (lc is LoadCase_biaxial b) return Math.Sqrt(b.P * b.P + b.V2 * b.V2 + b.V3 * b.V3);
            throw new ArgumentException("unknown load case " + lc);
        }

        static double Hypot(double a, double b) { return Math.Sqrt(a * a + b * b); }

        public static double Resistance(Boltvalues bolt, int count, double gamaM2)
        {
            double area = bolt.BoltEffectiveArea > 0 ? bolt.BoltEffectiveArea : bolt.BoltArea;
            double alpha = (bolt.Quality == "4.6" || bolt.Quality == "5.6" || bolt.Quality == "8.8") ? 0.6 : 0.5;
            if (count <= 0 || gamaM2 <= 0) return 0;
            return count * alpha * bolt.fub * area / gamaM2 / 1000.0;
        }

        public static int Count(PlateBoltsValues p) { return p.Rows * p.Columns; }
        public static int Count(EndplateBoltsvalues p) { return p.RowsUp * p.ColumnsUp + p.RowsBeside * p.ColumnsBeside + p.RowsBelow * p.ColumnsBelow; }
        public static int Count(BaseplateBoltsvalues p) { return p.RowsUp * p.ColumnsUp + p.RowsBeside * p.ColumnsBeside + p.RowsBelow * p.ColumnsBelow; }
    }

    [Serializable] public class BeamColumnDoubleCleatOutputs : ComboOutput { }
    [Serializable] public class BeamColumnPlateOutputs : ComboOutput { }
    [Serializable] public class BeamOnBeamOutputs : ComboOutput { }
    [Serializable] public class FlangeWebPlatesBeamsOutputs : ComboOutput { }
    [Serializable] public class EndPlateBeamColumnOutputs : ComboOutput { }
    [Serializable] public class EndPlateBeamSplicesOutputs : ComboOutput { }
    [Serializable] public class ColumnBasePlateOutputs : ComboOutput { }
    [Serializable] public class BracingOutputs : ComboOutput { }

    [Serializable]
    public class BeamColumnDoubleCleatData
    {
        public Membervalues Beam = new Membervalues(), Column = new Membervalues();
        public LegChannelvalues LegChannel = new LegChannelvalues();
        public PlateBoltsValues BoltsOnColumn = new PlateBoltsValues(), BoltsOnBeam = new PlateBoltsValues();
        public Boltvalues Bolts = new Boltvalues();
        public double gamaM0, gamaM2;
    }

    [Serializable]
    public class BeamColumnDoubleCleatConnection : SolverConnection<BeamColumnDoubleCleatData, BeamColumnDoubleCleatOutputs>
    {
        public bool ConnectionOnFlange, BoltedConnectionOnBeam;
        public double a;
        protected override Boltvalues Bolts { get { return Data.Bolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.BoltsOnBeam); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class BeamColumnPlateData
    {
        public Membervalues Beam = new Membervalues(), Column = new Membervalues();
        public PlateBoltsValues Plate = new PlateBoltsValues();
        public Boltvalues Bolts = new Boltvalues();
        public bool HollowRectSection;
        public double a, gamaM0, gamaM2;
    }

    [Serializable]
    public class BeamColumnPlateConnection : SolverConnection<BeamColumnPlateData, BeamColumnPlateOutputs>
    {
        protected override Boltvalues Bolts { get { return Data.Bolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.Plate); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class BeamOnBeamData
    {
        public Membervalues SecBeam = new Membervalues(), MainBeam = new Membervalues();
        public LegChannelvalues Legchannel = new LegChannelvalues();
        public PlateBoltsValues BoltsOnMain = new PlateBoltsValues(), BoltsOnSec = new PlateBoltsValues();
        public Boltvalues Bolts = new Boltvalues();
        public double gamaM0, gamaM2;
    }

    [Serializable]
    public class BeamOnBeamConnection : SolverConnection<BeamOnBeamData, BeamOnBeamOutputs>
    {
        public double u, r, c, w;
        protected override Boltvalues Bolts { get { return Data.Bolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.BoltsOnSec); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class FlangeWebPlatesBeamsData
    {
        public Membervalues Beam = new Membervalues();
        public PlateBoltsValues WebPlate = new PlateBoltsValues(), FlangePlate = new PlateBoltsValues();
        public Boltvalues WebBolts = new Boltvalues(), FlangeBolts = new Boltvalues();
        public bool LeftWelds;
        public double gap, aplate_web, bplate_web, tplate_web, aplate_flange, bplate_flange, tplate_flange, afl, aw, gamaM0, gamaM2;
    }

    [Serializable]
    public class FlangeWebPlatesBeamsConnection : SolverConnection<FlangeWebPlatesBeamsData, FlangeWebPlatesBeamsOutputs>
    {
        protected override Boltvalues Bolts { get { return Data.WebBolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.WebPlate); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class EndPlateBeamColumnData
    {
        public Membervalues BeamLeft = new Membervalues(), BeamRight = new Membervalues(), Column = new Membervalues();
        public Membervalues HaunchLeft = new Membervalues(), HaunchRight = new Membervalues();
        public EndplateBoltsvalues EndPlateLeft = new EndplateBoltsvalues(), EndPlateRight = new EndplateBoltsvalues();
        public Boltvalues BoltsLeft = new Boltvalues(), BoltsRight = new Boltvalues();
        public bool Left_Connection, Lateral_Unbraced_Frame, Stiffener_over, Stiffener_below, No_Upper_Floor, CheckRotationalCapacity,
            Haunch_right, Haunch_left, Stiffener_beam_right, Stiffener_beam_left, BackingPlateDown_right, BackingPlateUp_right,
            BackingPlateDown_left, BackingPlateUp_left, UseOfColumnWebPlates;
        public double Lb_right, Lb_left, Esteel, fy_stiff, bst, tst, ast_web_col, gamaM0, gamaM2, dist_st_fbeam, Extend_col_over_fbeam,
            dist_stiffeners, fy_stiff_beam_right, fy_stiff_beam_left, tst_beam_right, tst_beam_left, bst_beam_right, bst_beam_left,
            degrees_right, degrees_left, Theta_right, Theta_left, ah_fcol_right, ah_fcol_left, abp1_right, abp1_left, abp2_right, abp2_left,
            hbp, bbp, tbp, ebp, h_haunch_right, h_haunch_left, ls, bs, ts, aColumnWebPlates;
    }

    [Serializable]
    public class EndPlateBeamColumnConnection : SolverConnection<EndPlateBeamColumnData, EndPlateBeamColumnOutputs>
    {
        protected override Boltvalues Bolts { get { return Data.BoltsRight; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.EndPlateRight); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class EndPlateBeamSplicesData
    {
        public Membervalues Beam = new Membervalues(), Haunch = new Membervalues();
        public EndplateBoltsvalues EndPlate = new EndplateBoltsvalues();
        public Boltvalues Bolts = new Boltvalues();
        public bool HollowRectSection, Stiffener_beam, UseOfHaunch;
        public double degrees, gamaM0, gamaM2, fy_stiff_beam, tst_beam, bst_beam, Theta, ah_fcol, afl, aw;
    }

    [Serializable]
    public class EndPlateBeamSplicesConnection : SolverConnection<EndPlateBeamSplicesData, EndPlateBeamSplicesOutputs>
    {
        protected override Boltvalues Bolts { get { return Data.Bolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.EndPlate); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class ColumnBasePlateData
    {
        public Membervalues Column = new Membervalues();
        public BaseplateBoltsvalues BasePlate = new BaseplateBoltsvalues();
        public Boltvalues Bolts = new Boltvalues();
        public bool UseOfStiffeners_yy, UseOfStiffeners_zz, LinearAnchorage, HighBondSteel, LateralUnbraced, CentralizePlateOnFooting;
        public string ConcreteQuality, GroutQuality, ReinSteelQuality, StiffenersSteelQuality;
        public double hf, af, bf, ar, br, degreesxy, dbarx, dbary, Es, gama_c, gamaM0, gamaM2, hst, Lc, tst, afl, aw, tg, ast_flange, ast_plate;
    }

    [Serializable]
    public class ColumnBasePlateConnection : SolverConnection<ColumnBasePlateData, ColumnBasePlateOutputs>
    {
        protected override Boltvalues Bolts { get { return Data.Bolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.BasePlate); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }

    [Serializable]
    public class BracingData
    {
        public bool Type1, Type1b, Type2, Type3, DuctilityDesign, WeldedConnection;
        public Membervalues Beam = new Membervalues(), Column = new Membervalues();
        public Sectionsvalues Brace = new Sectionsvalues();
        public PlateBoltsValues Plate = new PlateBoltsValues();
        public Boltvalues Bolts = new Boltvalues();
        public double t, s1, s2, Angle, gamaM0, gamaM2, acd, a, a2;
    }

    [Serializable]
    public class BracingConnection : SolverConnection<BracingData, BracingOutputs>
    {
        protected override Boltvalues Bolts { get { return Data.Bolts; } }
        protected override int BoltCount { get { return BoltCheck.Count(Data.Plate); } }
        protected override double GamaM2 { get { return Data.gamaM2; } }
    }
}

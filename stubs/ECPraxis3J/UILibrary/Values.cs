// Stand-in for the connection library's UILibrary.dll: the value classes and load-case classes ECPraxis3JForEtabs fills and reads.
using System;

namespace UILibrary
{
    [Serializable]
    public abstract class Values
    {
        // Copies every field of this object onto the target (same class).
        protected void CopyFields(Values target)
        {
            foreach (var f in GetType().GetFields()) f.SetValue(target, f.GetValue(this));
        }
    }

    [Serializable]
    public class Membervalues : Values
    {
        public bool Welded, isI, isH, isO, isO2;
        public string SteelQuality, SectionName;
        public double fy, fu, h, b, tf, tw, d, t, r, c, Area, Iy, Iz, Wely, Welz, Wply, Wplz, Iradiusy, Iradiusz;
        public void CopyTo(Membervalues target) { CopyFields(target); }
    }

    [Serializable]
    public class Sectionsvalues : Values
    {
        public bool Welded, L, L2, U, U2, RHS, CHS;
        public string SteelQuality, SectionName;
        public double fy, fu, h, b, tf, tw, d, t;
    }

    [Serializable]
    public class Boltvalues : Values
    {
        public string Type, Quality;
        public bool OversizeHoles;
        public double fyb, fub, d, d0, tn, th, dn, dw, BoltEffectiveArea, tw, BoltArea;
        public void CopyTo(Boltvalues target) { CopyFields(target); }
    }

    [Serializable]
    public class LegChannelvalues : Values
    {
        public bool Welded;
        public string SteelQuality, SectionName;
        public double fy, fu, L, d, b, t, Area, Iy, Iz, Iradiusy, Iradiusz, Wply, Wplz;
    }

    [Serializable]
    public class PlateBoltsValues : Values
    {
        public bool PlateDimsEnabled, SymmetricHor, SymmetricVer;
        public string SteelQuality;
        public int Rows, Columns;
        public double width, height, thickness, fy, fu, e1, e1tonos, e2, e2tonos;
        public void CopyTo(PlateBoltsValues target) { CopyFields(target); }

        // Turns the plate a quarter: width and height, rows and columns, and the edge distances change places.
        public void ReverseDims()
        {
            double w = width; width = height; height = w;
            int n = Rows; Rows = Columns; Columns = n;
            double e = e1; e1 = e2; e2 = e;
            e = e1tonos; e1tonos = e2tonos; e2tonos = e;
        }
    }

    [Serializable]
    public class EndplateBoltsvalues : Values
    {
        public bool isI, isH, isO, isO2;
        public string SteelQuality;
        public int RowsUp, ColumnsUp, RowsBeside, ColumnsBeside, RowsBelow, ColumnsBelow;
        public double h_over, height, width, thickness, hcolumn, tfcolumn, fy, fu, e1, e2up, e2tonosup, e2beside, e2tonosbeside, e2below, e2tonosbelow;
        public void CopyTo(EndplateBoltsvalues target) { CopyFields(target); }
    }

    [Serializable]
    public class BaseplateBoltsvalues : Values
    {
        public bool isI, isH, isO, isO2, SymmetricHor, SymmetricVer;
        public string SteelQuality;
        public int RowsUp, ColumnsUp, RowsBeside, ColumnsBeside, RowsBelow, ColumnsBelow;
        public double h_over, b_over, height, width, thickness, hcolumn, bcolumn, tfcolumn, fy, fu, e1, e1tonos, e2up, e2tonosup, e2beside, e2tonosbeside, e2below, e2tonosbelow;
        public void CopyTo(BaseplateBoltsvalues target) { CopyFields(target); }
    }

    // Load cases: forces in kN, moments in kNm.
    [Serializable]
    public class LoadCaseV
    {
        public string ID; public double Ved;
        public LoadCaseV(string ID, double Ved) { this.ID = ID; this.Ved = Ved; }
    }

    [Serializable]
    public class LoadCaseMNV
    {
        public string ID; public double Ned, Ved, Med;
        public LoadCaseMNV(string ID, double Ned, double Ved, double Med) { this.ID = ID; this.Ned = Ned; this.Ved = Ved; this.Med = Med; }
    }

    [Serializable]
    public class LoadCase_10
    {
        public string ID; public double Ncol, Vcol, Mcol, Nleft, Vleft, Mleft, Nright, Vright, Mright;
        public LoadCase_10(string ID, double Ncol, double Vcol, double Mcol, double Nleft, double Vleft, double Mleft, double Nright, double Vright, double Mright)
        {
            this.ID = ID; this.Ncol = Ncol; this.Vcol = Vcol; this.Mcol = Mcol; this.Nleft = Nleft; this.Vleft = Vleft; this.Mleft = Mleft;
            this.Nright = Nright; this.Vright = Vright; this.Mright = Mright;
        }
    }

    [Serializable]
    public class LoadCase_biaxial
    {
        public string ID; public double P, V3, V2, M3, M2;
        public LoadCase_biaxial(string ID, double P, double V3, double V2, double M3, double M2) { this.ID = ID; this.P = P; this.V3 = V3; this.V2 = V2; this.M3 = M3; this.M2 = M2; }
    }

    [Serializable]
    public class LoadCaseN
    {
        public string ID; public double N1, N2;
        public LoadCaseN(string ID, double N1, double N2) { this.ID = ID; this.N1 = N1; this.N2 = N2; }
    }
}

/*
 * Describes plate-built cross-sections and derives their section properties. SectionGeometry is
 * the base, with a Valid that returns false and shear areas of 0. SectionGeometryI adds the web
 * thickness and a d/tw ratio built on an overridable Get_d. SectionGeometryIWelded adds web
 * height, top and bottom flange widths and thicknesses, and aw, and computes area, centroid,
 * second moments, It, Iw, elastic and plastic moduli and shear areas. Heights are measured from
 * the underside of the lower flange (bi, ti), and the single-value properties return -1 for
 * invalid geometry.
 */
using System;

namespace EC3Lib
{
    public class SectionGeometry : ICloneable
    {
        public SectionGeometry() { }
        public virtual object Clone() { return new SectionGeometry(); }

        public virtual bool Valid() { return false; }
        public virtual double Avy(SectionInertia inertia, SectionDesignStressParams dsp) { return 0; }

        public virtual double Avz(SectionInertia inertia, SectionDesignStressParams dsp) { return 0; }
    }


    /// <summary>
    /// Clase que recoge los datos geométricos de una sección en I
    /// </summary>
    public class SectionGeometryI : SectionGeometry
    {
        double m_tw;
        public SectionGeometryI() { }

        public SectionGeometryI(double tw) { m_tw = tw; }
        public SectionGeometryI(SectionGeometryI data) { m_tw = data.tw; }

        public double tw { get { return m_tw; } set { m_tw = value; } }
        /// <summary>
        /// Returns 0 for a non-positive tw. Otherwise it calls the virtual Get_d, so a derived
        /// class's d is used; the base Get_d of 0 gives 0.
        /// </summary>
        public double d_tw { get { if (m_tw <= 0) return 0; return Get_d() / m_tw; } }

        /// <summary>
        /// Overrides the base Clone, so a call made through the base type or the interface
        /// returns a copy of this section.
        /// </summary>
        public override object Clone() { return new SectionGeometryI(this); }

        public virtual double Get_d() { return 0; }
        public virtual double Get_d_tw() { return d_tw; }
    }


    /// <summary>
    /// Clase que recoge los datos geométricos de una sección en I soldada
    /// </summary>
    public class SectionGeometryIWelded : SectionGeometryI
    {
        double m_hw;
        double m_bs;
        double m_bi;
        double m_ts;
        double m_ti;
        double m_aw;

        public SectionGeometryIWelded() { }
        public SectionGeometryIWelded(double hw, double bs, double bi, double tw, double ts, double ti, double aw)
            : base(tw) { m_hw = hw; m_bs = bs; m_bi = bi; m_ts = ts; m_ti = ti; m_aw = aw; }

        public SectionGeometryIWelded(SectionGeometryIWelded data) : 
			base(data) { m_hw = data.hw; m_bs = data.bs; m_bi = data.bi; m_ts = data.ts; m_ti = data.ti; m_aw = data.aw; }

        public double hw { get { return m_hw; } set { m_hw = value; } }
        public double bs { get { return m_bs; } set { m_bs = value; } }
        public double bi { get { return m_bi; } set { m_bi = value; } }
        public double ts { get { return m_ts; } set { m_ts = value; } }
        public double ti { get { return m_ti; } set { m_ti = value; } }
        public double aw { get { return m_aw; } set { m_aw = value; } }

        /// <summary>
        /// Subtracts 2·√2·aw from hw. For example, hw = 300 and aw = 5 give about 285.86, and with
        /// tw = 8 this gives d/tw ≈ 35.7.
        /// </summary>
        public double d { get { return m_hw - 2 * m_aw * Math.Sqrt(2); } }
        public double h { get { return m_hw + m_ti + m_ts; } }

        /// <summary>
        /// Takes half the flange width outside the web, less √2·aw. For example, bs = 200, tw = 10
        /// and aw = 5 give 95 − 7.07 = 87.93.
        /// </summary>
        public double cs { get { return 0.5 * (m_bs - tw) - m_aw * Math.Sqrt(2); } }
        public double ci { get { return 0.5 * (m_bi - tw) - m_aw * Math.Sqrt(2); } }

        public double cs_ts { get { if (m_ts <= 0) return -1; return cs / m_ts; } }
        public double ci_ti { get { if (m_ti <= 0) return -1; return ci / m_ti; } }

        public double A
        {
            get
            {
                if (!Valid()) return -1;
                return bs * ts + hw * tw + bi * ti;
            }
        }


        public double zg
        {
            get
            {
                if (!Valid()) return -1;
                // Sums each plate area times its centroid height: the lower flange at 0.5·ti, the
                // web at ti + 0.5·hw and the top flange at ti + hw + 0.5·ts. For bs = bi = 200, ts
                // = ti = 10, hw = 300 and tw = 8, A = 6400 and zg = 1,024,000/6400 = 160, which is
                // half of h = 320.
                return (bs * ts * (ti + hw + 0.5 * ts) +
                    hw * tw * (ti + 0.5 * hw) +
                    0.5 * bi * ti * ti) / A;
            }
        }


        public double zs
        {
            get
            {
                if (!Valid()) return -1;

                // la is the distance between the flange centroids, and ld = 1/(1 +
                // (bs/bi)³·ts/ti), which is 0.5 for equal flanges. The example above gives la =
                // 310, lb = 155 and zs = 160 − 155 + 155 = 160.
                double la = 0.5 * ts + hw + 0.5 * ti;
                double lb = la + 0.5 * ti - zg;
                double ld = 1 / (1 + Math.Pow(bs/bi, 3) * (ts/ti));

                return zg - ld * la + lb;
            }
        }


        public double Iz
        {
            get
            {
                if (!Valid()) return -1;
                return (ti * bi * bi * bi + hw * tw * tw * tw + ts * bs * bs * bs) / 12;
            }
        }


        public double Iy
        {
            get
            {
                if (!Valid()) return -1;

                double llgg = zg;

                // Parallel-axis sum: each plate's own second moment about its centroid, plus its
                // area times the squared offset from zg. zg is read once into llgg because each
                // read of the property recomputes it.
                double lIy =
                    (bi * ti * ti * ti + tw * hw * hw * hw + bs * ts * ts * ts) / 12 +
                    bs * ts * Math.Pow((ti + hw + 0.5 * ts - llgg), 2) +
                    hw * tw * Math.Pow((ti + 0.5 * hw - llgg), 2) +
                    bi * ti * Math.Pow((0.5 * ti - llgg), 2);

                return lIy;
            }
        }


        public double It
        {
            get
            {
                if (!Valid()) return -1;

                double llh = hw + 0.5 * (ts + ti);
                // Adds one third of length times thickness cubed for each plate, with the web
                // length taken between the flange mid-planes.
                return (bs * ts * ts * ts +
                    bi * ti * ti * ti +
                    llh * tw * tw * tw) / 3;
            }
        }


        public double Iw
        {
            get
            {
                if (!Valid()) return -1;

                double llh = hw + 0.5 * (ts + ti);

                double ld = 1 / (1 + Math.Pow(bs / bi, 3) * (ts / ti));

                // Uses the same ld as zs; for equal flanges it reduces to llh²·bs³·ts/24.
                return llh * llh * bs * bs * bs * ts * ld / 12;
            }
        }


        public double Wely
        {
            get
            {
                if (!Valid()) return -1;

                double llzg = zg;
                double llIy = Iy;

                // Takes the smaller of the top-fibre (distance h − zg) and bottom-fibre (distance
                // zg) moduli.
                return Math.Min(llIy / (h - llzg), llIy / llzg);
            }
        }


        public double Welz
        {
            get
            {
                if (!Valid()) return -1;
                return Iz / Math.Max(0.5 * bs, 0.5 * bi);
            }
        }


        public double zanp
        {
            get
            {
                if (!Valid()) return -1;

                double llA = A;
                double lla = 0.5 * llA;

                // The plastic neutral axis lies in the top flange when that flange holds more than
                // half the area, in the bottom flange when the bottom flange does, and in the web
                // otherwise. The symmetric example gives the web case at 150 + 10 = 160.
                if (bs * ts > lla) return h - llA / (2 * bs);

                if (bs * ts <= lla && bi * ti <= lla)
                    return 0.5 * hw + ti + (bs * ts - bi * ti) / (2 * tw);

                if (bi * ti > lla) return llA / (2 * bi);

                return -1;
            }
        }


        public SectionInertia Inertia
        {
            get
            {
                SectionInertia lier = null;

                // Same positivity test as Valid, but failure yields null instead of -1.
                if (hw > 0 && tw > 0 && bs > 0 && ts > 0 && bi > 0 && ti > 0 && aw > 0)
                {
                    lier = new SectionInertia();

                    // A, zg and zs are recomputed inline here, while It and Iw come from the
                    // properties above.
                    lier.A = bs * ts + hw * tw + bi * ti;

                    lier.It = It;
                    lier.Iw = Iw;

                    lier.zg =
                        bs * ts * (ti + hw + 0.5 * ts) +
                        hw * tw * (ti + 0.5 * hw) +
                        0.5 * bi * ti * ti;

                    lier.zg /= lier.A;

                    double la = 0.5 * ts + hw + 0.5 * ti;
                    double lb = la + 0.5 * ti - lier.zg;
                    double lc = 1 / (1 + Math.Pow(bs / bi, 3) * (ts / ti));

                    lier.zs = lier.zg - lc * la + lb;

                    lier.Iz = (ti * bi * bi * bi + hw * tw * tw * tw + ts * bs * bs * bs) / 12;

                    lier.Iy =
                        (bi * ti * ti * ti + tw * hw * hw * hw + bs * ts * ts * ts) / 12 +
                        bs * ts * Math.Pow((ti + hw + 0.5 * ts - lier.zg), 2) +
                        hw * tw * Math.Pow((ti + 0.5 * hw - lier.zg), 2) +
                        bi * ti * Math.Pow((0.5 * ti - lier.zg), 2);

                    lier.Welz = lier.Iz / Math.Max(0.5 * bs, 0.5 * bi);
                    lier.Wely = Math.Min(lier.Iy / (h - lier.zg), lier.Iy / lier.zg);

                    // Adds width² × thickness / 4 for each plate about the vertical axis.
                    lier.Wplz = 0.25 * (bs * bs * ts + hw * tw * tw + bi * bi * ti);

                    double lla = 0.5 * lier.A;

                    // The branches follow zanp: each finds the plastic neutral axis llanp and
                    // builds Wply from the first moments of area on either side of it.
                    if (bs * ts > lla)
                    {
                        double llanp = h - lier.A / (2 * bs);
                        lier.Wply = bs * 0.5 * (h * h - 2 * llanp * llanp + Math.Pow(hw + ti, 2)) -
                            hw * tw * (ti + 0.5 * hw) - 0.5 * bi * ti * ti;
                    }
                    else if (bs * ts <= lla && bi * ti <= lla)
                    {
                        double llanp = 0.5 * hw + ti + (bs * ts - bi * ti) / (2 * tw);
                        // In the symmetric example, llanp = 160 gives 630,000 + 4·45,000 − 10,000
                        // = 800,000. That matches two flanges at 155 from the axis plus tw·hw²/4.
                        lier.Wply = bs * ts * (h - 0.5 * ts) + 0.5 * tw *
                            (Math.Pow(ti + hw, 2) - 2 * llanp * llanp + ti * ti) - 0.5 * bi * ti * ti;
                    }
                    else if (bi * ti > lla)
                    {
                        double llanp = lier.A / (2 * bi);
                        lier.Wply = bs * ts * (h - 0.5 * ts) + hw * tw * (ti + 0.5 * hw) + bi
                            * (0.5 * ti * ti - llanp * llanp);
                    }
                }

                return lier;
            }
        }


        public override bool Valid()
        {
            return m_hw > 0 && m_bs > 0 && m_bi > 0 && tw > 0 && m_ts > 0 && m_ti > 0 && m_aw > 0;
        }

        public override double Get_d() { return d; }

        public override double Get_d_tw() { return d_tw; }

        public override double Avy(SectionInertia inertia, SectionDesignStressParams dsp)
        {
            double ret = 0;
            // Shear areas come from plate areas alone: both flanges for Avy, and the web hw·tw for
            // Avz.
            if (Valid()) ret = bs * ts + bi * ti;
            return ret;
        }

        public override double Avz(SectionInertia inertia, SectionDesignStressParams dsp) 
        { 
            double ret = 0; 
            if (Valid()) ret = hw * tw; 
            return ret; 
        }

        public override object Clone() { return new SectionGeometryIWelded(this); }
    }
}

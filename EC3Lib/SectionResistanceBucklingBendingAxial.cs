/*
 * Checks a member under axial force combined with bending about both section axes. It forms two
 * interaction sums, Condition1 and Condition2, from reduction factors, equivalent-moment factors,
 * interaction factors and characteristic resistances. Inputs are set through properties, and the
 * object-valued setters clone what they receive. Every result property recomputes its whole chain
 * on each read, so an input change shows up immediately but nothing is saved between reads. The
 * section class selects gross or effective properties throughout. Two helper objects, m_x and
 * m_Ncr, are reused by several getters, and each getter reads Value straight after the call that
 * sets it.
 */
using System;

namespace EC3Lib
{
	public class SectionResistanceBucklingBendingAxial: ICloneable
	{

		/// <summary>
		/// Drives every branch below. The default Invalid makes Xy, Xz, XLT, Nrk, Myrk and Mzrk all
		/// 0.
		/// </summary>
		private EC3_Class m_class = EC3_Class.Invalid;
		//Input
		private double m_Length = 0;
		/// <summary>
		/// Length feeds the lateral-torsional path (Mcr, l0, XLT). BucklingLength feeds flexural
		/// buckling (Ncry, Ncrz, ly, lz, Xy, Xz). Both go to the moment-factor calculator.
		/// </summary>
		private double m_BuckLength = 0;
        private double m_zg =0.0;
		private double m_zj =0.0;
        private double m_ym = 0;
        private double m_M1 = 0;
        private double m_M2 = 0;
        private double m_DeltaX = 0;

        private double m_Cmy = 0;
        private double m_Cmz = 0;
        private double m_CmLT = 0;

		/// <summary>
		/// Written and returned by the K getters on each read; they hold 0 until the first read.
		/// </summary>
		private double m_Kyy=0;
		private double m_Kyz=0;
		private double m_Kzy=0;
		private double m_Kzz=0;
        private MaterialParams m_MatParams = new MaterialParams();
        private Cmi0Calculator m_Cm0 = new Cmi0Calculator();
        private SectionGeometry m_Section = null;
        private SectionInertia m_inertia = new SectionInertia();
        private SectionInertiaEff m_inertiaEff = new SectionInertiaEff();
        private SectionLoads m_Loads = new SectionLoads();
        private SectionDesignStressParams m_StressParams =new SectionDesignStressParams();
        private EnumCmi0MomentDiagram m_MomentDiagram = EnumCmi0MomentDiagram.Invalid;

        /// <summary>
        /// Shared by Ncry and Ncrz. Each calls Flexural and reads Value immediately, so neither
        /// sees the other's result.
        /// </summary>
        private BucklingNcr m_Ncr = new BucklingNcr();
        /// <summary>
        /// Shared by Xy, Xz and XLT in the same call-then-read way.
        /// </summary>
        private BucklingReductionFactor m_x = new BucklingReductionFactor();
        public SectionResistanceBucklingBendingAxial()
        {

        }
        /// <summary>
        /// Copies inputs only; the Cm and K fields stay 0 because their getters recompute anyway.
        /// MatParams and Inertia are assigned directly rather than through the cloning setters, so
        /// the copy refers to the same objects as t. Loads, StressParams and Section go through
        /// their setters and are cloned, and Cm0 is a fresh instance.
        /// </summary>
        public SectionResistanceBucklingBendingAxial( SectionResistanceBucklingBendingAxial t)
		{
            this.m_class = t.m_class;
            this.m_Length = t.m_Length;
            this.m_BuckLength = t.m_BuckLength;
            this.m_zg = t.m_zg; 
            this.m_zj = t.m_zj; 
            this.m_ym = t.m_ym; 
            this.m_M1 = t.m_M1; 
            this.m_M2 = t.m_M2; 
            this.m_DeltaX = t.m_DeltaX; 
            this.m_MatParams = t.m_MatParams; 
            this.m_inertia = t.m_inertia; 
            this.m_inertiaEff = t.m_inertiaEff; 
            this.Loads = t.m_Loads; 
            this.StressParams = t.m_StressParams; 

            // Guarded because the Section setter throws on null.
            if (t.Section != null)
                this.Section = t.Section;
            this.m_MomentDiagram = t.m_MomentDiagram;
            
            
		}
        #region ICloneable Members

        public object Clone()
        {
            return new SectionResistanceBucklingBendingAxial(this);
        }

        #endregion
        #region property declaration
        public EC3_Class SectionClass
		{
			get
			{
                return m_class;
			}
			set
			{
                this.m_class = value;
			}
		}
        public MaterialParams MatParams
        {
            get
            {
                return this.m_MatParams;
            }
            set
            {
                m_MatParams = (MaterialParams)value.Clone();
            }
        }
        public Cmi0Calculator Cm0
        {
            get
            {
                return this.m_Cm0;
            }
        }
		public SectionLoads Loads
		{
			get
			{
				return m_Loads;
			}
			set
			{
				m_Loads = (SectionLoads)value.Clone();
			}
		}
		public SectionDesignStressParams StressParams
		{
			get
			{
				return m_StressParams;
			}
			set
			{
				m_StressParams=(SectionDesignStressParams)value.Clone();
			}
		}
		public SectionGeometry Section
		{
			get
			{
				return m_Section;
			}
            set
            {
                // Null and any geometry type other than the five below throw. Otherwise the stored
                // section is the result of Clone() on the caller's object.
                if (value == null)
                {
                    throw (new Exception("null section"));
                }
                if (value is SectionGeometryIRolled)
                {
                    SectionGeometryIRolled s = (SectionGeometryIRolled)value;
                    m_Section = (SectionGeometryIRolled)s.Clone();
                }
                else
                {
                    if (value is SectionGeometryIWelded)
                    {
                        SectionGeometryIWelded s = (SectionGeometryIWelded)value;
                        m_Section = (SectionGeometryIWelded)s.Clone();
                    }
                    else
                    {
                        if (value is SectionGeometryAngles)
                        {
                            SectionGeometryAngles s = (SectionGeometryAngles)value;
                            m_Section = (SectionGeometryAngles)s.Clone();
                        }
                        else
                        {
                            if (value is SectionGeometryHollow)
                            {
                                SectionGeometryHollow s = (SectionGeometryHollow)value;
                                m_Section = (SectionGeometryHollow)s.Clone();
                            }
                            else
                            {
                                if (value is SectionGeometryHollowCircular)
                                {
                                    SectionGeometryHollowCircular s = (SectionGeometryHollowCircular)value;
                                    m_Section = (SectionGeometryHollowCircular)s.Clone();
                                }
                                else
                                {
                                    throw (new Exception("invalid section"));
                                }
                            }
                        }
                    }
                }
            }
		}
        public EnumCmi0MomentDiagram MomentDiagram
        {
            get
            {
                return m_MomentDiagram;
            }
            set
            {
                m_MomentDiagram = value;
            }
        }
		//Input
		public double Length
        {
            get
			{
				return m_Length;
			}
			set
			{
				m_Length = value;
			}
		}
        public double BucklingLength
        {
            get
            {
                return m_BuckLength;
            }
            set
            {
                m_BuckLength = value;
            }
        }
		public double zg
        {
            get
			{
				return m_zg;
			}
			set
			{
				m_zg = value;
			}
		}
		public double zj
		{
			get
			{
				return m_zj;
			}
			set
			{
				m_zj = value;
			}
		}
        public double ym
        {
            get
            {
                return m_ym;
            }
            set
            {
                m_ym = value;
            }
        }
        public double M1
        {
            get
            {
                return m_M1;
            }
            set
            {
                m_M1 = value;
            }
        }
        public double M2
        {
            get
            {
                return m_M2;
            }
            set
            {
                m_M2 = value;
            }
        }
        public double DeltaX
        {
            get
            {
                return m_DeltaX;
            }
            set
            {
                m_DeltaX = value;
            }
        }
		/// <summary>
		/// Zero marks "not yet computed". One CmCalculator call fills Cmy, Cmz and CmLT together.
		/// The cache is cleared at the start of every read, so input changes are always reflected. A
		/// genuine result of 0, or an Invalid or Unclassified section class, recomputes on every
		/// read.
		/// </summary>
		public double Cmy
		{
			get
			{
                this.m_Cmy = 0;
                if (this.m_Cmy == 0)
                {
                    // Classes 1 to 3 pass gross inertia only, while class 4 also passes
                    // InertiaEff. l0 is evaluated as an argument on each call, which builds a
                    // fresh Mcr every time.
                    CmCalculator cm = new CmCalculator();
                    switch (this.SectionClass)
                    {
                        case EC3_Class.Class_1:
                        case EC3_Class.Class_2:
                        case EC3_Class.Class_3:
                            cm.CmNotClass4(MomentDiagram, l0, Inertia, Loads, MatParams, this.ym, this.Length, this.BucklingLength, this.M1, this.M2, this.DeltaX);
                            m_Cmy = cm.Cmy;
                            m_Cmz = cm.Cmz;
                            m_CmLT = cm.CmLT;
                            break;
                        case EC3_Class.Class_4:
                            cm.CmClass4(MomentDiagram, l0, Inertia, InertiaEff, Loads, MatParams, this.ym, this.Length, this.BucklingLength, this.M1, this.M2, this.DeltaX);
                            m_Cmy = cm.Cmy;
                            m_Cmz = cm.Cmz;
                            m_CmLT = cm.CmLT;
                            break;
                        // Invalid, Unclassified or any other class leaves m_Cmy at the 0 just
                        // written, so Cmy reads 0.
                        default:
                            break;
                    }
                }
				return m_Cmy;
            }
        }
        public double Cmz
        {
            get
            {
                // Same refill as Cmy. Each read runs the calculator again and also overwrites
                // m_Cmy and m_CmLT with fresh values.
                this.m_Cmz = 0;
                if (this.m_Cmz == 0)
                {
                    CmCalculator cm = new CmCalculator();
                    switch (this.SectionClass)
                    {
                        case EC3_Class.Class_1:
                        case EC3_Class.Class_2:
                        case EC3_Class.Class_3:
                            cm.CmNotClass4(MomentDiagram, l0, Inertia, Loads, MatParams, this.ym, this.Length, this.BucklingLength, this.M1, this.M2, this.DeltaX);
                            m_Cmy = cm.Cmy;
                            m_Cmz = cm.Cmz;
                            m_CmLT = cm.CmLT;
                            break;
                        case EC3_Class.Class_4:
                            cm.CmClass4(MomentDiagram, l0, Inertia, InertiaEff, Loads, MatParams, this.ym, this.Length,this.BucklingLength, this.M1, this.M2, this.DeltaX);
                            m_Cmy = cm.Cmy;
                            m_Cmz = cm.Cmz;
                            m_CmLT = cm.CmLT;
                            break;
                        default:
                            break;
                    }
                }
                return m_Cmz;
            }
        }
        public double CmLT
        {
            get
            {
                // Same refill again; Kyy and Kzy read both Cmy and CmLT, so they run the
                // calculator twice per read.
                this.m_CmLT = 0;
                if (this.m_CmLT == 0)
                {
                    CmCalculator cm = new CmCalculator();
                    switch (this.SectionClass)
                    {
                        case EC3_Class.Class_1:
                        case EC3_Class.Class_2:
                        case EC3_Class.Class_3:
                            cm.CmNotClass4(MomentDiagram, l0, Inertia, Loads, MatParams, this.ym, this.Length, this.BucklingLength, this.M1, this.M2, this.DeltaX);
                            m_Cmy = cm.Cmy;
                            m_Cmz = cm.Cmz;
                            m_CmLT = cm.CmLT;
                            break;
                        case EC3_Class.Class_4:
                            cm.CmClass4(MomentDiagram, l0, Inertia, InertiaEff, Loads, MatParams, this.ym, this.Length, this.BucklingLength, this.M1, this.M2, this.DeltaX);
                            m_Cmy = cm.Cmy;
                            m_Cmz = cm.Cmz;
                            m_CmLT = cm.CmLT;
                            break;
                        default:
                            break;
                    }
                }
                return m_CmLT;
            }
        }
		private double Xy
		{
			get
			{
				// Invalid gives 0. Every other class except Class_4, Unclassified included, takes
				// the gross-section path.
				double Xy=0;
				if(SectionClass==EC3_Class.Class_4)
				{
					m_x.FlexuralClass4(SectionAxis.Y,Section, Inertia,InertiaEff,StressParams,BucklingLength,MatParams); 
					Xy=m_x.Value;
				}
				else if(SectionClass!=EC3_Class.Invalid)
				{
					m_x.FlexuralNotClass4(SectionAxis.Y , Section,Inertia,StressParams,BucklingLength, MatParams); 
					Xy=m_x.Value;
				}
				return Xy;
			}
		}
		private double Xz
		{ 
			get
			{
				double Xz=0;
				// Same branching as Xy, about the z axis.
				if(SectionClass==EC3_Class.Class_4)
				{
					m_x.FlexuralClass4(SectionAxis.Z , Section, Inertia,InertiaEff, StressParams, BucklingLength, MatParams); 
					Xz=m_x.Value;
				}
				else if(SectionClass!=EC3_Class.Invalid)
				{
					m_x.FlexuralNotClass4(SectionAxis.Z ,Section, Inertia, StressParams,BucklingLength, MatParams); 
					Xz=m_x.Value;
				}
				return Xz;
			}
		}
		public double XLT
		{
			get
			{
				double XLT=0;
				// Class 4 uses the general lateral-torsional routine with its five numeric
				// arguments set to 1. Other valid classes use the simplified routine and pass
				// whether the section is class 3. Both take Length, not BucklingLength.
				if(SectionClass==EC3_Class.Class_4) //4. klasa
				{
                    m_x.LateralTorsionalClass4(Section, Inertia, InertiaEff, StressParams, 1, 1, 1, 1, 1, MatParams, this.Length, zg, zj);
                    XLT = m_x.Value;
				}
				else if(SectionClass!=EC3_Class.Invalid)
				{
					m_x.LateralTorsionalNotClass4Simply(Section,Inertia, StressParams, MatParams, Length, zg, zj, SectionClass == EC3_Class.Class_3); 
					XLT=m_x.Value;
				}
				return XLT;
			}
		}
		
		public double Kyy
		{
			get
			{
				// Splits on enum order: values ordered at or above Class_3 take the form without
				// Cyy, and lower ones divide by Cyy. For example, Cmy = 0.9, CmLT = 1, miy = 0.95
				// and N/Ncry = 0.2 give 0.855/0.8 ≈ 1.069; with Cyy = 0.95 the lower-class form
				// gives ≈ 1.125.
				if(this.SectionClass>= EC3_Class.Class_3)
				{
					m_Kyy=Cmy *CmLT*miy/(1-Loads.N/Ncry);
				}
				else if(this.SectionClass<EC3_Class.Class_3)
				{
					m_Kyy=Cmy* CmLT *(miy/(1-Loads.N/Ncry))*(1/Cyy);
				}
				return m_Kyy;
			}
		}
		public double Kyz
		{
			get
			{
				if(this.SectionClass>= EC3_Class.Class_3)
				{
					// Uses Cmz alone with miy over Ncrz. The lower-class form also multiplies by
					// 0.6·√(wz/wy) and divides by Cyz.
					m_Kyz=Cmz *miy/(1-Loads.N/Ncrz);
				}
				else if(this.SectionClass<EC3_Class.Class_3)
				{
                    m_Kyz = Cmz *(miy / (1 - Loads.N / Ncrz)) * (1.0 / Cyz) * 0.6 * Math.Sqrt(wz / wy);
				}
				return m_Kyz;
			}
		}
		public double Kzy
		{
			get
			{
				if(this.SectionClass>= EC3_Class.Class_3)
				{
					// Mirror of Kyz: Cmy·CmLT with miz over Ncry. The lower-class form uses
					// 0.6·√(wy/wz) and Czy.
					m_Kzy=Cmy*CmLT*miz/(1-Loads.N/Ncry);
				}
				else if(this.SectionClass<EC3_Class.Class_3)
				{
					m_Kzy=Cmy*CmLT *(miz/(1-Loads.N/Ncry))*(1.0/Czy)*0.6*Math.Sqrt(wy/wz);
				}
				return m_Kzy;
			}
		}
		public double Kzz
		{
			get
			{
				if(this.SectionClass>= EC3_Class.Class_3)
				{			
					m_Kzz=Cmz*miz/(1-Loads.N/Ncrz);
				}
				else if(this.SectionClass<EC3_Class.Class_3)
				{
					m_Kzz=Cmz *(miz/(1-Loads.N/Ncrz))*(1.0/Czz);
				}
				return m_Kzz;
			}
		}
        public SectionInertia Inertia
        {
            get
            {
                return m_inertia;
            }
            set { m_inertia = (SectionInertia)value.Clone(); }
        }
        public SectionInertiaEff InertiaEff
        {
            get
            {
                return m_inertiaEff;
            }
            set { m_inertiaEff = (SectionInertiaEff)value.Clone(); }
        }
        /// <summary>
        /// Plastic-to-elastic modulus ratio about y, capped at 1.5: Wply/Wely = 1.14 gives 1.14,
        /// and 1.6 gives 1.5. It returns 0 when either modulus is non-positive, a case that Cyy,
        /// Czy and the limit getters test for.
        /// </summary>
        private double wy
        {
            get
            {
                if (Inertia.Wply <= 0 || Inertia.Wely <= 0)
                {
                    return 0;
                }
                double w = Inertia.Wply / Inertia.Wely;
                return Math.Min(w, 1.5);
            }
        }
        private double wz
        {
            get
            {
                if (Inertia.Wplz <= 0 || Inertia.Welz <= 0)
                {
                    return 0;
                }
                double w = Inertia.Wplz / Inertia.Welz;
                return Math.Min(w, 1.5);
            }
        }
        /// <summary>
        /// Equals 1 − It/Iy, so It/Iy = 0.01 gives 0.99. It is 0 when either constant is
        /// non-positive, which makes bLT, cLT, dLT and eLT 0.
        /// </summary>
        private double aLT
        {
            get
            {
                if (Inertia.It <= 0 || Inertia.Iy <= 0)
                {
                    return 0;
                }
                return 1 - Inertia.It / Inertia.Iy;
            }
        }
		/// <summary>
		/// fy·A for classes 1 to 3 and fy·Aeff for class 4. Unclassified, Invalid, fy ≤ 0 or a
		/// non-positive area give 0.
		/// </summary>
		public double Nrk
		{
			get
			{
				if(StressParams.fy>0)
				{
					switch(SectionClass)
					{
						case EC3_Class.Class_1:
						case EC3_Class.Class_2: 
						case EC3_Class.Class_3: 
							if(Inertia.A<= 0)
							{
								return 0;
							}
							return StressParams.fy*Inertia.A;
					
						case EC3_Class.Class_4:
							if(InertiaEff.A<= 0)
							{
								return 0;
							}
							return StressParams.fy*InertiaEff.A;
					}
				}
                return 0;
			}
		}
		/// <summary>
		/// Unlike Nrk, Unclassified joins classes 1 and 2 here and uses the plastic modulus; class
		/// 3 uses the elastic modulus and class 4 the effective one. For example, fy = 235 and Wply
		/// = 1000 give 235000 in the inputs' units.
		/// </summary>
		public double Myrk
		{
			get
			{
				if(StressParams.fy>0)
				{
					switch(SectionClass)
					{
                        case EC3_Class.Unclassified:
                        case EC3_Class.Class_1:
						case EC3_Class.Class_2:
							if(Inertia.Wply <= 0)
							{
								return 0;
							}
							return StressParams.fy*Inertia.Wply;
						case EC3_Class.Class_3:
							if(Inertia.Wely <= 0)
							{
								return 0;
							}
							return StressParams.fy*Inertia.Wely;
						case EC3_Class.Class_4:
							if(InertiaEff.Wy <= 0)
							{
								return 0;
							}
							return StressParams.fy*InertiaEff.Wy;	
					}
				}
                return 0;			
			}
		}
		/// <summary>
		/// Same class mapping as Myrk, using the z-axis moduli.
		/// </summary>
		public double Mzrk
		{
			get
			{
				if(StressParams.fy>0)
				{
					switch(SectionClass)
					{
                        case EC3_Class.Unclassified:
						case EC3_Class.Class_1:
						case EC3_Class.Class_2:
							if(Inertia.Wplz <= 0)
							{
								return 0;
							}
							return StressParams.fy*Inertia.Wplz;
						case EC3_Class.Class_3:
							if(Inertia.Welz <= 0)
							{
								return 0;
							}
							return StressParams.fy*Inertia.Welz;
						case EC3_Class.Class_4:
							if(InertiaEff.Wz <= 0)
							{
								return 0;
							}
							return StressParams.fy*InertiaEff.Wz;	
					}
				}
                return 0;
			}
		}
		private double DMy
		{
			get
			{				
				return 0;
			}
		}
		private double DMz
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// For example, N = 500, Nrk = 2000 and gammaM1 = 1 give 0.25. The result is 0 when gammaM1
		/// or Nrk is non-positive.
		/// </summary>
		private double npl //Ned/Npl,Rd, Npl,Rd=Nrk/M1
		{
			get
			{
				if(this.StressParams.gammaM1>0 && Nrk>0)
				{
					return this.Loads.N/ (this.Nrk/this.StressParams.gammaM1);
				}
                return 0;
			}
		}
		/// <summary>
		/// Uses Iy with BucklingLength, and gives 0 when BucklingLength is not positive.
		/// </summary>
		private double Ncry
		{
			get
			{
                if (BucklingLength > 0)
                {
                    m_Ncr.Flexural(MatParams, Inertia.Iy,BucklingLength);
                    return m_Ncr.Value;
                }

				return 0;
			}
		}
		private double Ncrz
		{
			get
			{
                if (BucklingLength > 0)
                {
                    m_Ncr.Flexural(MatParams, Inertia.Iz,BucklingLength);
                    return m_Ncr.Value;
                }
				return 0;
			}
		}
		/// <summary>
		/// Computes (1 − N/Ncr)/(1 − χ·N/Ncr); for example, N/Ncry = 0.2 and Xy = 0.8 give 0.8/0.84
		/// ≈ 0.952. Ncry runs twice and Xy once per read, each as its own calculation.
		/// </summary>
		private double miy
		{
			get
			{
                if (Ncry > 0)
                {
                    double cr = Loads.N / Ncry;
                    return (1 - cr) / (1 - Xy * cr);
                }
				return 0;
			}
		}
		private double miz
		{
			get
			{
                if (Ncrz > 0)
                {
                    double cr = Loads.N / Ncrz;
                    return (1 - cr) / (1 - Xz * cr);
                }
				return 0;
			}
		}
		/// <summary>
		/// Wpl·fy/gammaM0, or 0 when any factor is non-positive; bLT to eLT test for that 0 before
		/// dividing.
		/// </summary>
		private double Mplyrd
		{
			get
			{
                if (StressParams.fy > 0 && StressParams.gammaM0 > 0 && Inertia.Wply > 0)
                {
                    return Inertia.Wply * StressParams.fy / StressParams.gammaM0;
                }
				return 0;
			}
		}
		private double Mplzrd
		{
			get
			{
                if (StressParams.fy > 0 && StressParams.gammaM0 > 0 && Inertia.Wplz > 0)
                {
                    return Inertia.Wplz * StressParams.fy / StressParams.gammaM0;
                }
				return 0;
			}
		}
		/// <summary>
		/// Built fresh on each read, so BucklingMcr's stored result never applies. C1 through kw
		/// stay at their default of 1, and the member Length is used.
		/// </summary>
		private double Mcr
		{
			get
			{
                BucklingMcr mcr = new BucklingMcr();
                mcr.Material = MatParams;
                mcr.L = Length;
                mcr.Inertia = Inertia;
                mcr.zg = zg;
                mcr.zj = zj;
                return mcr.Mcr;
            }
		}
		/// <summary>
		/// Flexural slenderness about y over BucklingLength, using effective properties for class
		/// 4, or 0 when the calculator reports failure. Unlike Xy, Invalid takes the gross path
		/// here.
		/// </summary>
		private double ly
		{
			 get
			{
                double lambda=0;
                BucklingSlenderness slenderness = new BucklingSlenderness();
                if (this.SectionClass == EC3_Class.Class_4)
                {
                    if (slenderness.FlexuralClass4(SectionAxis.Y, Inertia, InertiaEff, StressParams, BucklingLength, MatParams))
                    {
                        lambda = slenderness.Lamda;
                    }
                }
                else
                {
                    if (slenderness.FlexuralNotClass4(SectionAxis.Y, Inertia, StressParams, BucklingLength, MatParams))
                    {
                        lambda = slenderness.Lamda;
                    }
                }
				return lambda;
			}
		}
		private double lz
		{           
			get
			{

				double lambda=0;
                BucklingSlenderness slenderness = new BucklingSlenderness();
                if (this.SectionClass == EC3_Class.Class_4)
                {
                    if (slenderness.FlexuralClass4(SectionAxis.Z, Inertia, InertiaEff, StressParams, BucklingLength, MatParams))
                    {
                        lambda = slenderness.Lamda;
                    }
                }
                else
                {
                    if (slenderness.FlexuralNotClass4(SectionAxis.Z, Inertia, StressParams, BucklingLength, MatParams))
                    {
                        lambda = slenderness.Lamda;
                    }
                }
                return lambda;
			}
		}
		/// <summary>
		/// Lateral-torsional slenderness from the Mcr above; it feeds the moment-factor calculator
		/// and bLT to eLT.
		/// </summary>
		private double l0
		{
			get
			{
				double lambda=0; 
                BucklingSlenderness slenderness = new BucklingSlenderness();
                if (this.SectionClass == EC3_Class.Class_4)
                {
                    if (slenderness.LateralTorsionalClass4(InertiaEff, StressParams, Mcr))
                    {
                        lambda = slenderness.Lamda;
                    }
                }
				else
                {
                    if (slenderness.LateralTorsionalNotClass4(Inertia, StressParams, Mcr, SectionClass == EC3_Class.Class_3))
                    {
                        lambda = slenderness.Lamda;
                    }
                }
				return lambda;
			}
		}
		/// <summary>
		/// The larger flexural slenderness, used by all four C getters.
		/// </summary>
		private double lmax
		{
			get
			{
				double retval;
				retval=Math.Max(ly,lz);
				return retval;
            }
        }
        /// <summary>
        /// Floor for Cyy: Wely/Wply, e.g. 1/1.14 ≈ 0.877.
        /// </summary>
        private double Cyylim
        {
            get
            {
                if (Inertia.Wply > 0 && Inertia.Wely > 0)
                {
                    return Inertia.Wely / Inertia.Wply;
                }
                return 0;
            }
        }
        private double Cyzlim
        {
            get
            {
                // The wy > 0 test keeps the divisor under the square root non-zero; this is the
                // floor for Cyz.
                if (Inertia.Wplz > 0 && Inertia.Welz > 0 && wy > 0 && wz >= 0)
                {
                    return 0.6 * Math.Sqrt(wz / wy) * (Inertia.Welz / Inertia.Wplz);
                }
                return 0;
            }
        }
        private double Czylim
        {
            get
            {
                if (Inertia.Wply > 0 && Inertia.Wely > 0 && wy >= 0 && wz > 0)
                {
                    return 0.6 * Math.Sqrt(wy / wz) * (Inertia.Wely / Inertia.Wply);
                }
                return 0;
            }
        }
        private double Czzlim
        {
            get
            {
                if (Inertia.Wplz > 0 && Inertia.Welz > 0)
                {
                    return Inertia.Welz / Inertia.Wplz;
                }
                return 0;
            }
        }
		/// <summary>
		/// 0.5·aLT·l0²·(My/(XLT·Mplyrd))·(Mz/Mplzrd), read only by Cyy; it is 0 when Mz is 0. Each
		/// term re-runs its getter, so XLT is computed twice per read.
		/// </summary>
		private double bLT
		{
			get
			{
				double retVal=0;
				if(XLT!=0 &&Mplyrd!=0  && Mplzrd!=0)
				{
					retVal=0.5* this.aLT*this.l0*this.l0*(Loads.My/(this.XLT*Mplyrd))*(this.Loads.Mz/Mplzrd);
				}
				return retVal;
			}
		}
		private double cLT
		{
			get
			{
				double retVal=0;
				if(XLT!=0 && Cmy!=0 && Mplyrd!=0)
				{
                    // Read by Cyz; the denominator 5 + lz⁴ stays positive for any lz.
                    retVal = 10 * this.aLT * (l0 * l0 / (5 + lz * lz * lz * lz)) * (Loads.My / (this.Cmy * this.XLT * Mplyrd));
				}
				return retVal;
			}
		}
		private double dLT
		{
			get
			{
				double retVal=0;
				if(XLT!=0  && Cmy !=0 && Cmz !=0  && Mplyrd !=0 && Mplzrd!=0)
				{
					// Read by Czy; it needs both moments, so either one being 0 gives 0.
					retVal=2.0*this.aLT*(this.l0/(0.1+lz*lz*lz*lz))*(Loads.My/(Cmy*XLT*Mplyrd))*(Loads.Mz/(Cmz*Mplzrd));
				}
				return retVal;
			}
		}
		private double eLT
		{
			get
			{
				double retVal=0;
				if(XLT!=0 && Cmy!=0  &&Mplyrd!=0 )
				{
					// Read by Czz. It has the same shape as dLT, without the Mz factor and with
					// 1.7 in place of 2.
					retVal=1.7*this.aLT*(this.l0/(0.1+lz*lz*lz*lz))*(this.Loads.My/(this.Cmy*this.XLT*Mplyrd));
				}
				return retVal;
			}
		}
		private double Cyy
		{
			 get
			{
				double retVal;
				double a=wy;
				double b=Math.Pow(Cmy,2.0);
				double l=this.lmax;
				double l2=Math.Pow(l,2.0);
				if(a!=0)
				{
                    // Computes 1 + (wy − 1)·[(2 − 1.6·Cmy²·λmax/wy − 1.6·Cmy²·λmax²/wy)·npl −
                    // bLT], floored at Cyylim. For wy = 1.14, Cmy = 1, λmax = 0.5, npl = 0.25 and
                    // bLT = 0, the bracket is 2 − 0.702 − 0.351 = 0.947, times 0.25 gives 0.237,
                    // and the result is 1 + 0.14·0.237 ≈ 1.033, above the 0.877 floor.
                    retVal = 1 + (a - 1) * ((2 - b * l * 1.6 / a - b * l2 * 1.6 / wy) * npl - bLT);
                    retVal = Math.Max(Cyylim, retVal);
					return retVal;
				}
				return 0;
			}
		}
		private double Cyz
		{
			get
			{
				double retVal;
				double a=wz;
                double b = Math.Pow(Cmz, 2.0);
				double l=this.lmax;
                double l2 = Math.Pow(l, 2.0);
				if(a!=0)
				{
					// Uses 14·Cmz²·λmax²/wz⁵ and cLT, floored at Cyzlim; wz = 1 gives exactly 1
					// before the floor.
					retVal=1+(a-1)*(((2.0-b*l2*14.0/Math.Pow(a,5.0)) )*npl-cLT);
                    retVal = Math.Max(Cyzlim, retVal);
					return retVal;
				}
				return 0;
			}
		}
		private double Czy
		{
			get
			{
				double retVal;
				double a=wy;
                double b = Math.Pow(Cmy, 2.0);
				double l=this.lmax;
                double l2 = Math.Pow(l, 2.0);
				if(a!=0)
				{
					// Built on wy with dLT and floored at Czylim.
					retVal=1+(a-1)*(((2.0-b*l2*14.0/Math.Pow(a,5.0)) )*npl-dLT);
                    retVal = Math.Max(Czylim, retVal);
					return retVal;
				}
				return 0;
			}
		}
		private double Czz
		{
			get
			{
				double retVal;
				double a=wz;
                double b = Math.Pow(Cmz, 2.0);
				double l=this.lmax;
                double l2 = Math.Pow(l, 2.0);
				if(a!=0)
				{
                    // Same shape as Cyy, using wz, Cmz, eLT and the Czzlim floor.
                    retVal = 1 + (a - 1) * ((2 - b * l * 1.6 / a - b * l2 * 1.6 / a) * npl - eLT);
                    retVal = Math.Max(Czzlim, retVal);
					return retVal;
				}
				return 0;
			}
		}
		public double Ratio11
		{
			get
			{
				// Zero axial force returns 0 without computing Xy. Otherwise the result is
				// N/(Xy·Nrk/gammaM1); for example, N = 500, Xy = 0.8, Nrk = 2000 and gammaM1 = 1
				// give 0.3125.
				double retVal=0;
				if(Loads.N!=0)
				{
					retVal=Loads.N/(Xy*Nrk/StressParams.gammaM1);
				}
				return retVal;
			}
		}
        public double Ratio12
		{
			get
			{
			    // Computes Kyy·My/(XLT·Myrk/gammaM1). Unlike Ratio11 there is no zero-load
			    // shortcut, so every factor is computed on each read.
			    return Kyy*Loads.My/(XLT*Myrk/StressParams.gammaM1);
			}
		}
		public double Ratio13
		{
			get
			{
				// Bending about z, with no reduction factor applied to the resistance.
				return Kyz*Loads.Mz/(Mzrk/StressParams.gammaM1);
			}
		}
		public double Ratio21
		{
			get
			{
				double retVal=0;
				if(Loads.N!=0)
				{
					// As Ratio11, but with Xz.
					retVal=Loads.N/(Xz*Nrk/StressParams.gammaM1);
				}
				return retVal;
			}
		}
		public double Ratio22
		{
			get
			{
				return Kzy*Loads.My/(XLT*Myrk/StressParams.gammaM1);
			}
		}
		public double Ratio23
		{
			get
			{
				return Kzz*Loads.Mz/(Mzrk/StressParams.gammaM1);
			}
		}
		/// <summary>
		/// First interaction sum of the axial, y-bending and z-bending terms; the code returns it
		/// without comparing it to a limit.
		/// </summary>
		public double Condition1
		{
			get
			{
				return Ratio11+Ratio12+Ratio13;
			}
		}
		/// <summary>
		/// Second sum, built from Xz and the Kzy and Kzz factors.
		/// </summary>
		public double Condition2
		{
			get
			{
				return Ratio21+Ratio22+Ratio23;
			}
		}

		#endregion
	}
}

using System;
using System.Linq;

namespace EC3Lib{
    public class SectionClassifierHollow : SectionClassifierWebFlange
    {
        #region Private Varaiables

        /// <summary>
        /// Private member containing Hollow section classifier data
        /// </summary>
        private SectionGeometryHollow m_sec_data = new SectionGeometryHollow();

        /// <summary>
        /// Set while the case-6 web classification runs the case-3 or case-4 web logic
        /// </summary>
        private bool m_case6_web = false;



        #endregion




        #region Public Constructors

        /// <summary>
        /// Default constructor, sets all variables and structures to null values
        /// </summary>
        public SectionClassifierHollow()
            : base()
        {
        }


        /// <summary>
        /// Constructor of a Hollow Classifier, with all of it's parameters
        /// </summary>
        /// <param name="sec">The Hollow data</param>
        /// <param name="dld">Design loads</param>
        /// <param name="dsd">Desgin Stresses and Gammas</param>
        /// <param name="inertia">Inertia data of the section</param>
        public SectionClassifierHollow(SectionGeometryHollow sec,
            SectionLoads dld, SectionDesignStressParams dsd, 
            SectionInertia inertia)
            : base(dld, dsd, inertia)
        {
            // Geometry is cloned so later edits to the caller's object do not affect this
            // classifier.
            m_sec_data = (SectionGeometryHollow)sec.Clone();
        }


        #endregion



        #region Public Methods


        /// <summary>
        /// Generates a new SectionClassifierHollow, with all the parameters of the class from which it's called
        /// </summary>
        /// <returns>A new object of type SectionClassifierHollow</returns>
        public object Clone()
        {
            // This copy shares the section, inertia, loads and stress parameters with the source
            // object instead of cloning them.
            SectionClassifierHollow ret = new SectionClassifierHollow();
            ret.m_sec_data = this.m_sec_data;
            ret.Inertia = this.Inertia;
            ret.Loads = this.Loads;
            ret.StressParams = this.StressParams;
            return ret;
        }


        #endregion


        #region Public Properities

        /// <summary>
        /// Gets or sets the section, from which the parameters for the Hollow classifier where taken
        /// </summary>
        public SectionGeometryHollow Section
        {
            get
            {
                return m_sec_data;
            }
            set
            {
                m_sec_data = (SectionGeometryHollow)value.Clone();
            }
        }

        /// <summary>
        /// Get's the section's web ratio, one should have to check WebClass to know if the value is plausible
        /// </summary>
        public double WebRatio
        {
            get
            {
                return Section.d_tw;
            }
        }
        /// <summary>
        /// Get's the section's flange ratio, one should have to check WebClass to know if the value is plausible
        /// </summary>
        public double FlangeRatio
        {
            get
            {
                return Section.c_tf;
            }
        }

        #endregion




        #region Classify() Methods


        /// <summary>
        /// Algorithm to classify a web, no regard to other classes whatsoever
        /// </summary>
        /// <returns>EC3_Class, of the web</returns>
        public EC3_Class ClassifyWeb()
        {
            // Invalid must be the lowest EC3_Class value for Math.Max to pick the worst class that
            // applies. The sweep stops early once Class 4 is reached.
            EC3_Class c = EC3_Class.Invalid;
            ClassifyWeb_LCase1();
            c = (EC3_Class)Math.Max((int)c,(int)WebClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyWeb_LCase2();
            c = (EC3_Class)Math.Max((int)c, (int)WebClass);
            if (c == EC3_Class.Class_4)
                return c;

            
            ClassifyWeb_LCase3();
            c = (EC3_Class)Math.Max((int)c, (int)WebClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyWeb_LCase4();
            c = (EC3_Class)Math.Max((int)c, (int)WebClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyWeb_LCase5();
            c = (EC3_Class)Math.Max((int)c, (int)WebClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyWeb_LCase6();
            c = (EC3_Class)Math.Max((int)c, (int)WebClass);
            if (c == EC3_Class.Class_4)
                return c;


            return c;
        }


        /// <summary>
        /// Classifies the flange according to the desings loads in Inertia
        /// </summary>
        /// <returns>The section's flange class according to it's design loads, SectionInertia</returns>
        public EC3_Class ClassifyFlange()
        {
            // Cases that do not apply leave FlangeClass Invalid, so they never raise the result.
            EC3_Class c = EC3_Class.Invalid;

            ClassifyFlange_LCase1();
            c = (EC3_Class)Math.Max((int)c, (int)FlangeClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyFlange_LCase2();
            c = (EC3_Class)Math.Max((int)c, (int)FlangeClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyFlange_LCase3();
            c = (EC3_Class)Math.Max((int)c, (int)FlangeClass);
            if (c == EC3_Class.Class_4)
                return c;



            ClassifyFlange_LCase4();
            c = (EC3_Class)Math.Max((int)c, (int)FlangeClass);
            if (c == EC3_Class.Class_4)
                return c;

            ClassifyFlange_LCase5();
            c = (EC3_Class)Math.Max((int)c, (int)FlangeClass);
            if (c == EC3_Class.Class_4)
                return c;


            ClassifyFlange_LCase6();
            c = (EC3_Class)Math.Max((int)c, (int)FlangeClass);
            if (c == EC3_Class.Class_4)
                return c;


            return c;

        }


        /// <summary>
        /// Similar to Classify, with one minor difference, doesnt worry about if section is valid or not, 
        /// which in retrospect is an actual improvement.
        /// For instance, if only one stress is null you dont have the class 4 definition, but an almost clas 4 section (like a bad class 1), 
        /// which is okay
        /// </summary>
        /// <returns>true if both the web and the flange classification are successfull</returns>
        public bool Classify2()
        {
            if (!Valid())
                return false;

            
            // WebClass and FlangeClass are overwritten during the sweeps, so the final results are
            // assigned only after each sweep has finished.
            WebClass = ClassifyWeb();
            FlangeClass = ClassifyFlange();

            
            if (FlangeClass == EC3_Class.Invalid)
                return false;

            if (WebClass == EC3_Class.Invalid)
                return false;
            
            return true;
        }



        #endregion



        #region Protected Methods




        protected override void ClassifyWeb_LCase1()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.N <= 0)
                return;

            if (this.WebRatio <= 33.0 * Epsilon)            //class 1
            {
                WebClass = EC3_Class.Class_1;
                return;
            }

            if (this.WebRatio <= 38.0 * Epsilon)            // class 2
            {
                WebClass = EC3_Class.Class_2;
                return;
            }

            if (this.WebRatio <= 42.0 * Epsilon)            // class 3
            {
                WebClass = EC3_Class.Class_3;
                return;
            }
            if (this.WebRatio > 42.0 * Epsilon)                 // class 4
            {
                WebClass = EC3_Class.Class_4;
                return;
            }

        }


        protected override void ClassifyFlange_LCase1()
        {
            FlangeClass = EC3_Class.Invalid;
            if (Loads.N <= 0)
                return;

            // Uses h minus 3 tf over tf against the 33, 38 and 42 Epsilon limits.
            // Here the case-1 "flange" check uses the depth h.
            if ((Section.h - 3 * Section.tf) / Section.tf <= 42 * Epsilon)
            {
                FlangeClass = FlangeCompressionClass(Section.h);
                return;
            }

           
            FlangeClass = EC3_Class.Class_4;
            return;
        }



        /// <summary>
        /// Classifies the web according to case 3 solution, sets INVALID otherwise
        /// </summary>
        protected override void ClassifyWeb_LCase3()
        {
            WebClass = EC3_Class.Invalid;
            if (!m_case6_web && Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdNZ_MysdPN_MzsdZ_3)
                return;

            if (this.WebRatio <= 72.0 * Epsilon)            // class 1
            {
                WebClass = EC3_Class.Class_1;
                return;
            }

            if (this.WebRatio <= 83.0 * Epsilon)            // class 2
            {
                WebClass = EC3_Class.Class_2;
                return;
            }

            if (this.WebRatio <= 124.0 * Epsilon)           //class 3
            {
                WebClass = EC3_Class.Class_3;
                return;
            }

             if(this.WebRatio > 124.0 * Epsilon)                 //class 4
            {
                WebClass = EC3_Class.Class_4;
                return;
            }
        }


        /// <summary>
        /// Classifies the flange using the section's width, when Nsd is positive or under loading case 3
        /// </summary>
        protected override void ClassifyFlange_LCase3()
        {
            FlangeClass = EC3_Class.Invalid;
            if (Loads.N <= 0 && Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdNZ_MysdPN_MzsdZ_3)
                return;

            // Same test as case 1, on the width b.
            if ((Section.b - 3 * Section.tf) / Section.tf <= 42 * Epsilon)
            {
                FlangeClass = FlangeCompressionClass(Section.b);
                return;
            }

           
            FlangeClass = EC3_Class.Class_4;
            return;
        }



        /// <summary>
        /// Classifies the web of the Hollow section for case 4
        /// </summary>
        protected override void ClassifyWeb_LCase4()
        {
            WebClass = EC3_Class.Invalid;
            if (!m_case6_web && Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdP_MysdPN_MzsdZ_4)
                return;


            // The compressed fraction alpha of the web is estimated as 0.5 plus N divided by four
            // times the web's plastic resistance d*tw*fy/gammaM0. Positive N makes a > 0.5.
            double a = 0.5 + Loads.N / (4 * Section.d * Section.tw * StressParams.fy / StressParams.gammaM0);

            double d_tw = Section.d_tw;
            double ep = Epsilon / a;

            bool rightLimit = a > 0 && a <= 0.5;
            bool middleLimit = a > 0.5 && a <= 1;

            bool con1 = d_tw <= 36.0 * ep;
            // At a = 1 this gives 33*Epsilon, the same as the pure-compression limit.
            bool con2 = d_tw <= 396.0 * Epsilon / (13.0 * a - 1.0);
            bool con3 = d_tw <= 41.5 * ep;
            bool con4 = d_tw <= 456.0 * Epsilon / (13.0 * a - 1.0);

            if (rightLimit && con1 || middleLimit && con2)
            {
                WebClass = EC3_Class.Class_1;
                return;
            }
            else if (rightLimit && con3 || middleLimit && con4)
            {
                WebClass = EC3_Class.Class_2;
                return;
            }



            double Sigma1, Sigma2, Psi;
            // The return value is ignored. On failure Psi stays at -1000 and goes down the Psi <=
            // -1 branch.
            CalculateStressesAndPsi_NsdMysd(out Psi, out Sigma1, out Sigma2);

            if ((Psi > -1 && d_tw <= 42.0 * Epsilon / (0.67 + 0.33 * Psi)) ||
                (Psi <= -1 && d_tw <= 62 * Epsilon * (1 - Psi) * Math.Sqrt(-Psi)))
            {
                WebClass = EC3_Class.Class_3;
                return;
            }



            WebClass = EC3_Class.Class_4;
           
        }


        protected override void ClassifyFlange_LCase4()
        {
            // Case 4 reuses the width-based check from case 3.
            ClassifyFlange_LCase3();
        }


        protected override void ClassifyWeb_LCase5()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdZ_MysdZ_MzsdPN_5)
                return;

            // Under Mz alone the side walls act as webs in bending, so the bending limits of 72,
            // 83 and 124 times Epsilon are used.
            if(this.WebRatio <= 72.0 * Epsilon)
            {
                WebClass = EC3_Class.Class_1;
                return;
            }

            if(this.WebRatio <= 83.0 * Epsilon)
            {
                WebClass = EC3_Class.Class_2;
                return;
            }

            if (this.WebRatio <= 124.0 * Epsilon)
            {
                WebClass = EC3_Class.Class_3;
                return;
            }

            if (this.WebRatio > 124.0 * Epsilon)
            {
                WebClass = EC3_Class.Class_4;
                return;
            }
        }


        protected override void ClassifyFlange_LCase5()
        {
            // Case 5 has no axial force, so the depth-based check of case 1 runs without its N test.
            FlangeClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdZ_MysdZ_MzsdPN_5)
                return;
            FlangeClass = FlangeCompressionClass(Section.h);
        }


        protected override void ClassifyWeb_LCase6()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdPN_MysdZ_MzsdPN_6)
                return;

            // The case-3 and case-4 methods skip their own loading-case check while m_case6_web is set.
            m_case6_web = true;
            try
            {
                if (Loads.N <= 0)
                    ClassifyWeb_LCase3();
                else
                    ClassifyWeb_LCase4();
            }
            finally
            {
                m_case6_web = false;
            }
        }


        /// <summary>
        /// Class of a compressed wall of the given outer width: (width - 3 tf) / tf against 33, 38 and 42 Epsilon
        /// </summary>
        private EC3_Class FlangeCompressionClass(double width)
        {
            double c_t = (width - 3 * Section.tf) / Section.tf;
            if (c_t <= 33.0 * Epsilon)
                return EC3_Class.Class_1;
            if (c_t <= 38.0 * Epsilon)
                return EC3_Class.Class_2;
            if (c_t <= 42.0 * Epsilon)
                return EC3_Class.Class_3;
            return EC3_Class.Class_4;
        }


        protected override void ClassifyFlange_LCase6()
        {
           ClassifyFlange_LCase1();
           
        }


        protected override bool CalculateStressesAndPsi_NsdMysd(out double Psi, out double Sigma1, out double Sigma2)
        {

            Psi = -1000;
            Sigma1 = Sigma2 = 0;

            StressCalculator sc = new StressCalculator(Section, Inertia, Loads);
            // Stresses are taken at the outer faces, plus and minus h/2, rather than inside the
            // corners.
            if (!sc.StressAtPoint(0, Section.h/2, out Sigma1))
                return false;

            if (!sc.StressAtPoint(0, -Section.h / 2, out Sigma2))
                return false;

            // When both faces are in tension there is no compressed web, so Psi stays at -1000.
            if (Sigma1 < 0 && Sigma2 < 0)
                return false;

            double aux;
            // The larger stress becomes Sigma1 so that Psi stays <= 1. If Sigma1 is zero, Psi
            // becomes NaN or infinite.
            if (Sigma2 > Sigma1)
            {
                aux = Sigma1;
                Sigma1 = Sigma2;
                Sigma2 = aux;
            }
            Psi = Sigma2 / Sigma1;

            return true;
        }





        #endregion
    }
}

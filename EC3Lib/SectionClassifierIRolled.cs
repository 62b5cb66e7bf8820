using System;
using System.Linq;

namespace EC3Lib{
    public class SectionClassifierIRolled : SectionClassifierWebFlange
    {
        #region Private Varaiables

        /// <summary>
        /// Private member containing I Rolled section classifier data
        /// </summary>
        private SectionGeometryIRolled m_section = new SectionGeometryIRolled();



        #endregion




        #region Public Constructors

        /// <summary>
        /// Default constructor, sets all variables and structures to null values
        /// </summary>
        public SectionClassifierIRolled()
            : base()
        {
        }


        /// <summary>
        /// Constructor of a I Rolled Classifier, with all of it's parameters
        /// </summary>
        /// <param name="ir">Section Geometry of an I Rolled section, SectionGeometryIRolled object</param>
        /// <param name="dld">Design loads, SectionLoads object</param>
        /// <param name="dsd">Desgin Stresses and Gammas, SectionDesignStressParams object</param>
        /// <param name="inertia">Inertia data of the section, a SectionInertia object</param>
        public SectionClassifierIRolled(SectionGeometryIRolled ir, 
            SectionLoads dld, SectionDesignStressParams dsd, 
            SectionInertia inertia)
            : base(dld, dsd, inertia)
        {
            // Geometry is cloned so later edits to the caller's object do not change this
            // classifier.
            m_section = (SectionGeometryIRolled)ir.Clone();
        }


        #endregion





        #region Public Methods


        /// <summary>
        /// Generates a new SectionClassifierIRolled, with all the parameters of the class from which it's called
        /// </summary>
        /// <returns>A new object of type SectionClassifierIRolled</returns>
        public object Clone()
        {
            // Unlike the constructor, this copy shares the section, inertia, loads and stress
            // parameters with the source object, so changing one changes both.
            SectionClassifierIRolled ret = new SectionClassifierIRolled();
            ret.m_section = this.m_section;
            ret.Inertia = this.Inertia;
            ret.Loads = this.Loads;
            ret.StressParams = this.StressParams;
            return ret;
        }


        #endregion




        #region Public Properities

        /// <summary>
        /// Gets or sets the section, from which the parameters for the IRolled classifier where taken
        /// </summary>
        public SectionGeometryIRolled Section
        {
            get
            {
                return m_section;
            }
            set
            {
                // The setter stores the reference without cloning, unlike the constructor and the
                // hollow classifiers.
                m_section = value;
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
            // Invalid must sort lowest in EC3_Class for the running Math.Max to work, since every
            // case that does not apply reports Invalid.
            EC3_Class c = EC3_Class.Invalid;
            ClassifyWeb_LCase1();
            // The web takes the worst class over all cases. Class 4 is the worst, so once it is
            // reached the remaining cases are skipped.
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
            // Same worst-of-all-cases scheme as ClassifyWeb. Cases that do not apply leave
            // FlangeClass Invalid and so do not raise the result.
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
        /// Similar to Classify, with one minor difference, doesnt worry about if section is valid or not, which in retrospect is an actual improvement, for instance,
        /// if only one stress is null you dont have the class 4 definition, but an almost clas 4 section (like a bad class 1), which is okay
        /// </summary>
        /// <returns>true if both the web and the flange classification are successfull</returns>
        public bool Classify2()
        {
            // ClassifyWeb and ClassifyFlange overwrite WebClass and FlangeClass while they run, so
            // the final results are assigned only after each sweep has finished.
            if (!Valid())
                return false;

            
            WebClass = ClassifyWeb();
            FlangeClass = ClassifyFlange();

            
            // Invalid here means no loading case matched for that part.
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
            // Applies only when N is positive. The thresholds rise through 33, 38 and 42 times
            // Epsilon, so the first limit that is met gives the class.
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
               if(this.WebRatio > 42.0 * Epsilon)                   // class 4
            {
                WebClass = EC3_Class.Class_4;
                return;
            }

        }


        protected override void ClassifyFlange_LCase1()
        {
           
            FlangeClass = EC3_Class.Invalid;
            // Flange outstand limits are 9, 10 and 14 times Epsilon, tested with <=. Case 5 uses
            // strict < instead. They also apply under loading case 3, where N is not positive.
            if (Loads.N <= 0 && Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdNZ_MysdPN_MzsdZ_3)
                return;

            if (this.FlangeRatio <= 9.0 * Epsilon)
            {
                FlangeClass = EC3_Class.Class_1;
                return;
            }

            if (this.FlangeRatio <= 10.0 * Epsilon)
            {
                FlangeClass = EC3_Class.Class_2;
                return;
            }

            if (this.FlangeRatio <= 14.0 * Epsilon)
            {
                FlangeClass = EC3_Class.Class_3;
                return;
            }

            if (this.FlangeRatio > 14.0 * Epsilon)
            {
                FlangeClass = EC3_Class.Class_4;
                return;
            }
        }



        /// <summary>
        /// Only valid for rolled sections, classifies the web according to case 3 solution, sets INVALID otherwise
        /// </summary>
        protected override void ClassifyWeb_LCase3()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdNZ_MysdPN_MzsdZ_3)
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
        /// For rolled sections, this is independant of NSD, so there is no need to  do anything more then case1
        /// </summary>
        protected override void ClassifyFlange_LCase3()
        {
            // For rolled sections the flange limits in case 3 are the same as in case 1, so this
            // delegates.
            ClassifyFlange_LCase1();
        }



        /// <summary>
        /// Classifies the web of the IRolled section for case 4, using the plastic neutral axis position
        /// </summary>
        protected override void ClassifyWeb_LCase4()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdP_MysdPN_MzsdZ_4)
                return;
            double Zpna;
            // Without a plastic neutral axis (My equal to zero) the web stays Invalid.
            if (!CalculateZpna_LCase4(out Zpna))
                return;

            double alpha;
            // alpha is the compressed depth of the web from the neutral axis, taken as a fraction
            // of d. The sign of My decides which face is in compression.
            if (My > 0)
                alpha = Section.tf + (Section.h - 2 * Section.tf + Section.d) / 2 - Zpna;
            else
                alpha = Zpna - Section.tf - (Section.h - 2 * Section.tf - Section.d) / 2;

            alpha = alpha / Section.d;
            double d_tw = Section.d_tw;
            double ep = Epsilon / alpha;

            // The two ranges choose between the alpha limits for alpha <= 0.5 and for alpha > 0.5.
            // If alpha falls outside (0, 1], neither holds and the check goes straight to the Class
            // 3 test.
            bool rightLimit = alpha > 0 && alpha <= (0.5);
            bool middleLimit = alpha > (0.5) && alpha <= 1.0;
            
            bool con1 = d_tw <= 36.0 * ep;
            // At alpha = 1 this gives 396*Epsilon/12 = 33*Epsilon, which matches the
            // pure-compression limit of case 1.
            bool con2 = d_tw <= 396.0 * Epsilon / (13.0 * alpha - 1.0);
            bool con3 = d_tw <= 41.5 * ep;
            bool con4 = d_tw <= 456.0 * Epsilon / (13.0 * alpha - 1.0);

            if ((rightLimit && con1)||(middleLimit && con2))
            {
                WebClass = EC3_Class.Class_1;
                return;
            }
            else if ((rightLimit && con3)||(middleLimit && con4))
            {
                WebClass = EC3_Class.Class_2;
                return;
            }
            


            double Sigma1, Sigma2, Psi;
            // The return value is ignored. On failure Psi stays at -1000, and the Psi <= -1 branch
            // then takes the square root of +1000.
            CalculateStressesAndPsi_NsdMysd(out Psi, out Sigma1, out Sigma2);

            // Class 3 limit in terms of Psi. For example, Psi = 1 gives 42*Epsilon/1.0 =
            // 42*Epsilon, and Psi = -1 gives 62*Epsilon*2*1 = 124*Epsilon.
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
            ClassifyFlange_LCase1();
        }


        protected override void ClassifyFlange_LCase5()
        {
            FlangeClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdZ_MysdZ_MzsdPN_5)
                return;

            if (this.FlangeRatio < 9.0 * Epsilon)
            {
                FlangeClass = EC3_Class.Class_1;
                return;
            }

            if (this.FlangeRatio < 10.0 * Epsilon)
            {
                FlangeClass = EC3_Class.Class_2;
                return;
            }

            // Sqrt(0.57) fixes the buckling factor at 0.57, so the Class 3 limit is about
            // 15.85*Epsilon.
            if (this.FlangeRatio < 21.0 * Epsilon * Math.Sqrt(0.57))
            {
                FlangeClass = EC3_Class.Class_3;
                return;
            }


          FlangeClass = EC3_Class.Class_4;
          return;
        }


        protected override void ClassifyWeb_LCase6()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdPN_MysdZ_MzsdPN_6)
                return;

            // Npl here counts only the web area hw*tw at design yield fy/gammaM0.
            double Npl = Section.hw * Section.tw * StressParams.fy / StressParams.gammaM0;
            // Whenever N is positive and within the web's plastic capacity, the web is left
            // Unclassified rather than being checked against case 1 limits.
            if (N <= 0 || Math.Abs(N) <= Npl)
            {
                WebClass = EC3_Class.Unclassified;
                return;
            }
            ClassifyWeb_LCase1();
        }


        protected override void ClassifyFlange_LCase6()
        {

            FlangeClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdPN_MysdZ_MzsdPN_6)
                return;
            double sig_b1 = 1;
            // With sig_b1 fixed at 1, eps equals Epsilon, so the Class 1 and 2 limits are the same
            // as in case 5.
            double eps = Epsilon / sig_b1;
            if (this.FlangeRatio < 9.0 * eps)
            {
                FlangeClass = EC3_Class.Class_1;
                return;
            }

            if (this.FlangeRatio < 10.0 * eps)
            {
                FlangeClass = EC3_Class.Class_2;
                return;
            }

            double Sigma_y1 = Mz / Iz;
            double Sigma_N = N / A;
            // Stress at the flange tip adds the bending stress times half of c to the axial
            // stress. The ratio then feeds the outstand buckling factor kc.
            double Sigma_2 = Math.Abs(Sigma_y1) * 0.5 * Section.c + Sigma_N;
            double Sigma_1 = Sigma_N;
            // If the larger stress is zero, this divides by zero and inner_psi becomes NaN or
            // infinite.
            double inner_psi = Math.Min(Sigma_2, Sigma_1) / Math.Max(Sigma_2, Sigma_1);
            double kc = BucklingFactorKsCalculator.OutstandCompressionElements(inner_psi);

            if (this.FlangeRatio < 21.0 * Epsilon * Math.Sqrt(kc))
            {
                FlangeClass = EC3_Class.Class_3;
                return;
            }


            FlangeClass = EC3_Class.Class_4;
            return;
        }


        protected override bool CalculateZpna_LCase4(out double Zpna)
        {
            // Zpna is measured from one flange face. The -1 value and a false return mean that no
            // neutral axis exists when My is zero.
            Zpna = -1;
            if (My == 0)
                return false;
            double Myr;
            if (My > 0)
                Myr = -1;
            else
                Myr = 1;
            // Myr turns the sign of N against the sense of My, so that one set of formulas serves
            // both bending directions.
            double Nsdr = Myr * N;
            double bf = Section.b;
            double h = Section.h;
            double tf = Section.tf;
            double tw = Section.tw;
            double hw = h - 2 * tf;
            double fyd = fy / gammaM0;
            // NPl is the plastic axial capacity of the web area alone, A minus both flanges, times
            // fyd. It sets the limits at which the axis leaves the web.
            double NPl = (A - 2 * bf * Section.tf) * fyd;

            // If Nsdr equals NPl exactly, no branch matches and Zpna returns -1 while the method
            // still reports true.
            if (Nsdr < -NPl)
                Zpna = h - (A + Nsdr / fyd) / (2 * bf);
            else if (Nsdr >= -NPl && Nsdr < NPl)
                Zpna = -Nsdr / fyd / (2 * tw) + hw / 2 + tf;
            else if (Nsdr > NPl)
                Zpna = (A - Nsdr / fyd) / (2 * bf);

            return true;
        }


        protected override bool CalculateStressesAndPsi_NsdMysd(out double Psi, out double Sigma1, out double Sigma2)
        {

            Psi = -1000;
            Sigma1 = Sigma2 = 0;

            double y = 0;
            // Stresses are read at the ends of the straight part of the web, inside the flanges
            // and root radii.
            double z = Section.h / 2.0 - Section.tf - Section.r;
            StressCalculator sc = new StressCalculator(Section, Inertia, Loads);
            if (!sc.StressAtPoint(y, z, out Sigma1))
                return false;

            if (!sc.StressAtPoint(y, -z, out Sigma2))
                return false;

            // When both points are in tension there is no compressed web, so Psi is left at -1000.
            if (Sigma1 < 0 && Sigma2 < 0)
                return false;

            double aux;
            // Sigma1 is made the larger stress so that Psi = Sigma2/Sigma1 stays <= 1. If Sigma1
            // is zero, Psi becomes NaN or infinite.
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

/*
 * Classifies the web and flanges of a welded I-section into Eurocode 3 cross-section classes 1 to
 * 4. It compares width-to-thickness ratios from the stored geometry with limits scaled by Epsilon.
 * ClassifyWeb and ClassifyFlange call the six load-case routines in a fixed order. Each routine
 * writes its result into the shared WebClass or FlangeClass property, and the caller reads that
 * property straight after the call. The bending cases get the plastic neutral axis from the
 * CalculateZpna helpers and the stress ratio Psi from CalculateStressesAndPsi_NsdMysd. Classify2
 * is the entry point: it checks Valid and then stores both final classes.
 */
using System;
using System.Linq;

namespace EC3Lib
{
    /// <summary>
    /// 焊接工字梁截面分類類包含Y軸對稱的焊接工字梁與小T梁焊接的截面。
    /// </summary>
    public class SectionClassifierIWelded : SectionClassifierWebFlange
    {
        #region 初始化

        /// <summary>
        /// 無參構造函數。
        /// </summary>
        public SectionClassifierIWelded() { }

        /// <summary>
        /// Starts as an empty geometry object, so an instance made with the parameterless
        /// constructor, as Clone does, already has a section; the ratio properties still check for
        /// null because the Section setter accepts null.
        /// </summary>
        private SectionGeometryIWelded m_section = new SectionGeometryIWelded();

        /// <summary>
        /// 有參構造函數。
        /// </summary>
        /// <param name="section">焊接工字梁截面參數。</param>
        /// <param name="dld">荷載參數。</param>
        /// <param name="dsd">應力參數。</param>
        public SectionClassifierIWelded(SectionGeometryIWelded section, SectionLoads dld, SectionDesignStressParams dsd) : 
                                           base(dld, dsd, section.Inertia)
        {
            // The base receives the argument's Inertia while this field keeps the object returned
            // by section.Clone(); a null section throws before either happens.
            this.m_section = (SectionGeometryIWelded)section.Clone();
        }

        /// <summary>
        /// 複製功能。
        /// </summary>
        /// <returns>返回複製的結果。</returns>
        public object Clone()
        {
            // The copy takes its Inertia from the section's Inertia rather than from this
            // instance's base value, and no classification result is copied, so Classify2 must be
            // run again on the copy.
            SectionClassifierIWelded Data = new SectionClassifierIWelded();
            Data.m_section = this.m_section;
            Data.Inertia = this.m_section.Inertia;
            Data.Loads = this.Loads;
            Data.StressParams = this.StressParams;

            return Data;
        }

        /// <summary>
        /// 獲取或設置焊接工字鋼截面參數。
        /// </summary>
        public SectionGeometryIWelded Section
        {
            get { return m_section; }
            set { m_section = value; }
        }
        /// <summary>
        /// 獲取腹板高厚比。
        /// </summary>
        public double WebRatio
        {
            get
            {
                // With no section the ratio is 0, which falls under the lowest limit for any
                // positive Epsilon; the two flange ratios below use the same guard.
                if (m_section == null)
                {
                    return 0.0;
                }
                //腹板高厚比。
                return m_section.d_tw;
            }
        }
        /// <summary>
        /// 獲取上翼緣寬厚比。
        /// </summary>
        public double FlangeRatioUpper
        {
            get
            {
                if (m_section == null)
                {
                    return 0.0;
                }
                //上翼緣寬厚比。
                return m_section.cs_ts;
            }
        }
        /// <summary>
        /// 獲取下翼緣寬厚比。
        /// </summary>
        public double FlangeRatioLower
        {
            get
            {
                if (m_section == null)
                {
                    return 0.0;
                }
                //下翼緣寬厚比。
                return m_section.ci_ti;
            }
        }
        #endregion

        #region 腹板翼緣分類

        /// <summary>
        /// 腹板的分類法。
        /// </summary>
        /// <returns>1為Class 1類型，2為Class 2類型，3為Class 3類型，4為Class 4類型。</returns>
        public EC3_Class ClassifyWeb()
        {
            // Each case's result is merged by keeping the larger enum value, so Class_2 followed
            // by Class_3 gives Class_3.
            EC3_Class WebCls = EC3_Class.Invalid;

            // Each case routine leaves its result in the WebClass property, which the next line
            // reads, so every call and its read must stay paired and in this order.
            ClassifyWeb_LCase1();
            WebCls = (EC3_Class)Math.Max((int)WebCls, (int)WebClass);
            // Stops at the first Class_4, so later cases cannot run or change the result.
            if (WebCls == EC3_Class.Class_4)
            {
                return WebCls;
            }
            ClassifyWeb_LCase2();
            WebCls = (EC3_Class)Math.Max((int)WebCls, (int)WebClass);
            if (WebCls == EC3_Class.Class_4)
            {
                return WebCls;
            }
            ClassifyWeb_LCase3();
            WebCls = (EC3_Class)Math.Max((int)WebCls, (int)WebClass);
            if (WebCls == EC3_Class.Class_4)
            {
                return WebCls;
            }
            ClassifyWeb_LCase4();
            WebCls = (EC3_Class)Math.Max((int)WebCls, (int)WebClass);
            if (WebCls == EC3_Class.Class_4)
            {
                return WebCls;
            }
            ClassifyWeb_LCase5();
            WebCls = (EC3_Class)Math.Max((int)WebCls, (int)WebClass);
            if (WebCls == EC3_Class.Class_4)
            {
                return WebCls;
            }
            ClassifyWeb_LCase6();
            WebCls = (EC3_Class)Math.Max((int)WebCls, (int)WebClass);
            if (WebCls == EC3_Class.Class_4)
            {
                return WebCls;
            }
            return WebCls;
        }
        /// <summary>
        /// 翼緣的分類法。
        /// </summary>
        /// <returns>1為Class 1類型，2為Class 2類型，3為Class 3類型，4為Class 4類型。</returns>
        public EC3_Class ClassifyFlange()
        {
            // Same merge and early stop as ClassifyWeb, reading FlangeClass after each flange case
            // routine.
            EC3_Class FlangeCls = EC3_Class.Invalid;
                      
            ClassifyFlange_LCase1();
            FlangeCls = (EC3_Class)Math.Max((int)FlangeCls, (int)FlangeClass);
            if (FlangeCls == EC3_Class.Class_4)
            {
                return FlangeCls;
            }
            ClassifyFlange_LCase2();
            FlangeCls = (EC3_Class)Math.Max((int)FlangeCls, (int)FlangeClass);
            if (FlangeCls == EC3_Class.Class_4)
            {
                return FlangeCls;
            }
            ClassifyFlange_LCase3();
            FlangeCls = (EC3_Class)Math.Max((int)FlangeCls, (int)FlangeClass);
            if (FlangeCls == EC3_Class.Class_4)
            {
                return FlangeCls;
            }
            ClassifyFlange_LCase4();
            FlangeCls = (EC3_Class)Math.Max((int)FlangeCls, (int)FlangeClass);
            if (FlangeCls == EC3_Class.Class_4)
            {
                return FlangeCls;
            }
            ClassifyFlange_LCase5();
            FlangeCls = (EC3_Class)Math.Max((int)FlangeCls, (int)FlangeClass);
            if (FlangeCls == EC3_Class.Class_4)
            {
                return FlangeCls;
            }
            ClassifyFlange_LCase6();
            FlangeCls = (EC3_Class)Math.Max((int)FlangeCls, (int)FlangeClass);
            if (FlangeCls == EC3_Class.Class_4)
            {
                return FlangeCls;
            }
            return FlangeCls;
        }
        /// <summary>
        /// 是腹板以及翼緣分類功能，通過EC3的規定來判斷Class1,Class2,Class3,Class4這四種類型中的一種。
        /// </summary>
        /// <returns>腹板與翼緣均分類成功返回true，否則返回false。</returns>
        public bool Classify2()
        {
            // When Valid fails, WebClass and FlangeClass keep whatever values they already held.
            if (!Valid()) return false;

            // ClassifyWeb uses WebClass as scratch space, so its return value is assigned
            // afterwards to replace the last case's leftover result; FlangeClass on the next line
            // works the same way.
            WebClass = ClassifyWeb();
            FlangeClass = ClassifyFlange();

            return (FlangeClass != EC3_Class.Invalid && WebClass != EC3_Class.Invalid);
        }

        /// <summary>
        /// Web rule for axial load alone, applied only when Loads.N is positive: the ratio is
        /// compared with 33, 38 and 42 times Epsilon, each bound inclusive. With Epsilon 0.81 the
        /// limits are about 26.7, 30.8 and 34.0, so a ratio of 30 gives Class_2.
        /// </summary>
        protected override void ClassifyWeb_LCase1()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.N <= 0)
            {
                return;
            }

            if (WebRatio <= 33 * Epsilon)
            {
                WebClass = EC3_Class.Class_1;
            }
            else if (WebRatio <= 38 * Epsilon)
            {
                WebClass = EC3_Class.Class_2;
            }
            else if (WebRatio <= 42 * Epsilon)
            {
                WebClass = EC3_Class.Class_3;
            }
            else if (WebRatio > 42 * Epsilon)
            {
                WebClass = EC3_Class.Class_4;
            }
        }

        /// <summary>
        /// Runs when Loads.N is positive or when the loading case is case 3; otherwise FlangeClass
        /// stays Invalid. Each flange is graded against 9, 10 and 14 times Epsilon, with inclusive
        /// bounds.
        /// </summary>
        protected override void ClassifyFlange_LCase1()
        {
            FlangeClass = EC3_Class.Invalid;
            if (Loads.N <= 0 && Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdNZ_MysdPN_MzsdZ_3)
            {
                return;
            }

            EC3_Class UplClass;
            EC3_Class DownClass;

            if (FlangeRatioUpper <= 9 * Epsilon)
            {
                UplClass = EC3_Class.Class_1;
            }
            else if (FlangeRatioUpper <= 10 * Epsilon)
            {
                UplClass = EC3_Class.Class_2;
            }
            else if (FlangeRatioUpper <= 14 * Epsilon)
            {
                UplClass = EC3_Class.Class_3;
            }
            else
            {
                UplClass = EC3_Class.Class_4;
            }

            if (FlangeRatioLower <= 9 * Epsilon)
            {
                DownClass = EC3_Class.Class_1;
            }
            else if (FlangeRatioLower <= 10 * Epsilon)
            {
                DownClass = EC3_Class.Class_2;
            }
            else if (FlangeRatioLower <= 14 * Epsilon)
            {
                DownClass = EC3_Class.Class_3;
            }
            else
            {
                DownClass = EC3_Class.Class_4;
            }

            // The worse flange decides: an upper ratio of 8.5·Epsilon gives Class_1 and a lower
            // ratio of 12·Epsilon gives Class_3, so the result is Class_3.
            FlangeClass = (EC3_Class)Math.Max((int)UplClass, (int)DownClass);
        }

        /// <summary>
        /// Web rule for load case 3. It finds the plastic neutral axis and turns it into Alpha, the
        /// fraction of the depth d lying on the side of Zpna chosen by the sign of My. It then
        /// applies the Alpha-dependent Class 1 and 2 limits, and otherwise grades Class 3 or 4 from
        /// the elastic stress ratio Psi. If the neutral axis cannot be found, WebClass stays
        /// Invalid.
        /// </summary>
        protected override void ClassifyWeb_LCase3()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdNZ_MysdPN_MzsdZ_3)
            {
                return;
            }

            double Zpna;
            if (!CalculateZpna_LCase3(out Zpna))
            {
                return;
            }
            // Myr records only the sign of My. Positive My gives -1, which measures Alpha from the
            // top of d downward to Zpna; zero or negative My measures from the bottom of d upward.
            double Myr;
            if (My > 0.0)
            {
                Myr = -1.0;
            }
            else
            {
                Myr = +1.0;
            }
            double Alpha;
            if (Myr < 0)
            {
                // Example: ti 10, hw 400, d 380 and Zpna 210 give (10 + 390 − 210) / 380 = 0.5, so
                // Cond1 applies.
                Alpha = (Section.ti + (Section.hw + Section.d) / 2 - Zpna) / Section.d;
            }
            else
            {
                Alpha = (Zpna - Section.ti - (Section.hw - Section.d) / 2) / Section.d;
            }
            double Ratio = Section.d_tw;
            // Eta is Epsilon divided by Alpha, so with Alpha 0.5 the Class 1 limit 36·Eta becomes
            // 72·Epsilon.
            double Eta = Epsilon / Alpha;

            // Alpha outside (0, 1] makes both Cond1 and Cond2 false, which sends the web straight
            // to the Class 3 or 4 check.
            bool Cond1 = (Alpha > 0 && Alpha <= 0.5);
            bool Cond2 = (Alpha > 0.5 && Alpha <= 1.0);
            bool Cond3 = (Ratio <= 36 * Eta);
            bool Cond4 = (Ratio <= 396 * Epsilon / (13 * Alpha - 1));
            bool Cond5 = (Ratio <= 41.5 * Eta);
            // Just above Alpha 0.5 the denominator 13·Alpha − 1 is about 5.5, so 396·Epsilon/5.5 ≈
            // 72·Epsilon continues the Class 1 limit of the lower branch, and 456/5.5 ≈ 83 does
            // the same for Class 2.
            bool Cond6 = (Ratio <= 456 * Epsilon / (13 * Alpha - 1));

            if ((Cond1 && Cond3 != false) || (Cond2 && Cond4))
            {
                WebClass = EC3_Class.Class_1;
            }
            else if ((Cond1 && Cond5 != false) || (Cond2 && Cond6 != false))
            {
                WebClass = EC3_Class.Class_2;
            }
            else
            {
                double Sigma1, Sigma2, CurPsi;
                // Psi is the smaller web-end stress over the larger. Class 3 allows
                // 42·Epsilon/(0.67 + 0.33·Psi) above Psi −1 and 62·Epsilon·(1 − Psi)·√(−Psi) at or
                // below it, so Psi 1 gives 42·Epsilon and Psi −1 gives 124·Epsilon.
                CalculateStressesAndPsi_NsdMysd(out CurPsi, out Sigma1, out Sigma2);

                if ((CurPsi > -1.0 && Ratio <= 42 * Epsilon / (0.67 + 0.33 * CurPsi)) ||
                   (CurPsi <= -1.0 && Ratio <= 62 * Epsilon * (1 - CurPsi) * Math.Sqrt(-CurPsi)))
                {
                    WebClass = EC3_Class.Class_3;
                }
                else
                {
                    WebClass = EC3_Class.Class_4;
                }
            }
        }

        protected override void ClassifyFlange_LCase3()
        {
            // The flange check for this load case reuses the pure-compression rule, which also
            // applies under this load case, where N is not positive.
            ClassifyFlange_LCase1();
        }

        /// <summary>
        /// Same procedure as ClassifyWeb_LCase3, but applied only to load case 4 and with the
        /// neutral axis from CalculateZpna_LCase4, which shifts it to carry the axial force.
        /// </summary>
        protected override void ClassifyWeb_LCase4()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdP_MysdPN_MzsdZ_4)
            {
                return;
            }

            double Zpna;
            if (!CalculateZpna_LCase4(out Zpna))
            {
                return;
            }
            double Myr;
            if (My > 0.0)
            {
                Myr = -1.0;
            }
            else
            {
                Myr = +1.0;
            }
            double Alpha;
            if (Myr < 0)
            {
                Alpha = (Section.ti + (Section.hw + Section.d) / 2 - Zpna) / Section.d;
            }
            else
            {
                Alpha = (Zpna - Section.ti - (Section.hw - Section.d) / 2) / Section.d;
            }
            double Ratio = Section.d_tw;
            double Eta = Epsilon / Alpha;

            bool Cond1 = (Alpha > 0 && Alpha <= 0.5);
            bool Cond2 = (Alpha > 0.5 && Alpha <= 1.0);
            bool Cond3 = (Ratio <= 36 * Eta);
            bool Cond4 = (Ratio <= 396 * Epsilon / (13 * Alpha - 1));
            bool Cond5 = (Ratio <= 41.5 * Eta);
            bool Cond6 = (Ratio <= 456 * Epsilon / (13 * Alpha - 1));

            if ((Cond1 && Cond3 != false) || (Cond2 && Cond4))
            {
                WebClass = EC3_Class.Class_1;
            }
            else if ((Cond1 && Cond5 != false) || (Cond2 && Cond6 != false))
            {
                WebClass = EC3_Class.Class_2;
            }
            else
            {
                double Sigma1, Sigma2, CurPsi;
                CalculateStressesAndPsi_NsdMysd(out CurPsi, out Sigma1, out Sigma2);

                if ((CurPsi > -1.0 && Ratio <= 42 * Epsilon / (0.67 + 0.33 * CurPsi)) ||
                   (CurPsi <= -1.0 && Ratio <= 62 * Epsilon * (1 - CurPsi) * Math.Sqrt(-CurPsi)))
                {
                    WebClass = EC3_Class.Class_3;
                }
                else
                {
                    WebClass = EC3_Class.Class_4;
                }
            }
        }

        protected override void ClassifyFlange_LCase4()
        {
            // ClassifyFlange_LCase1 grades here only when Loads.N is positive, because its
            // exception covers load case 3 alone; otherwise FlangeClass is Invalid.
            ClassifyFlange_LCase1();
        }

        /// <summary>
        /// Flange rule for load case 5. Unlike case 1 the bounds are strict, and the Class 3 limit
        /// is 21·Epsilon·√0.57, about 15.85·Epsilon, where case 6 uses √ksigma from the stress
        /// ratio instead.
        /// </summary>
        protected override void ClassifyFlange_LCase5()
        {
            FlangeClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdZ_MysdZ_MzsdPN_5)
            {
                return;
            }

            EC3_Class UplClass;
            EC3_Class DownClass;

            if (FlangeRatioUpper < 9 * Epsilon)
            {
                UplClass = EC3_Class.Class_1;
            }
            else if (FlangeRatioUpper < 10 * Epsilon)
            {
                UplClass = EC3_Class.Class_2;
            }
            else if (FlangeRatioUpper < 21 * Epsilon * Math.Sqrt(0.57))
            {
                UplClass = EC3_Class.Class_3;
            }
            else
            {
                UplClass = EC3_Class.Class_4;
            }

            if (FlangeRatioLower < 9 * Epsilon)
            {
                DownClass = EC3_Class.Class_1;
            }
            else if (FlangeRatioLower < 10 * Epsilon)
            {
                DownClass = EC3_Class.Class_2;
            }
            else if (FlangeRatioLower < 21 * Epsilon * Math.Sqrt(0.57))
            {
                DownClass = EC3_Class.Class_3;
            }
            else
            {
                DownClass = EC3_Class.Class_4;
            }

            FlangeClass = (EC3_Class)Math.Max((int)UplClass, (int)DownClass);
        }

        /// <summary>
        /// Web rule for load case 6. N_plRd is the web area hw·tw times fy/gammaM0. When N is not
        /// positive or its magnitude does not exceed N_plRd, the web is marked Unclassified;
        /// otherwise the case 1 rule decides. Example: hw 400, tw 10, fy 355 and gammaM0 1.0 give
        /// 1,420,000, so N = 1,000,000 is Unclassified.
        /// </summary>
        protected override void ClassifyWeb_LCase6()
        {
            WebClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdPN_MysdZ_MzsdPN_6)
            {
                return;
            }

            double N_plRd = Section.hw * Section.tw * StressParams.fy / StressParams.gammaM0;
            if (N <= 0 || Math.Abs(N) <= N_plRd)
            {
                WebClass = EC3_Class.Unclassified;
                return;
            }
            // ClassifyWeb_LCase1 checks Loads.N rather than N and resets WebClass before grading.
            ClassifyWeb_LCase1();
        }
        /// <summary>
        /// Flange rule for load case 6. Classes 1 and 2 use fixed limits. Beyond them, each flange
        /// gets its own stress ratio Psi and buckling factor ksigma, and is Class 3 below
        /// 21·Epsilon·√ksigma, else Class 4; the worse flange decides.
        /// </summary>
        protected override void ClassifyFlange_LCase6()
        {
            FlangeClass = EC3_Class.Invalid;
            if (Loads.GetLoadingCase(Tolerance) != LoadingCase.NsdPN_MysdZ_MzsdPN_6)
            {
                return;
            }

            // With sig_b1 fixed at 1.0, eta equals Epsilon, so the Class 1 and 2 limits here match
            // those in case 1 but use strict comparisons.
            double sig_b1 = 1.0;
            double eta = Epsilon / sig_b1;
            EC3_Class UplClass;
            EC3_Class DownClass;

            if (FlangeRatioUpper < 9 * eta) { UplClass = EC3_Class.Class_1; }
            else if (FlangeRatioUpper < 10 * eta) { UplClass = EC3_Class.Class_2; }
            else
            {
                double CurMzsd = Mz;//用z軸的
                double sigmaxEd_1 = CurMzsd / Iz;
                double CurNsd = N;
                double sigmaxEd_2 = CurNsd / A;

                // sigma1Ed adds the bending stress |Mz/Iz| taken at half the width cs to the axial
                // stress N/A, while sigma2Ed is the axial stress alone; N/A = 100 with a bending
                // term of 50 gives 150 and 100, so Psi ≈ 0.67.
                double sigma1Ed = Math.Abs(sigmaxEd_1) * 0.5 * Section.cs + sigmaxEd_2;
                double sigma2Ed = sigmaxEd_2;//N直接作用在截面形心上

                double Psi = Math.Min(sigma1Ed, sigma2Ed) / Math.Max(sigma1Ed, sigma2Ed);
                //然後通過 Psi 去獲得ksigma

                double ksigma = BucklingFactorKsCalculator.OutstandCompressionElements(Psi);
                if (FlangeRatioUpper < 21 * Epsilon * Math.Sqrt(ksigma))
                {
                    UplClass = EC3_Class.Class_3;
                }
                else
                {
                    UplClass = EC3_Class.Class_4;
                }
            }

            if (FlangeRatioLower < 9 * eta) { DownClass = EC3_Class.Class_1; }
            else if (FlangeRatioLower < 10 * eta) { DownClass = EC3_Class.Class_2; }
            else
            {
                double CurMzsd = Mz;//用z軸的
                double sigmaxEd_1 = CurMzsd / Iz;
                double CurNsd = N;
                double sigmaxEd_2 = CurNsd / A;

                // The lower flange repeats the same steps with its own width ci.
                double sigma1Ed = Math.Abs(sigmaxEd_1) * 0.5 * Section.ci + sigmaxEd_2;
                double sigma2Ed = sigmaxEd_2;//N直接作用在截面形心上

                double Psi = Math.Min(sigma1Ed, sigma2Ed) / Math.Max(sigma1Ed, sigma2Ed);
                //然後通過 Psi 去獲得ksigma 

                double ksigma = BucklingFactorKsCalculator.OutstandCompressionElements(Psi);
                if (FlangeRatioLower < 21 * Epsilon * Math.Sqrt(ksigma))
                {
                    DownClass = EC3_Class.Class_3;
                }
                else
                {
                    DownClass = EC3_Class.Class_4;
                }
            }

            FlangeClass = (EC3_Class)Math.Max((int)UplClass, (int)DownClass);
        }
        #endregion

        #region 中性軸以及應力比

        /// <summary>
        /// Finds the equal-area axis, measured up from the bottom face, that splits the area A from
        /// Section.Inertia in half. The axis lies in the top flange when that flange alone exceeds
        /// A/2, and in the lower flange when that one does. Otherwise it lies in the web, offset
        /// from mid-web by the flange area difference over 2·tw. Returns false with Zpna −1 when
        /// the inertia data is null or not Valid.
        /// </summary>
        protected override bool CalculateZpna_LCase3(out double Zpna)
        {
            Zpna = -1.0;
            double bs = Section.bs;
            double bi = Section.bi;
            double h = Section.h;
            double ts = Section.ts;
            double tw = Section.tw;
            double ti = Section.ti;

            SectionInertia inertia = Section.Inertia;
            if (inertia == null || inertia.Valid() == false)
            {
                return false;
            }

            double A = inertia.A;
            if (bs * ts > A / 2)
            {
                Zpna = h - A / (2 * bs);
            }
            else if (bs * ts <= A / 2 && bi * ti <= A / 2)
            {
                // Symmetric example: bs = bi = 200, ts = ti = 10, hw = 400 and tw = 10 with A =
                // 8000 give Zpna = 0 + 200 + 10 = 210, mid-height of h = 420.
                Zpna = (bs * ts - bi * ti) / (2 * tw) + Section.hw / 2 + ti;
            }
            else if (bi * ti > A / 2)
            {
                Zpna = A / (2 * bi);
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Neutral axis for axial force combined with bending about y. The flange areas are offset
        /// by CurN/FyStar, the area needed to carry the axial force at fy/gammaM0. The sign of N is
        /// flipped for positive My so that one set of formulas serves both bending directions.
        /// Returns false when My is zero or the inertia data is not Valid.
        /// </summary>
        protected override bool CalculateZpna_LCase4(out double Zpna)
        {
            Zpna = -1.0;
            Zpna = -1.0;
            if (My == 0) return false;

            double Myr;
            if (My > 0.0)
            {
                Myr = -1.0;
            }
            else
            {
                Myr = +1.0;
            }

            double bs = Section.bs;
            double bi = Section.bi;
            double h = Section.h;
            double ts = Section.ts;
            double tw = Section.tw;
            double ti = Section.ti;

            SectionInertia inertia = Section.Inertia;
            if (inertia == null || inertia.Valid() == false)
            {
                return false;
            }

            double A = inertia.A;

            double CurN = Myr * N;
            double FyStar = fy / gammaM0;
            double NtUplimit = (A - 2 * bs * ts) * FyStar;//腹板全部受壓，上翼緣部分受拉，下翼緣部分受壓
            double NtLowlimit = (A - 2 * bi * ti) * FyStar;//腹板全受壓，下翼緣部分受拉，上翼緣部分受壓
            // CurN below −NtUplimit puts the axis in the top flange and above NtLowlimit in the
            // lower flange; otherwise it is in the web. With the symmetric section, FyStar 250 and
            // CurN 200,000, NtLowlimit is 1,000,000, so the web branch gives (0 − 800)/20 + 210 =
            // 170.
            if (CurN < -NtUplimit)
            {
                Zpna = h - (A + CurN / FyStar) / (2 * bs);
            }
            else if (CurN >= -NtUplimit && CurN <= NtLowlimit)
            {
                Zpna = (bs * ts - bi * ti - CurN / FyStar) / (2 * tw) + Section.hw / 2 + ti;
            }
            else if (CurN > NtLowlimit)
            {
                Zpna = (A - CurN / FyStar) / (2 * bi);
            }
            return true;
        }

        /// <summary>
        /// Evaluates the elastic stress at y = 0 and at ±z, where z is half of h − ts − ti less
        /// Section.aw. Returns false when either evaluation fails or both stresses are negative.
        /// Otherwise it orders the stresses so Sigma1 ≥ Sigma2 and sets Psi = Sigma2/Sigma1, so 120
        /// and −60 give −0.5.
        /// </summary>
        protected override bool CalculateStressesAndPsi_NsdMysd(out double Psi, out double Sigma1, out double Sigma2)
        {
            // These are the values left in place when the method returns false.
            Psi = -1000.0;
            Sigma1 = Sigma2 = 0.0;
            double y = 0.0;
            double z = 0.5 * (Section.h - Section.ts - Section.ti) - Section.aw;

            StressCalculator stress = new StressCalculator(Section, Inertia, Loads);
            if (stress.StressAtPoint(y, z, out Sigma1) &&
                stress.StressAtPoint(y, -z, out Sigma2))
            {
                if (Sigma1 < 0 && Sigma2 < 0)
                {
                    return false;
                }
                // Keeping Sigma1 as the larger value means Psi never exceeds 1 when Sigma1 is
                // positive.
                if (Sigma2 > Sigma1)
                {
                    double temp = Sigma1;
                    Sigma1 = Sigma2;
                    Sigma2 = temp;
                }
                Psi = Sigma2 / Sigma1;
                return true;
            }
            return false;
        }
        #endregion
    }
}

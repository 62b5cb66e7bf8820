using System;

namespace EC3Lib
{
	/// <summary>
	/// The class calculates the epurated section for I-shape sections with the web and the flange classification.
	/// </summary>
	public class SectionClassifierWebFlange : SectionClassifier
	{
		/// <summary>
		/// Both classes start as Invalid, so GetClass before Classify returns the larger of the two
		/// Invalid ordinals.
		/// </summary>
		private EC3_Class m_class_flange = EC3_Class.Invalid;
		private EC3_Class m_class_web = EC3_Class.Invalid;

		#region constructor

		public SectionClassifierWebFlange()
		{ }

		public SectionClassifierWebFlange(SectionLoads dld, SectionDesignStressParams dsd, SectionInertia inertia)
			: base(dld, dsd, inertia)
		{ }
		#endregion

		#region functions

		/// <summary>
		/// make a clone
		/// </summary>
		/// <returns></returns>
		public object Clone()
		{
			SectionClassifierWebFlange cwf = new SectionClassifierWebFlange();
			// Copies references only, and the classes already computed are not copied, so the
			// clone starts with both Invalid.
			cwf.Inertia = this.Inertia;
			cwf.Loads = this.Loads;
			cwf.StressParams = this.StressParams;
			return cwf;
		}
		/// <summary>
		/// get flange class
		/// </summary>
		public EC3_Class FlangeClass
		{
			get { return m_class_flange; }
			set { m_class_flange = value;}
		}

		/// <summary>
		/// get web class
		/// </summary>
		public EC3_Class WebClass
		{
			get { return m_class_web; }
			set { m_class_web = value; }
		}

		/// <summary>
		/// check if all elements have been calculated
		/// </summary>
		/// <returns></returns>
		public bool Valid()
		{
			return (Loads.Valid() && StressParams.Valid() && Inertia.Valid());			
		}

		/// <summary>
		/// get section class
		/// </summary>
		/// <returns></returns>
		public override EC3_Class GetClass()
		{
			// Relies on the enum ordinals rising with severity, so the worse of web and flange
			// wins.
			return (EC3_Class)Math.Max((int)m_class_web, (int)m_class_flange) ;
		}
		/// <summary>
		/// get flange class
		/// </summary>
		/// <returns></returns>
		public EC3_Class GetFlangeClass()
		{
			return m_class_flange;
		}

		/// <summary>
		/// get web class
		/// </summary>
		/// <returns></returns>
		public EC3_Class GetWebClass()
		{
			return m_class_web;
		}
		/// <summary>
		/// Calculate the section. It returns false if cannot complete the classification.
		/// The function should be called at the time of getting options because can be lengthy.
		/// </summary>
		/// <returns></returns>
		public override bool Classify()
		{
			// Web is classified before flange, and if the web is Invalid the flange keeps its
			// earlier value.
			if (!this.Valid())
			{
				return false;
			}

			ClassifyWeb();
			if (WebClass == EC3_Class.Invalid)
			{
				return false;
			}

			ClassifyFlange();
			if (FlangeClass == EC3_Class.Invalid)
			{
				return false;
			}

			// After both early returns this always holds, so this branch always returns true.
			if (FlangeClass != EC3_Class.Invalid && WebClass != EC3_Class.Invalid)
			{
				return true;
			}

			return false;
		}

		private void ClassifyWeb()
		{
			WebClass = EC3_Class.Invalid;
			// Each classifier re-reads the loading case with the same Tolerance, so web and flange
			// see the same case.
			switch (Loads.GetLoadingCase(Tolerance))
			{
				case LoadingCase.NsdP_MysdZ_MzsdZ_1:
					ClassifyWeb_LCase1();
					break;
				case LoadingCase.NsdNZ_MysdZ_MzsdZ_2:
					ClassifyWeb_LCase2();
					break;
				case LoadingCase.NsdNZ_MysdPN_MzsdZ_3:
					ClassifyWeb_LCase3();
					break;
				case LoadingCase.NsdP_MysdPN_MzsdZ_4:
					ClassifyWeb_LCase4();
					break;
				case LoadingCase.NsdZ_MysdZ_MzsdPN_5:
					ClassifyWeb_LCase5();
					break;
				case LoadingCase.NsdPN_MysdZ_MzsdPN_6:
					ClassifyWeb_LCase6();
					break;
				// For combined N, My and Mz, both sub-cases are evaluated and the larger class is
				// kept. c_w stores the first result because ClassifyWeb_LCase6 overwrites
				// WebClass.
				case LoadingCase.NsdP_MysdPN_MzsdPN_7:
					ClassifyWeb_LCase4();
					EC3_Class c_w = WebClass;
					ClassifyWeb_LCase6();
					WebClass = (EC3_Class)Math.Max((int)WebClass, (int)c_w);
					break;
				case LoadingCase.NsdNZ_MysdPN_MzsdPN_8:
					ClassifyWeb_LCase3();
					EC3_Class c_w1 = WebClass;
					ClassifyWeb_LCase6();
					WebClass = (EC3_Class)Math.Max((int)WebClass, (int)c_w1);
					break;
			}
		}

		private void ClassifyFlange()
		{
			FlangeClass = EC3_Class.Invalid;
			switch (Loads.GetLoadingCase(Tolerance))
			{
				case LoadingCase.NsdP_MysdZ_MzsdZ_1:
					ClassifyFlange_LCase1();
					break;
				case LoadingCase.NsdNZ_MysdZ_MzsdZ_2:
					ClassifyFlange_LCase2();
					break;
				case LoadingCase.NsdNZ_MysdPN_MzsdZ_3:
					ClassifyFlange_LCase3();
					break;
				case LoadingCase.NsdP_MysdPN_MzsdZ_4:
					ClassifyFlange_LCase4();
					break;
				case LoadingCase.NsdZ_MysdZ_MzsdPN_5:
					ClassifyFlange_LCase5();
					break;
				case LoadingCase.NsdPN_MysdZ_MzsdPN_6:
					ClassifyFlange_LCase6();
					break;
				case LoadingCase.NsdP_MysdPN_MzsdPN_7:
					ClassifyFlange_LCase4();
					EC3_Class c_f = FlangeClass;
					ClassifyFlange_LCase6();
					FlangeClass = (EC3_Class)Math.Max((int)FlangeClass, (int)c_f);
					break;
				case LoadingCase.NsdNZ_MysdPN_MzsdPN_8:
					ClassifyFlange_LCase3();
					EC3_Class c_f1 = FlangeClass;
					ClassifyFlange_LCase6();
					FlangeClass = (EC3_Class)Math.Max((int)FlangeClass, (int)c_f1);
					break;
			}
		}

		#region protected

		/// <summary>
		/// These defaults give Invalid, or Unclassified for a few cases, and derived classes are
		/// expected to override them with real limits.
		/// </summary>
		protected virtual void ClassifyWeb_LCase1()
		{
			WebClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyWeb_LCase2()
		{
			WebClass = EC3_Class.Unclassified;
		}

		protected virtual void ClassifyWeb_LCase3()
		{
			WebClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyWeb_LCase4()
		{
			WebClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyWeb_LCase5()
		{
			// Pure Mz leaves the web Unclassified, which is not Invalid, so Classify continues.
			WebClass = EC3_Class.Unclassified;
		}

		protected virtual void ClassifyWeb_LCase6()
		{
			WebClass = EC3_Class.Invalid;
		}
		protected virtual void ClassifyFlange_LCase1()
		{
			FlangeClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyFlange_LCase2()
		{
			// Pure N case: the flange is set to Unclassified, which still lets Classify succeed.
			FlangeClass = EC3_Class.Unclassified;
		}

		protected virtual void ClassifyFlange_LCase3()
		{
			FlangeClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyFlange_LCase4()
		{
			FlangeClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyFlange_LCase5()
		{
			FlangeClass = EC3_Class.Invalid;
		}

		protected virtual void ClassifyFlange_LCase6()
		{
			FlangeClass = EC3_Class.Invalid;
		}
		/// <summary>
		///  calculate plastic neutral axes position for N and My both of them are negative
		/// </summary>
		/// <returns>return true if success</returns>
		protected virtual bool CalculateZpna_LCase3(out double Zpna)
		{
			// -1 and false mean that no plastic neutral axis was found.
			Zpna = -1;
			return false;
		}

		/// <summary>
		///  calculate plastic neutral axes position for N and My both of them are positive
		/// </summary>
		/// <returns>return true if success</returns>
		protected virtual bool CalculateZpna_LCase4(out double Zpna)
		{
			Zpna = -1;
			return false;
		}


		/// <summary>
		///  calculate the N and My ratio in term of stresses.
		///  <br> Psi=my/n </br>
		/// <br>Sigma1 and Sigma2 are calculated at web ends!</br>
		/// </summary>
		/// <param name="Psi"></param>
		/// <param name="Sigma1"></param>
		/// <param name="Sigma2"></param>
		/// <returns></returns>
		protected virtual bool CalculateStressesAndPsi_NsdMysd(out double Psi, out double Sigma1, out double Sigma2)
		{
			// Psi is given a large sentinel outside every valid Psi range so that callers cannot
			// mistake it for a real ratio.
			Psi = -1000.0;  //  some big value
			Sigma1 = Sigma2 = 0.0;
			return false;
		}
		#endregion

		#endregion
	}
}

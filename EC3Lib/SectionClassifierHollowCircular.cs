namespace EC3Lib
{
    /// <summary>
    /// Classifies a Hollow Circular section
    /// </summary>
    public class SectionClassifierHollowCircular:SectionClassifier
    {
        #region Private Variables
        /// <summary>
        /// Contains the section's dimensions
        /// </summary>
        private SectionGeometryHollowCircular m_sec_data = new SectionGeometryHollowCircular();

        #endregion


        #region PublicConstructors


        /// <summary>
        /// Default constructor
        /// </summary>
        public SectionClassifierHollowCircular()
            : base()
        {
        }

        /// <summary>
        /// Constructs the entire classifier
        /// </summary>
        /// <param name="sec">The section's geometry, a SectionGeometryHollowCircular object</param>
        /// <param name="dld">The section's loads, a SectionLoads object</param>
        /// <param name="dsd">The section's material parameters, a SectionDesignStressParams object</param>
        /// <param name="inertia">Should contain all section inertia and momentum data, a SectionInertia object</param>
        public SectionClassifierHollowCircular(SectionGeometryHollowCircular sec, SectionLoads dld, SectionDesignStressParams dsd, SectionInertia inertia)
            : base(dld, dsd, inertia)
        {
            // Cloned so that the caller's geometry cannot change this classifier afterwards.
            m_sec_data = (SectionGeometryHollowCircular)sec.Clone();
        }
    


        #endregion




        #region Public Methods


        /// <summary>
        /// Generates a new classifier exactly like this one
        /// </summary>
        /// <returns>An object of type SectionClassifierHollowCircular</returns>
        public object Clone()
        {
            // Shares references with the source instead of cloning them, unlike the constructor
            // and the Section setter.
            SectionClassifierHollowCircular ret = new SectionClassifierHollowCircular();
            ret.m_sec_data = this.m_sec_data;
            ret.Inertia = this.Inertia;
            ret.Loads = this.Loads;
            ret.StressParams = this.StressParams;
            return ret;
        }


        #endregion



        #region Public Properties


        /// <summary>
        /// Gets or sets the section of the plate
        /// </summary>
        public SectionGeometryHollowCircular Section
        {
            get
            {
                return m_sec_data;
            }
            set
            {
                // Cloned on set. A null value throws here.
                m_sec_data = (SectionGeometryHollowCircular)value.Clone();
            }
        }
        #endregion


        /// <summary>
        /// Get's the section class, an approximation
        /// </summary>
        /// <returns>The section's class, Invalid if the section is not valid</returns>
        public override EC3_Class GetClass()
        {
            if (Section.Valid())
            {
                double d_t = this.Section.d / this.Section.t;
                // The d/t limits scale with Epsilon squared. For example, Epsilon = 0.92 gives a
                // Class 1 limit of 50*0.8464 = 42.3.
                double ep = Epsilon * Epsilon;
                if (d_t <= 50.0 * ep)
                    return EC3_Class.Class_1;
                if (d_t <= 70.0 * ep)
                    return EC3_Class.Class_2;
                if (d_t <= 90.0 * ep)
                    return EC3_Class.Class_3;
                return EC3_Class.Class_4;
            }
            else
                return EC3_Class.Invalid;
        }

        /// <summary>
        /// Does nothing for this class, the class is obtained through GetClass()
        /// </summary>
        /// <returns>Always true</returns>
        public override bool Classify()
        {
            // Returns true without running any checks. Callers must use GetClass for the result.
            return true;
        }
    }
}

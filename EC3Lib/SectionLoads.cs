using System;

namespace EC3Lib
{
    /// <summary>
    /// Simple class containing the stress for a given section
    /// </summary>
    public class SectionLoads:ICloneable
    {
        #region Private Variables

        /// <summary>
        /// Contains the design N value
        /// </summary>
        private double m_N;
        /// <summary>
        /// Contains the design VY value
        /// </summary>
        private double m_Vy;
        /// <summary>
        /// Contains the design VZ value
        /// </summary>
        private double m_Vz;
        /// <summary>
        /// Contains the design MY value
        /// </summary>
        private double m_My;
        /// <summary>
        /// Contains the design MZ value
        /// </summary>
        private double m_Mz;
        #endregion


        #region Constructors

        /// <summary>
        /// Defult constructor, contains 0 values for all parameters
        /// </summary>
        public SectionLoads()
        {
            N = 0;
            Vy = 0;
            Vz = 0;
            My = 0;
            Mz = 0;
        }


        /// <summary>
        /// Constructor with total specification
        /// </summary>
        /// <param name="Ax">N</param>
        /// <param name="Shy">Vy</param>
        /// <param name="Shz">Vz</param>
        /// <param name="Moy">My</param>
        /// <param name="Moz">Mz</param>
        public SectionLoads(double Ax, double Shy, double Shz, double Moy, double Moz)
        {
            N = Ax;
            Vy = Shy;
            Vz = Shz;
            My = Moy;
            Mz = Moz;
        }


        /// <summary>
        /// Copy Constructor
        /// </summary>
        /// <param name="dld">Object to be copied</param>
        public SectionLoads(SectionLoads dld)
        {
            N = dld.N;
            Vy = dld.Vy;
            Vz = dld.Vz;
            My = dld.My;
            Mz = dld.Mz;
        }



        #endregion


        #region Public Properties

        /// <summary>
        /// Gets or sets the section's design N
        /// </summary>
        public double N
        {
            get
            {
                return m_N;
            }
            set
            {
                m_N = value;
            }
        }

        /// <summary>
        /// Gets or sets the section's design Vy
        /// </summary>
        public double Vy
        {
            get
            {
                return m_Vy;
            }
            set
            {
                m_Vy = value;
            }
        }

        /// <summary>
        /// Gets or sets the section's design Vz
        /// </summary>
        public double Vz
        {
            get
            {
                return m_Vz;
            }
            set
            {
                m_Vz = value;
            }
        }

        /// <summary>
        /// Gets or sets the section's design My
        /// </summary>
        public double My
        {
            get
            {
                return m_My;
            }
            set
            {
                m_My = value;
            }
        }


        /// <summary>
        /// Gets or sets the section's design Mz
        /// </summary>
        public double Mz
        {
            get
            {
                return m_Mz;
            }
            set
            {
                m_Mz = value;
            }
        }

        #endregion



        #region Public Methods

        /// <summary>
        /// Generats a deep copy of the current object
        /// </summary>
        /// <returns>An object of type SectionLoads with the same data as the current object</returns>
        public object Clone()
        {
            // All fields are doubles, so this new instance holds an independent copy.
            return new SectionLoads(m_N,m_Vy,m_Vz,m_My,m_Mz);
        }


        /// <summary>
        /// Checks the validity of the current object
        /// </summary>
        /// <returns>true if valid, false otherwise</returns>
        public bool Valid()
        {
            // A load set is valid when at least one component is nonzero. Shear alone is enough,
            // even though the loading cases ignore shear.
            return (N != 0 ||
                Vy != 0 ||
                Vz != 0 ||
                My != 0 ||
                Mz != 0);

        }


        /// <summary>
        /// Generates a LoadingCase enum value that specifies the loading case of the given section.
        /// It uses a tolerance to be able to differentiate between loading cases
        /// </summary>
        /// <param name="tolerance">Tolerance taht uses IsZero whenever needed</param>
        /// <returns>LoadingCase enum data indicating the loading case based on the loads contained in the class</returns>
        public LoadingCase GetLoadingCase(double tolerance)
        {
            LoadingCase lc = LoadingCase.UNDEFINED;

            // N is tested with exact sign comparisons and no tolerance, so any small positive N
            // counts as tension here.
            if (N > 0 )//NsdP
            {
                if (Tools.IsZero(My, tolerance) && Tools.IsZero(Mz, tolerance))//case 1
                    lc = LoadingCase.NsdP_MysdZ_MzsdZ_1;
                else if (My != 0 && Tools.IsZero(Mz, tolerance))    //case 4
                    lc = LoadingCase.NsdP_MysdPN_MzsdZ_4;
                else if (My != 0 && Mz != 0)                        //case 7
                    lc = LoadingCase.NsdP_MysdPN_MzsdPN_7;
            }
            else if(N <= 0 )//NsdNZ
            {
                if (Tools.IsZero(My, tolerance) && Tools.IsZero(Mz, tolerance))//case 2
                    lc = LoadingCase.NsdNZ_MysdZ_MzsdZ_2;
                else if (My != 0 && Tools.IsZero(Mz, tolerance))//case 3
                    lc = LoadingCase.NsdNZ_MysdPN_MzsdZ_3;
                else if(My !=0 && Mz != 0 )//case 8
                    lc = LoadingCase.NsdNZ_MysdPN_MzsdPN_8;
            }
            // Runs after the N-sign branches and overrides them whenever My is about zero and Mz
            // is nonzero. Cases 5 and 6 are checked only here.
            if (N != 0 && Tools.IsZero(My, tolerance) && !Tools.IsZero(Mz, tolerance))//case 6
                lc = LoadingCase.NsdPN_MysdZ_MzsdPN_6;
            else if (Tools.IsZero(N, tolerance) && Tools.IsZero(My, tolerance) && !Tools.IsZero(Mz, tolerance))//case 5
                lc = LoadingCase.NsdZ_MysdZ_MzsdPN_5;


            return lc;
        }



        /// <summary>
        /// Checks if the current object contains the specified loading case as only load
        /// </summary>
        /// <param name="lc">Loading Cse to be checked, LoadingCase</param>
        /// <param name="tolerance">Tolerance used to checked against zero, double</param>
        /// <returns>true if the current object contains the specified load case as the only load</returns>
        public bool Valid(LoadingCase lc, double tolerance)
        {
            // Returns false for UNDEFINED or any other value not listed. Unlike GetLoadingCase,
            // each case is tested on its own, so no later case overrides an earlier one.
            bool valid = false;
            switch (lc)
            {
                case LoadingCase.NsdP_MysdZ_MzsdZ_1:
                    valid = N > 0 && Tools.IsZero(My, tolerance) && Tools.IsZero(Mz, tolerance);
                    break;
                case LoadingCase.NsdNZ_MysdZ_MzsdZ_2:
                    valid = N <= 0 && Tools.IsZero(My, tolerance) && Tools.IsZero(Mz, tolerance);
                    break;
                case LoadingCase.NsdNZ_MysdPN_MzsdZ_3:
                    valid = N <= 0 && My != 0 && Tools.IsZero(Mz, tolerance);
                    break;
                case LoadingCase.NsdP_MysdPN_MzsdZ_4:
                    valid = N > 0 && My != 0 && Tools.IsZero(Mz, tolerance);
                    break;
                case LoadingCase.NsdZ_MysdZ_MzsdPN_5:
                    valid = Tools.IsZero(N, tolerance) && Tools.IsZero(My, tolerance) && Mz != 0;
                    break;
                case LoadingCase.NsdPN_MysdZ_MzsdPN_6:
                    valid = N != 0 && Tools.IsZero(My, tolerance) && Mz != 0;
                    break;
                case LoadingCase.NsdP_MysdPN_MzsdPN_7:
                    valid = N > 0 && My != 0 && Mz != 0;
                    break;
                case LoadingCase.NsdNZ_MysdPN_MzsdPN_8:
                    valid = N <= 0 && My != 0 && Mz != 0;
                    break;
            }
            return valid;
        }


        /// <summary>
        /// Get's the description of the load case generated in GetLoadingCase()
        /// </summary>
        /// <param name="tolerance">Tolerance used in GetLoadingCase</param>
        /// <returns>A comprehensible description of the loading state of the section</returns>
        public string GetLoadingCaseDescription(double tolerance)
        {
            string s;
            LoadingCase lc = GetLoadingCase(tolerance);

            switch (lc)
            {
                case LoadingCase.NsdP_MysdZ_MzsdZ_1:
                    s = "Loading Case 1: Nsd > 0, Mysd == 0 and Mzsd == 0";
                    break;
                case LoadingCase.NsdNZ_MysdZ_MzsdZ_2:
                    s = "Loading Case 2: Nsd <= 0, Mysd == 0 and Mzsd == 0";
                    break;
                case LoadingCase.NsdNZ_MysdPN_MzsdZ_3:
                    s = "Loading Case 3: Nsd <= 0, Mysd != 0 and Mzsd == 0";
                    break;
                case LoadingCase.NsdP_MysdPN_MzsdZ_4:
                    s = "Loading Case 4: Nsd > 0, Mysd != 0 and Mzsd == 0";
                    break;
                case LoadingCase.NsdZ_MysdZ_MzsdPN_5:
                    s = "Loading Case 5: Nsd == 0, Mysd == 0 and Mzsd != 0";
                    break;
                case LoadingCase.NsdPN_MysdZ_MzsdPN_6:
                    s = "Loading Case 6: Nsd != 0, Mysd == 0 and Mzsd != 0";
                    break;
                case LoadingCase.NsdP_MysdPN_MzsdPN_7:
                    s = "Loading Case 7: Nsd > 0, Mysd != 0 and Mzsd != 0";
                    break;
                case LoadingCase.NsdNZ_MysdPN_MzsdPN_8:
                    s = "Loading Case 8: Nsd <= 0, Mysd != 0 and Mzsd != 0";
                    break;
                default:
                    // Covers UNDEFINED, which GetLoadingCase returns when none of its tests match.
                    s = "Loading Case unspecified...";
                    break;
            }
            return s;
        }



        #endregion


    }
}

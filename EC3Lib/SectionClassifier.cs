/*
 * Holds the loads, design stress parameters and section properties that a cross-section
 * classification reads. It also defines GetClass and Classify for derived classifiers to override;
 * the base versions report Invalid and false. The angle classifier adds angle geometry and rates
 * the section as Class 3 or Class 4 from two width-to-thickness ratios scaled by Epsilon.
 */
using System;
using System.Windows.Forms;

namespace EC3Lib
{
    /// <summary>
    /// Clase base a partir de la que se derivan las clasificaciones de los perfiles
    /// </summary>
    public class SectionClassifier : ICloneable
    {
        /// <summary>
        /// Static, so setting Tolerance changes it for every classifier.
        /// </summary>
        static double m_tolerance = 0.01;
        SectionLoads m_load_data = new SectionLoads();
        SectionDesignStressParams m_stress_data = new SectionDesignStressParams();
        SectionInertia m_inertia = new SectionInertia();


        public SectionClassifier() { }
        /// <summary>
        /// Stores the Clone results of its arguments, whereas Clone below and the property setters
        /// assign the objects they are given.
        /// </summary>
        public SectionClassifier(SectionLoads dld, SectionDesignStressParams dsd, SectionInertia iner)
        {
            m_load_data = (SectionLoads)dld.Clone();
            m_stress_data = (SectionDesignStressParams)dsd.Clone();
            m_inertia = (SectionInertia)iner.Clone();
        }


        public SectionLoads Loads { get { return m_load_data; } set { m_load_data = value; } }
        public SectionDesignStressParams StressParams
        { get { return m_stress_data; } set { m_stress_data = value; } }
        public SectionInertia Inertia { get { return m_inertia; } set { m_inertia = value; } }
        public static double Tolerance { get { return m_tolerance; } set { m_tolerance = value; } }
        public double Epsilon { get { return StressParams.epsilon; } }
        public double fy { get { return StressParams.fy; } }
        public double gammaM0 { get { return StressParams.gammaM0; } }
        public double gammaM1 { get { return StressParams.gammaM0; } }
        public double gammaM2 { get { return StressParams.gammaM0; } }

        public double N { get { return Loads.N; } }
        public double Vy { get { return Loads.Vy; } }
        public double Vz { get { return Loads.Vz; } }
        public double My { get { return Loads.My; } }
        public double Mz { get { return Loads.Mz; } }
        public double A { get { return Inertia.A; } }
        public double Iy { get { return Inertia.Iy; } }
        public double Iz { get { return Inertia.Iz; } }


        /// <summary>
        /// Assigns the three fields directly instead of calling their Clone, as the constructor
        /// does.
        /// </summary>
        public object Clone()
        {
            SectionClassifier ret = new SectionClassifier();
            ret.m_inertia = m_inertia;
            ret.m_load_data = m_load_data;
            ret.m_stress_data = m_stress_data;
            return ret;
        }

        public virtual EC3_Class GetClass() { return EC3_Class.Invalid; }
        public virtual bool Classify() { return false; }
    }

    /// <summary>
    /// Clase para clasificar una seccion formada por dos cantoneras angular laminado
    /// </summary>
    public class SectionClassifierAngles : SectionClassifier
    {
        SectionGeometryAngles m_sec_data = new SectionGeometryAngles();

        public SectionClassifierAngles() { }
        public SectionClassifierAngles(SectionGeometryAngles sec, SectionLoads dld, SectionDesignStressParams dsd, SectionInertia inertia)
            : base(dld, dsd, inertia)
        {
            m_sec_data = (SectionGeometryAngles)sec.Clone(); 
        }

        /// <summary>
        /// Declared with new, so it hides the base Clone rather than overriding it. A call through
        /// a SectionClassifier or ICloneable reference runs the base version and returns a plain
        /// SectionClassifier without the angle geometry.
        /// </summary>
        public new object Clone()
        {
            SectionClassifierAngles ret = new SectionClassifierAngles();
            ret.m_sec_data = m_sec_data;
			ret.Inertia = Inertia;
			ret.Loads = Loads;
			ret.StressParams = StressParams;
            return ret;
        }

        /// <summary>
        /// The setter stores a clone of the value, while Clone above shares m_sec_data.
        /// </summary>
        public SectionGeometryAngles Section{ get { return m_sec_data; } set{ m_sec_data = (SectionGeometryAngles)value.Clone();} }

        public override EC3_Class GetClass()
        {
            if (Section.Valid())
            {
                // Example with h = 100, b = 100, t = 10 and Epsilon = 1: both ratios are 10,
                // within 15 and 11.5, so the result is Class 3. With t = 6, h/t is about 16.7 and
                // the result is Class 4.
                double bordeAla = Section.h / Section.t;
                double bordeAlma = (Section.b + Section.h) / (2 * Section.t);

                if(bordeAla <= 15 * Epsilon && bordeAlma <= 11.5 * Epsilon)
                    return EC3_Class.Class_3;

                return EC3_Class.Class_4;
            }

            return EC3_Class.Invalid;
        }


        public override bool Classify()
        {
            return true;
        }
    }
}

/*
 * Holds one member's cross-section geometry together with its gross and effective section
 * properties, keeping its own cloned copies of each. The Section setter and GetSectionType test
 * the same five concrete geometry types in the same order. As a result, any section the setter
 * accepts maps to a SectionType other than Invalid. Clone goes through the copy constructor, which
 * reassigns through the setters, so each object passes through its Clone call again.
 */
using System;

namespace EC3Lib
{
    public class EC3Member:ICloneable
    {
        private SectionGeometry m_Section = null;
        /// <summary>
        /// The inertia objects start non-null, so Valid can call Inertia.Valid() without a null
        /// check; Section starts null.
        /// </summary>
        private SectionInertia m_Inertia = new SectionInertia();
        private SectionInertiaEff m_InertiaEff = new SectionInertiaEff();
        public EC3Member()
        {

        }
        /// <summary>
        /// A null source section is skipped because the setter would throw for it. Inertia and
        /// InertiaEff are assigned unconditionally.
        /// </summary>
        public EC3Member(EC3Member m)
        {
            if (m.Section != null)
                Section = m.Section;
            Inertia = m.Inertia;
            InertiaEff = m.InertiaEff;
        }
        public SectionGeometry Section
        {
            get
            {
                return m_Section;
            }
            set
            {
                // Each branch stores value.Clone() under its concrete type, and the first matching
                // test wins. Anything else throws "invalid section", including null, since an is
                // test is false for null.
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
        public SectionInertia Inertia
        {
            get
            {
                return m_Inertia;
            }
            set
            {
                m_Inertia = (SectionInertia)value.Clone();
            }
        }
        public SectionInertiaEff InertiaEff
        {
            get
            {
                return m_InertiaEff;
            }
            set
            {
                m_InertiaEff = (SectionInertiaEff)value.Clone();
            }
        }
        /// <summary>
        /// Derived from the stored geometry's runtime type on every read; nothing is cached.
        /// </summary>
        public SectionType Type
        {
            get
            {
                return GetSectionType();
            }
        }
        #region  ICloneable Members

        public object Clone()
        {
            return new EC3Member(this);
        }

        #endregion
        /// <summary>
        /// A member is valid only when a section is set and both the section and the gross inertia
        /// pass their own checks; InertiaEff is not consulted.
        /// </summary>
        public bool Valid()
        {
            if (Section == null)
            {
                return false;
            }
            if (!Section.Valid())
            {
                return false;
            }
            if (!Inertia.Valid())
            {
                return false;
            }
            return true;
        }
        public SectionType GetSectionType()
        {
            if (m_Section is SectionGeometryIRolled)
            {
                return SectionType.IRolled;
            }
            else
            {
                if (m_Section is SectionGeometryIWelded)
                {
                    return SectionType.IWelded;
                }
                else
                {
                    if (m_Section is SectionGeometryAngles)
                    {
                        return SectionType.Angle;
                    }
                    else
                    {
                        if (m_Section is SectionGeometryHollow)
                        {
                            return SectionType.Hollow;
                        }
                        else
                        {
                            if (m_Section is SectionGeometryHollowCircular)
                            {
                                return SectionType.HollowCircular;
                            }
                        }
                    }
                }
            }
            // Reached only while m_Section is null, since the setter admits just the five types
            // tested above.
            return SectionType.Invalid;
        }
    }
}

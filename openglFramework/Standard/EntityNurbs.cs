/*
 * Base for NURBS entities that keeps the last tessellation time in milliseconds in tessTime and
 * reports it as text, so 42 becomes "42 ms".
 */
using System;
using System.Drawing;

namespace openglFramework.Standard
{
    [Serializable]
    public abstract class EntityNurbs : EntityProfessional
    {
        protected int tessTime;

        public EntityNurbs()
            : base()
        {
        }
        public EntityNurbs(Color color)
            : base(color)
        {
        }

        public string TessellationTime
        {
            get { return tessTime.ToString() + " ms"; }
        }
    }
}

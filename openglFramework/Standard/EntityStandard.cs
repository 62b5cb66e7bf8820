/*
 * Adds selection state, color changes, vertex transforms and screen-space bounds to entities, and
 * gives empty or null defaults for hooks that subclasses override. Selection affects drawing
 * through SetOpenGLColor. BoundingRect projects vertices into vertices2D before reading them, so
 * the 2D data is refreshed on each call.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using OpenGL;

namespace openglFramework.Standard
{
    /// <summary>
    /// EntityStandard class is for things which need not be defined for a client of openglFramework
    /// </summary>
    [Serializable]
    public abstract class EntityStandard : Entity
    {
        /// <summary>
        /// Static, so every entity shares one highlight color, and setting SelectedColor changes it
        /// for all of them.
        /// </summary>
        protected static Color selectedColor = Color.Yellow;
        protected bool selected = false;

        public EntityStandard()
            : base()
        {
        }
        public EntityStandard(Color color)
            : base(color)
        {
        }

        [System.ComponentModel.Browsable(false)]
        public bool Selected
        {
            get { return selected; }
            set { selected = value; }
        }

        public static Color SelectedColor
        {
            get
            {
                return EntityStandard.selectedColor;
            }
            set
            {
                EntityStandard.selectedColor = value;
            }
        }

        public virtual  void UpdateRefinement(float chordalErr) {}

        public override void SetOpenGLColor()
        {
            if (selected)
            {
                // Selected entities draw in the highlight color at alpha 127 instead of in their
                // own color.
                gl.Color4ub(selectedColor.R, selectedColor.G, selectedColor.B, 127);

            }
            else
            {
                base.SetOpenGLColor();
            }
        }

        public virtual void  DrawForSelection(Color indexMappedColor) 
        {
        }

        public virtual void ChangeColor(Color newColor)
        {
            color = newColor; 
        }

        /// <summary>
        /// Returns null by default, so callers get a copy only from subclasses that override it.
        /// </summary>
        public virtual EntityStandard Duplicate() { return null; }
        public virtual void ApplyTransform(Geometry.Transformation t)
        {
            // Transforms every vertex in place; vertices2D stays stale until the next projection.
            for (int i = 0; i < vertices.GetLength(0); i++)
            {
                t.Apply(ref vertices[i, 0], ref vertices[i, 1], ref vertices[i, 2]);
            }
        }
        public virtual void FlipNormal() { }
        protected void ProjectVerticesOnScreen()
        {
            float x2D, y2D, z2D;
            // Does nothing when vertices is null. vertices2D needs at least as many rows as
            // vertices, and the projected depth is discarded.
            for (int i = 0; (vertices != null) && (i < vertices.GetLength(0)); i++)
            {
                Labels.TextOnly.Project(
                    vertices[i, 0], vertices[i, 1], vertices[i, 2], out x2D, out y2D, out z2D);
                vertices2D[i, 0] = x2D;
                vertices2D[i, 1] = y2D;
            }
        }

        public virtual void BoundingRect(ref float left, ref float bottom, ref float right, ref float top)
        {
            ProjectVerticesOnScreen();
            
            // Only widens the rectangle passed in. The caller seeds it, for example left =
            // float.MaxValue and right = float.MinValue, and can pass it through several entities
            // to get their combined bounds.
            for (int i = 0; i < vertices2D.GetLength(0); i++)
            {
                if (vertices2D[i, 0] < left) left = vertices2D[i, 0];
                if (vertices2D[i, 0] > right) right = vertices2D[i, 0];
                if (vertices2D[i, 1] < bottom) bottom = vertices2D[i, 1];
                if (vertices2D[i, 1] > top) top = vertices2D[i, 1];
            }
        }
    }
}

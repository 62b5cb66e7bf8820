using System;
using System.Collections ;
using System.Drawing ;
using System.IO;
using OpenGL;
using openglFramework;
using openglFramework.Standard;
using openglFramework.Iges;

namespace CustomOpenGL
{
    internal partial class Section : EntityProfessional
    {
        public override void FlipNormal()
        {
            
        }
    }
    
    [Serializable()]
    internal class story : CustomEntity
    {
        protected float[] normal;

        /// <summary>
        /// min holds the x and y of one corner and max the x and y of the opposite corner; both need
        /// at least two elements. z is the level's elevation.
        /// </summary>
        public story(float[] min, float[] max,float z,  Color color): base(color)
        {
  
            // Layout is [z, cornerA.x, cornerA.y, cornerB.x, cornerB.y], and every draw method
            // reads this order.
            vertices = new float[1, 5];
            vertices2D = new float[1, 5];

            vertices[0, 0] = z;
            vertices[0, 1] = min[0];
            vertices[0, 2] = min[1];
            vertices[0, 3] = max[0];
            vertices[0, 4] = max[1];
        }

        
        public override void Draw()
        {
            // Alpha 180 of 255 gives the partial transparency used for floor levels.
            gl.Color4ub(color.R,color.G,color.B, 180);
            gl.LineWidth(7);
            gl.PushMatrix();
            gl.Begin(gl.LINE_LOOP);
            // Each corner moves 0.03 outward, if min is the lower corner, and 0.03 above the level,
            // so the outline does not sit on geometry at the same elevation. For a 0..10 by 0..5
            // level at z 3, the loop runs from (-0.03, -0.03) to (10.03, 5.03) at z 3.03.
            gl.Vertex3f(vertices[0, 1]-0.03f, vertices[0, 2]-0.03f, vertices[0, 0]+0.03f );
            gl.Vertex3f(vertices[0, 3]+0.03f, vertices[0, 2]-0.03f, vertices[0, 0]+0.03f);
            gl.Vertex3f(vertices[0, 3]+0.03f, vertices[0, 4]+0.03f, vertices[0, 0]+0.03f);
            gl.Vertex3f(vertices[0, 1]-0.03f, vertices[0, 4]+0.03f, vertices[0, 0]+0.03f);
            gl.End();
            gl.PopMatrix();
            // Line width is global GL state, so it goes back to 1 before the next entity draws.
            gl.LineWidth(1);

        }
        /// <summary>
        /// Dibujar la entidad con líneas de borde
        /// </summary>
        
        public override void DrawEdges()
        {
            // Same outline as Draw, but with a thinner 3-pixel line.
            gl.Color4ub(color.R, color.G, color.B, 180);
            gl.LineWidth(3);
            gl.PushMatrix();
            gl.Begin(gl.LINE_LOOP);
            gl.Vertex3f(vertices[0, 1] - 0.03f, vertices[0, 2] - 0.03f, vertices[0, 0] + 0.03f);
            gl.Vertex3f(vertices[0, 3] + 0.03f, vertices[0, 2] - 0.03f, vertices[0, 0] + 0.03f);
            gl.Vertex3f(vertices[0, 3] + 0.03f, vertices[0, 4] + 0.03f, vertices[0, 0] + 0.03f);
            gl.Vertex3f(vertices[0, 1] - 0.03f, vertices[0, 4] + 0.03f, vertices[0, 0] + 0.03f);
            gl.End();
            gl.PopMatrix();
            gl.LineWidth(1);
        }
        
        public override void DrawWireframe()
        {
            gl.Color4ub(color.R, color.G, color.B, 180);
            gl.LineWidth(3);
            gl.PushMatrix();
            gl.Begin(gl.LINE_LOOP);
            gl.Vertex3f(vertices[0, 1] - 0.03f, vertices[0, 2] - 0.03f, vertices[0, 0] + 0.03f);
            gl.Vertex3f(vertices[0, 3] + 0.03f, vertices[0, 2] - 0.03f, vertices[0, 0] + 0.03f);
            gl.Vertex3f(vertices[0, 3] + 0.03f, vertices[0, 4] + 0.03f, vertices[0, 0] + 0.03f);
            gl.Vertex3f(vertices[0, 1] - 0.03f, vertices[0, 4] + 0.03f, vertices[0, 0] + 0.03f);
            gl.End();
            gl.PopMatrix();
            gl.LineWidth(1);
        }
        
        public override void DrawForShadow()
        {
        }

        
        public override void FlipNormal()
        {
           
        }
    }

    [Serializable()]
    public class Point : CustomEntity
    {
        public Point() : base()
        {
        }

        /// <summary>
        /// Constructor. Define un punto.
        /// </summary>
        /// <param name="x">Coordenada x del punto</param>
        /// <param name="y">Coordenada y del punto</param>
        /// <param name="z">Coordenada z del punto</param>
        /// <param name="color">Color del punto</param>
        public Point(float x, float y, float z, Color color): base(color)
        {
            //Puntos
            vertices = new float[1, 3];
            vertices2D = new float[1, 2];

            vertices[0, 0] = x;
            vertices[0, 1] = y;
            vertices[0, 2] = z;
        }

        /// <summary>
        /// Devuelve las coordenadas del punto almacenado
        /// </summary>
        public float[] Vertex1
        {
            get
            {
                // Returns a new array each time, so changing the result does not move the point.
                float[] vert = new float[3];
                vert[0] = vertices[0, 0];
                vert[1] = vertices[0, 1];
                vert[2] = vertices[0, 2];
                return vert;
            }
        }

        public override void Draw()
        {   
            // Lighting is switched off so the dot shows its flat colour. Each draw method sets
            // lighting itself because Joint leaves it on.
            SetOpenGLColor();

            //Desactivar iluminación
            gl.Disable(gl.LIGHTING);
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }

        /// <summary>
        /// Dibujar el punto sin asignar color
        /// </summary>
        public override void DrawWithoutColor()
        {
            //Desactivar iluminación
            gl.Disable(gl.LIGHTING);
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }

        /// <summary>
        /// Dibujar la entidad en contorno
        /// </summary>
        public override void DrawWireframe()
        {
            // Selected points are drawn in dark violet, others in dark blue, both at half alpha.
            if (selected)
            {
                gl.Color4ub(Color.DarkViolet.R, Color.DarkViolet.G, Color.DarkViolet.B, 127);
            }
            else
            {
                gl.Color4ub(Color.DarkBlue.R, Color.DarkBlue.G, Color.DarkBlue.B, 127);
            }

            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            // The picking colour is set with no alpha, so the pixel read back maps exactly to this
            // entity.
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.Begin(gl.POINTS);
            gl.Vertex3f(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            gl.End();        
        }

        /// <summary>
        /// Duplicar una entidad
        /// </summary>
        public override EntityStandard Duplicate()
        {
            // The copy keeps only the coordinates and colour.
            return new Point(vertices[0, 0], vertices[0, 1], vertices[0, 2], color);
        }

        public override void AddIgesEntities(ArrayList igesEntities, ref int index)
        {
            //Añadir la entidad IGES correspondiente
            openglFramework.Iges.Point igesEntity = new openglFramework.Iges.Point(vertices[0, 0], vertices[0, 1], vertices[0, 2], color);
            // index is shared across the whole export and advanced by these calls. Children are
            // numbered before this entity takes its own ID.
            igesEntity.CreateChildren(ref index);
            igesEntity.AssignID(ref index);
            igesEntity.AddToTheList(igesEntities);
        }

        public override void WriteDXF(Dxf dxf, TextWriter tw)
        {
            dxf.WritePOINT(new float[] { vertices[0, 0], vertices[0, 1], vertices[0, 2] }, color, tw);
        }
    }

    [Serializable()]
    public class Joint : Point
    {
        private float radius;

        /// <summary>
        /// This is kept apart from the base colour, so Draw can return to it after a selection
        /// highlight.
        /// </summary>
        private Color defaultColor;

        /// <summary>
        /// Constructor. Define un punto.
        /// </summary>
        public Joint() : base()
        {
            // radius stays 0 here, so the sphere has no size until Radius is set.
            vertices = new float[1, 3];
            vertices2D = new float[1, 3];
        }

        /// <summary>
        /// Constructor. Define un punto con coordenadas predefinidas
        /// </summary>
        /// <param name="x">Coordenada x del punto</param>
        /// <param name="y">Coordenada y del punto</param>
        /// <param name="z">Coordenada z del punto</param>
        /// <param name="color">Color del punto</param>
        public Joint(float x, float y, float z, Color color): base(x,y,z,color)
        {
            // Default sphere radius when none is given.
            radius = 2.5f;
            defaultColor = color;
        }

        public Joint(float x, float y, float z, float radius, Color color):base(x,y,z,color)
        {
            this.radius = radius;
            defaultColor = color;
        }

        public float Radius
        {
            get { return radius; }
            set { radius = value; } 
        }

        public override void Draw()
        {   
            // Selected joints are drawn in dark violet at half alpha, others in their own colour.
            if (selected)
            {
                gl.Color4ub(Color.DarkViolet.R, Color.DarkViolet.G, Color.DarkViolet.B, 127);
            }
            else
            {
                gl.Color4ub(defaultColor.R, defaultColor.G, defaultColor.B, 127);
            }
            
            //Activar iluminación
            gl.Enable(gl.LIGHTING);
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            // Using 8 slices and 8 stacks keeps the sphere coarse to save drawing cost.
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }

        /// <summary>
        /// Dibujar el punto sin asignar color
        /// </summary>
        public override void DrawWithoutColor()
        {
            //Activar iluminación
            gl.Enable(gl.LIGHTING);
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }

        public override void DrawForShadow()
        {
            // Only geometry is drawn; colour and lighting are left to the shadow pass.
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }

        public override void DrawForSelection(Color indexMappedColor)
        {
            gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
            gl.PushMatrix();
            gl.Translatef(vertices[0, 0], vertices[0, 1], vertices[0, 2]);
            glu.Sphere(OpenGLControl.quadric, radius, 8, 8);
            gl.PopMatrix();
        }

        /// <summary>
        /// Duplicar una entidad
        /// </summary>
        public override EntityStandard Duplicate()
        {
            Joint joint = new Joint(vertices[0, 0], vertices[0, 1], vertices[0, 2], radius, color);
            joint.defaultColor = defaultColor;
            return joint;
        }
    }
}

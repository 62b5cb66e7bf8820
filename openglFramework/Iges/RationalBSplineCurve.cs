/*
 * Represents an IGES rational B-spline curve (entity type 126) and writes it out as IGES records.
 * The constructors store the knots, degree, flags and a control-point table whose rows hold x, y,
 * z and a weight; one of them also rescales x and y. CreateChildren adds a color child only when a
 * children list exists. WriteDataEntry later reads that child's ID, so CreateChildren must run
 * first. BuildParameterString writes the counts, flags, knots, weights, weight-divided
 * coordinates, a fixed parameter range and a normal.
 */
using System.Drawing;
using System.IO;

namespace openglFramework.Iges
{
  /// <summary>
  /// A NURBS representation of smooth, generally curved geometry.5.5.2
  /// </summary>
  public class RationalBSplineCurve : Entity
  {
    #region members
    /// <summary>
    /// TPARAM sequence, vector of T parameter values of the spline
    /// </summary>
    private float[] knots;
    private int degree;
    /// <summary>
    /// Each row is one control point: columns 0–2 are coordinates that BuildParameterString divides
    /// by the weight in column 3.
    /// </summary>
    private float[,] ctrlPoints;

    private int form;
    private bool planar;
    private bool closed;
    private int prop3;
    private bool periodic;
    #endregion

    #region constructors
    public RationalBSplineCurve(float[] knots, int degree, float[,] ctrlPoints, int form, bool planar, bool closed,
            int prop3, bool periodic, Color color) : base(color)
    {
      this.knots = knots;
      this.degree = degree;
      this.ctrlPoints = ctrlPoints;
      this.form = form;
      this.planar = planar;
      this.closed = closed;
      this.prop3 = prop3;
      this.periodic = periodic;
      entityTypeNumber = 126;
      entityLabel = "NurbsCur";
    }

        public RationalBSplineCurve(float[] knots, int degree, float[,] ctrlPoints, int form, bool planar, bool closed,
            int prop3, bool periodic) : base("00010000")
    {
      this.knots = knots;
      this.degree = degree;
      this.ctrlPoints = ctrlPoints;
      this.form = form;
      this.planar = planar;
      this.closed = closed;
      this.prop3 = prop3;
      this.periodic = periodic;
      entityTypeNumber = 126;
      entityLabel = "NurbsCur";
    }
        public RationalBSplineCurve(float[] knots, int degree, float[,] ctrlPoints, int form, bool planar, bool closed,
            int prop3, bool periodic, float uSpan,float vSpan) : base("00010000")
        {
            this.knots = knots;
            this.degree = degree;
            // Cloning keeps the scaling below from changing the caller's array.
            this.ctrlPoints = (float[,])ctrlPoints.Clone();
            this.form = form;
            this.planar = planar;
            this.closed = closed;
            this.prop3 = prop3;
            this.periodic = periodic;

            for (int i = 0; i < this.ctrlPoints.GetLength(0); i++)
            {
                // Only x and y are scaled and the weight is not, so with x=4, w=2 and uSpan=2 the
                // stored value becomes 2 and the written x becomes 1.
                this.ctrlPoints[i, 0] = this.ctrlPoints[i, 0] / uSpan;
                this.ctrlPoints[i, 1] = this.ctrlPoints[i, 1] / vSpan;
            }
            entityTypeNumber = 126;
            entityLabel = "NurbsCur";
        }
    #endregion

    public override void CreateChildren(ref int index)
    {
      if (children != null)
      {
        Entity co = new IgesColor(color);
        co.AssignID(ref index);
        children.Add(co);
      }
    }
    public override void BuildParameterString()
    {
      base.BuildParameterString();
      // IGES takes the upper index of the control points rather than the count, so 5 points write
      // 4.
      AddIntegerParameter(ctrlPoints.GetLength(0) - 1);
      AddIntegerParameter(degree);
      AddIntegerParameter(planar);
      AddIntegerParameter(closed);
      AddIntegerParameter(prop3);
      AddIntegerParameter(periodic);

      // Knots are written as given, so the caller must supply points + degree + 1 of them; for
      // example, 4 points of degree 3 need 8.
      for (int i = 0; i < knots.Length; i++)
      {
        AddFloatingPointParameter(knots[i]);
      }

      for (int i = 0; i < ctrlPoints.GetLength(0); i++)
      {
        AddFloatingPointParameter(ctrlPoints[i, 3]);
      }
      for (int i = 0; i < ctrlPoints.GetLength(0); i++)
      {
        float w = ctrlPoints[i,3];
        AddFloatingPointParameter(ctrlPoints[i, 0]/w);
        AddFloatingPointParameter(ctrlPoints[i, 1]/w);
        AddFloatingPointParameter(ctrlPoints[i, 2]/w);
      }
      // The parameter range is fixed at 0 to 1, followed by the unit normal (0,0,1); the ';' on
      // the last value ends the record.
      AddFloatingPointParameter(0f);
      AddFloatingPointParameter(1f);
      AddFloatingPointParameter(0f);
      AddFloatingPointParameter(0f);
      AddFloatingPointParameter(1f, ';');
    }

    public override void WriteDataEntry(TextWriter tw, ref int lineCount)
    {
      // The color reference is the negated ID of the first child, or 0 when there is no children
      // list.
      int colorIndex = children == null ? 0 : -GetChildren(0).EntityID;
      WriteFormattedDataEntry(tw, parameterLineIndex, 0, 0, 0, 0,
        0, 0, lineCount, 0, colorIndex, 0);
      // Each data entry takes two lines.
      lineCount += 2;
    }
  }
}

/*
 * Turns a structural Model into render entities on an OpenGLControl. Nodes become joints, linear
 * members become bars, area elements become triangles, quads or polygons, and restrained nodes get
 * support symbols; story-plane markers, elevation markers and section outlines are added as well.
 * Draw3D adds the whole model, DrawStory filters it to one story height and DrawElev to one
 * developed elevation line, while Story and Elevation add only the marker for a chosen index.
 * Every view passes one AddEntity item per node, then per member, then per area, using empty
 * default-constructed shapes for filtered-out items, so the count and order of entities always
 * match the model lists. All views share the joint and bar radii derived from the model's largest
 * distance.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.Serialization.Formatters.Binary;
using ModelDB;
using OpenGL;
using openglFramework.Labels;
using ZalneLix;

namespace CustomOpenGL
{
	/// <summary>
	/// Holds no instance state: every method is static and uses only its arguments plus the two
	/// shared radii below.
	/// </summary>
	public class Draw
    {
        /// <summary>
        /// Joint size scales with the model extent: with a MaxModelDistance of 300 the radius is
        /// 300 / 150 = 2.0. The static initializer runs once, when the class is first used, so a
        /// later change to MaxModelDistance does not resize joints.
        /// </summary>
        static private float jointRadius = (float)ModelDB.Model.MaxModelDistance / 150.0f;
        /// <summary>
        /// Bars are thinner than joints by a fixed ratio. Continuing the example, 2.0 / 1.75 ≈
        /// 1.14, so a joint is wider than the bars meeting at it.
        /// </summary>
        static private float barRadius = jointRadius / 1.75f;
		/// <summary>
		/// Constructing an instance is never needed to draw, since every drawing method is static.
		/// </summary>
		public Draw()
		{
		}

        /// <summary>
        /// Adds one story-plane marker at the height of the story chosen by j, then turns GL
        /// lighting on. j indexes the reversed height list, so j = 0 selects the Z of the last
        /// entry in Model.Stories. A j that is negative or not below Model.Stories.Count makes
        /// StoryZ[j] throw IndexOutOfRangeException.
        /// </summary>
        public static void Story(OpenGLControl oglControl, int j, Model Model)
        {
            float[] X = new float[Model.Nodes.Count];
            float[] Y = new float[Model.Nodes.Count];
            float[] Z = new float[Model.Nodes.Count];
            float[] StoryZ = new float[Model.Stories.Count];
            int MemberCount = Model.LinearMemberList.Count;
            string[] LKType = new string[Model.LinearMemberList.Count];

            for (int t = 0; t < Model.Nodes.Count; t++)
            {
                X[t] = Convert.ToSingle(((Node)Model.Nodes[t]).X);
                Y[t] = Convert.ToSingle(((Node)Model.Nodes[t]).Y);
                Z[t] = Convert.ToSingle(((Node)Model.Nodes[t]).Z);
            }

            for (int t = 0; t < Model.LinearMemberList.Count; t++)
            {
                LKType[t] = ((LinearMember)Model.LinearMemberList[t]).Section.Name;
            }

            // Each Stories item is cast to Story, so an item of any other type throws
            // InvalidCastException, and its Z is converted to float.
            for (int t = 0; t < Model.Stories.Count; t++)
            {
                StoryZ[t] = Convert.ToSingle(((Story)Model.Stories[t]).Z);
            }

            // Reversing in place makes index 0 the last story in Model.Stories. For stories listed
            // at Z = 0, 3, 6, StoryZ becomes {6, 3, 0} and j = 1 yields 3. DrawStory reverses the
            // same way, so one index picks the same height in both methods.
            Array.Reverse(StoryZ);


            ////draw elevation of selected z coor
            story s;
            // The plane spans the control's globalMin to globalMax bounds at the chosen height, in
            // light blue given as RGB 100, 200, 255.
            s = new story(oglControl.globalMin, oglControl.globalMax, StoryZ[j], System.Drawing.Color.FromArgb(100, 200, 255));
            oglControl.AddEntityStor(s);

            // gl.Enable acts on the OpenGL context current on the calling thread, so this needs
            // one to be current.
            gl.Enable(gl.GL_LIGHTING);
        }

        /// <summary>
        /// Adds one elevation marker for the developed elevation at index j. Unlike Story there is
        /// no reversal: j = 0 is the first elevation enumerated from Model.DevelopedElevations, and
        /// j must be below its Count.
        /// </summary>
        public static void Elevation(OpenGLControl oglControl, int j, Model Model)
        {
            float[,] Y = new float[Model.DevelopedElevations.Count, 2];
            float[,] X = new float[Model.DevelopedElevations.Count, 2];

            var count = 0;///make sure this count starts at zero and not one!
            // Row count of X and Y receives the k-th elevation's X1/X2 and Y1/Y2, so the arrays
            // follow enumeration order.
            foreach (DevelopedElevation de in Model.DevelopedElevations)
            {
                Y[count, 0] = (float)de.Y1;
                Y[count, 1] = (float)de.Y2;
                X[count, 0] = (float)de.X1;
                X[count, 1] = (float)de.X2;
                count += 1;
            }

            float[] Yelev = new float[2];
            // Both Y ends are passed with their sign flipped while the X ends are passed
            // unchanged. An elevation from (0, 5) to (20, 5) reaches the marker as X {0, 20} and Y
            // {-5, -5}.
            Yelev[0] = -Y[j,0];
            Yelev[1] = -Y[j,1];

            float[] Xelev = new float[2];
            Xelev[0] = X[j, 0];
            Xelev[1] = X[j, 1];

            ////draw elevation of selected y coor
            elevation e;
            // The marker spans the control's global bounds and uses the same light blue as the
            // story plane.
            e = new elevation(oglControl.globalMin, oglControl.globalMax, Xelev, Yelev, System.Drawing.Color.FromArgb(100, 200, 255));
            oglControl.AddEntityElev(e);

            gl.Enable(gl.GL_LIGHTING);
        }

        /// <summary>
        /// Adds every node, member and area of the model, then support symbols for restrained
        /// nodes. Entities go in a fixed order: one Joint per node, one Bar per member and one area
        /// entity per area element. Bases go last through AddEntityBases.
        /// </summary>
        public static void Draw3D(OpenGLControl oglControl, Model Model)
        {
            // The legend is switched off before anything is added. DrawStory and DrawElev leave
            // ShowLegend unchanged.
            oglControl.ShowLegend = false;
            float[] X = new float[Model.Nodes.Count];
            float[] Y = new float[Model.Nodes.Count];
            float[] Z = new float[Model.Nodes.Count];
            float[] StoryZ = new float[Model.Stories.Count];
            int MemberCount = Model.LinearMemberList.Count;
            string[] LKType = new string[Model.LinearMemberList.Count];

            for (int t = 0; t < Model.Nodes.Count; t++)
            {
                X[t] = Convert.ToSingle(((Node)Model.Nodes[t]).X);
                Y[t] = Convert.ToSingle(((Node)Model.Nodes[t]).Y);
                Z[t] = Convert.ToSingle(((Node)Model.Nodes[t]).Z);
            }

            for (int t = 0; t < Model.LinearMemberList.Count; t++)
            {
                LKType[t] = ((LinearMember)Model.LinearMemberList[t]).Section.Name;
            }

            for (int t = 0; t < Model.Stories.Count; t++)
            {
                StoryZ[t] = Convert.ToSingle(((Story)Model.Stories[t]).Z);
            }

            Array.Reverse(StoryZ);

            ////draw joints
            for (int t = 0; t < Model.Nodes.Count; t++)
            {
                // Every node gets a dark-blue joint of the shared jointRadius, whatever its
                // restraints or height.
                oglControl.AddEntity(new Joint(X[t], Y[t], Z[t], jointRadius, System.Drawing.Color.DarkBlue));
            }

            ////draw beams and columns
            for (int t = 0; t < Model.LinearMemberList.Count; t++)
            {
                // End coordinates are read straight from the member's INode and JNode and cast to
                // float. A member with a null end node throws NullReferenceException here.
                float LIX = (float)((LinearMember)Model.LinearMemberList[t]).INode.X;
                float LIY = (float)((LinearMember)Model.LinearMemberList[t]).INode.Y;
                float LIZ = (float)((LinearMember)Model.LinearMemberList[t]).INode.Z;
                float LJX = (float)((LinearMember)Model.LinearMemberList[t]).JNode.X;
                float LJY = (float)((LinearMember)Model.LinearMemberList[t]).JNode.Y;
                float LJZ = (float)((LinearMember)Model.LinearMemberList[t]).JNode.Z;

                // Members whose Type is exactly "Column" (case-sensitive) are always green. All
                // others read CompositeBeam.Beam.HasFailed, so a null CompositeBeam or Beam on a
                // non-column throws NullReferenceException.
                if (((LinearMember)Model.LinearMemberList[t]).Type == "Column")
                {
                    oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.MediumSeaGreen));
                }
                else
                {
                    // Members with HasFailed set are red and the rest are yellow.
                    if (((LinearMember)Model.LinearMemberList[t]).CompositeBeam.Beam.HasFailed)
                    {
                        ////red
                        oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.Red));
                    }
                    else
                    {
                        ////yellow
                        oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.Yellow));
                    }
                }
            }

            ////draw areas
            if (oglControl.ShadingMode != OpenGLControl.shadingType.Wireframe)
            {
                // In any non-wireframe mode, each area is built from its PointsList. AreaType
                // picks the two colours: Wall gets brown and dark red, Ramp gets light blue and
                // blue, and any other value gets gray and dark slate gray.
                for (int t = 0; t < Model.AreaElementList.Count; t++)
                {
                    // Each AreaElementList item is cast to AreaElement, so an item of another type
                    // throws InvalidCastException.
                    AreaElement ae = (AreaElement)Model.AreaElementList[t];
                    int CornersCount = ae.NumCorners;
                    // The shape follows NumCorners, not the length of PointsList: 3 gives a
                    // Triangle, 4 a Quad, and any other count, such as 5 or 6, a Polygon.
                    switch (CornersCount)
                    {
                        case 3:
                            switch (ae.AreaType)
                            {
                                case "Wall":
                                    oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                    break;
                                case "Ramp":
                                    oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                    break;
                                default:
                                    oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                    break;
                            }
                            break;
                        case 4:
                            switch (ae.AreaType)
                            {
                                case "Wall":
                                    oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                    break;
                                case "Ramp":
                                    oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                    break;
                                default:
                                    oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                    break;
                            }
                            break;
                        default:
                            switch (ae.AreaType)
                            {
                                case "Wall":
                                    oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                    break;
                                case "Ramp":
                                    oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                    break;
                                default:
                                    oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                    break;
                            }
                            break;
                    }
                }
            }
            else
            {
                // No areas are drawn in wireframe mode. One empty Polygon is still added per area,
                // so the entity count stays at nodes + members + areas, as in shaded mode.
                for (int t = 0; t < Model.AreaElementList.Count; t++)
                {
                    ////polygon is for making sure the shading mode stays consistent between wires and polygons
                    ////this makes an empty polygon (no pointlist) so no rendering issues...
                    Polygon p = new Polygon();
                    oglControl.AddEntity(p);
                }
            }

            ////draw bases
            for (int t = 0; t < Model.Nodes.Count; t++)
            {
                var nx = (float)((Node)Model.Nodes[t]).X;
                var ny = (float)((Node)Model.Nodes[t]).Y;
                var nz = (float)((Node)Model.Nodes[t]).Z;
                // Restraint flags are tested in two independent groups, UX/UZ/RY and then
                // UY/UZ/RX, and each group can add one Bases, so a node gets zero, one or two
                // symbols. In this group, UX and UZ without RY gives code 1.0, and UX, UZ and RY
                // gives 2.0. UZ without UX or RY gives 3.0, and any other combination with at
                // least one flag set falls back to 2.0.
                if (((Node)Model.Nodes[t]).NodeRestraints.UX == true && ((Node)Model.Nodes[t]).NodeRestraints.UZ == true && ((Node)Model.Nodes[t]).NodeRestraints.RY == false)
                {
                    Bases b;
                    // The fourth argument carries the code chosen by the tests. Every base is
                    // green, RGB 0, 255, 0.
                    b = new Bases(nx, ny, nz, 1.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                    oglControl.AddEntityBases(b);
                }
                else if (((Node)Model.Nodes[t]).NodeRestraints.UX == true && ((Node)Model.Nodes[t]).NodeRestraints.UZ == true && ((Node)Model.Nodes[t]).NodeRestraints.RY == true)
                {
                    Bases b;
                    b = new Bases(nx, ny, nz, 2.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                    oglControl.AddEntityBases(b);
                }
                else if (((Node)Model.Nodes[t]).NodeRestraints.UX == false && ((Node)Model.Nodes[t]).NodeRestraints.UZ == true && ((Node)Model.Nodes[t]).NodeRestraints.RY == false)
                {
                    Bases b;
                    b = new Bases(nx, ny, nz, 3.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                    oglControl.AddEntityBases(b);
                }
                else
                {
                    // Worked case: with UX false, UZ true and RY true, all three tests above fail
                    // because RY is set, so the node lands here and gets 2.0. A node with UX, UZ
                    // and RY all false adds nothing in this group.
                    if ((((Node)Model.Nodes[t]).NodeRestraints.UX == true || ((Node)Model.Nodes[t]).NodeRestraints.UZ == true || ((Node)Model.Nodes[t]).NodeRestraints.RY == true))
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 2.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                }

                // The second group repeats the first on the other axis pair, using codes 1.1, 2.1
                // and 3.1 in place of 1.0, 2.0 and 3.0. A node with all six flags set therefore
                // adds both a 2.0 and a 2.1 symbol.
                if (((Node)Model.Nodes[t]).NodeRestraints.UY == true && ((Node)Model.Nodes[t]).NodeRestraints.UZ == true && ((Node)Model.Nodes[t]).NodeRestraints.RX == false)
                {
                    Bases b;
                    b = new Bases(nx, ny, nz, 1.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                    oglControl.AddEntityBases(b);
                }
                else if (((Node)Model.Nodes[t]).NodeRestraints.UY == true && ((Node)Model.Nodes[t]).NodeRestraints.UZ == true && ((Node)Model.Nodes[t]).NodeRestraints.RX == true)
                {
                    Bases b;
                    b = new Bases(nx, ny, nz, 2.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                    oglControl.AddEntityBases(b);
                }
                else if (((Node)Model.Nodes[t]).NodeRestraints.UY == false && ((Node)Model.Nodes[t]).NodeRestraints.UZ == true && ((Node)Model.Nodes[t]).NodeRestraints.RX == false)
                {
                    Bases b;
                    b = new Bases(nx, ny, nz, 3.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                    oglControl.AddEntityBases(b);
                }
                else
                {
                    if ((((Node)Model.Nodes[t]).NodeRestraints.UY == true || ((Node)Model.Nodes[t]).NodeRestraints.UZ == true || ((Node)Model.Nodes[t]).NodeRestraints.RX == true))
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 2.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                }
            }
        }

        /// <summary>
        /// Adds the model filtered to one story height. story indexes the reversed height list as
        /// in Story, and -1 means no story is selected. Items not on that height are replaced by
        /// empty entities, keeping one entity per node, member and area. Members lying at that
        /// height also get a section-name label, and vertical members touching it get a
        /// cross-section outline.
        /// </summary>
        public static void DrawStory(OpenGLControl oglControl, int story, Model Model)
        {
            // Records whether at least one real joint, member or area was added. It stays false
            // for a height with nothing on it and for story -1, which triggers the placeholder
            // lines at the end.
            bool AnythingDrawn = false;
            if (story != -1) {
                float[] X = new float[Model.Nodes.Count];
                float[] Y = new float[Model.Nodes.Count];
                float[] Z = new float[Model.Nodes.Count];
                float[] StoryZ = new float[Model.Stories.Count];
                int MemberCount = Model.LinearMemberList.Count;
                string[] LKType = new string[Model.LinearMemberList.Count];

                for (int i = 0; i < Model.Nodes.Count; i++)
                {
                    X[i] = Convert.ToSingle(((Node)Model.Nodes[i]).X);
                    Y[i] = Convert.ToSingle(((Node)Model.Nodes[i]).Y);
                    Z[i] = Convert.ToSingle(((Node)Model.Nodes[i]).Z);
                }

                for (int i = 0; i < Model.LinearMemberList.Count; i++)
                {
                    // A member with a null Section throws NullReferenceException here, before
                    // anything is drawn.
                    LKType[i] = ((LinearMember)Model.LinearMemberList[i]).Section.Name;
                }

                for (int i = 0; i < Model.Stories.Count; i++)
                {
                    StoryZ[i] = Convert.ToSingle(((Story)Model.Stories[i]).Z);
                }

                // Same reversal as in Story, so story = 0 picks the Z of the last entry in
                // Model.Stories.
                Array.Reverse(StoryZ);

                ////draw joints
                for (int i = 0; i < Model.Nodes.Count; i++)
                {
                    // Joints need exact float equality with the story height, while members and
                    // areas allow 0.01. For a story at 3.0, a node at Z 3.0001 is replaced by an
                    // empty Joint, but a member with ends at that Z is still drawn.
                    if (i <= Model.Nodes.Count && Z[i] == StoryZ[story])
                    {
                        oglControl.AddEntity(new Joint(X[i], Y[i], Z[i], jointRadius, System.Drawing.Color.DarkBlue));
                        AnythingDrawn = true;
                    }
                    else
                    {
                        // The empty Joint keeps this node's slot in the entity sequence.
                        oglControl.AddEntity(new Joint());
                    }
                }

                ////draw members
                for (int i = 0; i < Model.LinearMemberList.Count; i++)
                {
                    float LIX = (float)((LinearMember)Model.LinearMemberList[i]).INode.X;
                    float LIY = (float)((LinearMember)Model.LinearMemberList[i]).INode.Y;
                    float LIZ = (float)((LinearMember)Model.LinearMemberList[i]).INode.Z;
                    float LJX = (float)((LinearMember)Model.LinearMemberList[i]).JNode.X;
                    float LJY = (float)((LinearMember)Model.LinearMemberList[i]).JNode.Y;
                    float LJZ = (float)((LinearMember)Model.LinearMemberList[i]).JNode.Z;

                    // A member is at the story height when both ends are within 0.01 of it. Floor
                    // beams qualify; columns, whose ends differ in Z, do not. Example: for a story
                    // at 3.0, ends at Z 3.004 and 2.995 both pass.
                    if (Math.Abs(LIZ - StoryZ[story]) < 0.01f && Math.Abs(LJZ - StoryZ[story]) < 0.01f)
                    {
                        // Only the failure flag picks the colour, red or yellow, because there is
                        // no Column branch here. Every member at the story height must therefore
                        // have a CompositeBeam with a Beam.
                        if (((LinearMember)Model.LinearMemberList[i]).CompositeBeam.Beam.HasFailed)
                        {
                            oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.Red));
                        }
                        else
                        {
                            oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.Yellow));
                        }

                        AnythingDrawn = true;

                        if (LKType[i] != null)
                        {
                            oglControl.labels.Add(new LeaderAndText((LIX + LJX) / 2, (LIY + LJY) / 2, LIZ, LKType[i], 10));
                        }
                    }
                    else
                    {
                        // An empty Bar keeps this member's slot in the entity sequence.
                        oglControl.AddEntity(new Bar());
                    }
                }

                // Area handling mirrors Draw3D, except that an area is drawn only when every
                // corner node lies within 0.01 of the story height.
                if (oglControl.ShadingMode != OpenGLControl.shadingType.Wireframe)
                {
                    ////draw areas
                    for (int i = 0; i < Model.AreaElementList.Count; i++)
                    {
                        // Starts true, so an area passes unless one of its corners is found off
                        // the height.
                        bool OnStory = true;
                        AreaElement ae = (AreaElement)Model.AreaElementList[i];
                        int j = 0;
                        // The do-while reads NodesList[0] before it checks NumCorners, so every
                        // area needs at least one node. It walks the corners up to NumCorners and
                        // stops at the first one off the height.
                        do
                        {
                            Node n = (Node)ae.NodesList[j];
                            if (!(Math.Abs((float)n.Z - StoryZ[story]) < 0.01f))
                            {
                                OnStory = false;
                            }
                            j++;
                        } while (j < ae.NumCorners && OnStory != false);

                        int CornersCount = ae.NumCorners;
                        // An area that is off the height gets an empty Triangle, Quad or Polygon,
                        // matching the type it would have had if drawn.
                        switch (CornersCount)
                        {
                            case 3:
                                if (OnStory)
                                {
                                    switch (ae.AreaType)
                                    {
                                        case "Wall":
                                            oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                            break;
                                        case "Ramp":
                                            oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                            break;
                                        default:
                                            oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                            break;
                                    }
                                    AnythingDrawn = true;
                                }
                                else {
                                    Triangle t = new Triangle();
                                    oglControl.AddEntity(t);
                                }
                                break;
                            case 4:
                                if (OnStory)
                                {
                                    switch (ae.AreaType)
                                    {
                                        case "Wall":
                                            oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                            break;
                                        case "Ramp":
                                            oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                            break;
                                        default:
                                            oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                            break;
                                    }
                                    AnythingDrawn = true;
                                }
                                else
                                {
                                    Quad q = new Quad();
                                    oglControl.AddEntity(q);
                                }
                                break;
                            default:
                                if (OnStory)
                                {
                                    switch (ae.AreaType)
                                    {
                                        case "Wall":
                                            oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                            break;
                                        case "Ramp":
                                            oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                            break;
                                        default:
                                            oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                            break;
                                    }
                                    AnythingDrawn = true;
                                }
                                else
                                {
                                    Polygon p = new Polygon();
                                    oglControl.AddEntity(p);
                                }
                                break;
                        }
                    }
                }
                else
                {
                    // In wireframe mode, one empty Polygon per area keeps the count the same as in
                    // shaded mode.
                    for (int i = 0; i < Model.AreaElementList.Count; i++)
                    {
                        ////polygon is for making sure the shading mode stays consistent between wires and polygons
                        ////this makes an empty polygon (no pointlist) so no rendering issues...
                        Polygon p = new Polygon();
                        oglControl.AddEntity(p);
                    }
                }

                //draw sections
                for (int i = 0; i < Model.LinearMemberList.Count; i++)
                {
                    float NodeI_X = (float)((LinearMember)Model.LinearMemberList[i]).INode.X;
                    float NodeI_Y = (float)((LinearMember)Model.LinearMemberList[i]).INode.Y;
                    float NodeI_Z = (float)((LinearMember)Model.LinearMemberList[i]).INode.Z;
                    float NodeJ_X = (float)((LinearMember)Model.LinearMemberList[i]).JNode.X;
                    float NodeJ_Y = (float)((LinearMember)Model.LinearMemberList[i]).JNode.Y;
                    float NodeJ_Z = (float)((LinearMember)Model.LinearMemberList[i]).JNode.Z;
                    // The outline is rotated 90 past the member's LocalAxisAngle, so a value of 30
                    // gives 120.
                    float AngleDEGREES = 90 + (float)((LinearMember)Model.LinearMemberList[i]).LocalAxisAngle;

                    // Either end at the story height is enough, tested with exact equality. A
                    // column rising to this height, or rising from it, therefore qualifies.
                    if (NodeI_Z == StoryZ[story] || NodeJ_Z == StoryZ[story])
                    {
                        if (NodeI_X == NodeJ_X && NodeI_Y == NodeJ_Y)
                        {
                            Section s;
                            // Passes the section's h and bfo, five zeros, the rotated angle and
                            // Shape cast to int, in the same green as the bases. The section goes
                            // through AddEntitySection, which is separate from the entity
                            // sequence.
                            s = new Section(NodeI_X, NodeI_Y, StoryZ[story], (float)((LinearMember)Model.LinearMemberList[i]).Section.h, (float)((LinearMember)Model.LinearMemberList[i]).Section.bfo, 0, 0, 0, 0, 0, AngleDEGREES, (int)((LinearMember)Model.LinearMemberList[i]).Section.Shape, System.Drawing.Color.FromArgb(0, 255, 0));
                            oglControl.AddEntitySection(s);
                        }
                    }
                }
            }
            else
            {
                // With story -1 nothing is drawn, but the control still gets one empty Joint per
                // node, one empty Bar per member and one empty Quad per area, whatever each area's
                // corner count.
                for (int i = 0; i < Model.Nodes.Count; i++)
                {
                    oglControl.AddEntity(new Joint());
                }

                for (int i = 0; i < Model.LinearMemberList.Count; i++)
                {
                    oglControl.AddEntity(new Bar());
                }

                for (int i = 0; i < Model.AreaElementList.Count; i++)
                {
                    oglControl.AddEntity(new Quad());
                }
            }

            ////this is the function to keep the 3d rendering space alive 
            ////so that area element can load w/out joints making the space null
            if (AnythingDrawn != true)
            {
                // The two 0.001-long lines cross near the origin in the XY plane, in Color.Empty.
                // They are added whenever no real joint, member or area was added, which includes
                // every call with story -1.
                oglControl.AddEntity(new Line(0.0f, 0.0f, 0.0f, 0.001f, 0.001f, 0.0f, System.Drawing.Color.Empty));
                oglControl.AddEntity(new Line(0.0f, 0.001f, 0.0f, 0.001f, 0.0f, 0.0f, System.Drawing.Color.Empty));
            }
        }

/// <summary>
/// Adds the model filtered to one developed elevation. elev indexes Model.DevelopedElevations in
/// enumeration order, and -1 means none is selected. When the elevation's two Y values are within
/// 0.01 of each other, it is handled as a line of constant Y. Otherwise it is handled as a line of
/// constant X, and its joints, supports and members are drawn with X and Y swapped. As in
/// DrawStory, every node, member and area yields exactly one AddEntity item, real or empty.
/// </summary>
public static void DrawElev(OpenGLControl oglControl, int elev, Model Model)
{
    bool AnythingDrawn = false;
    if (elev != -1)
    {
        float[] X = new float[Model.Nodes.Count];
        float[] Y = new float[Model.Nodes.Count];
        float[] Z = new float[Model.Nodes.Count];
        float[] StoryZ = new float[Model.Stories.Count];
        int MemberCount = Model.LinearMemberList.Count;
        string[] LKType = new string[Model.LinearMemberList.Count];

        for (int i = 0; i < Model.Nodes.Count; i++)
        {
            X[i] = Convert.ToSingle(((Node)Model.Nodes[i]).X);
            Y[i] = Convert.ToSingle(((Node)Model.Nodes[i]).Y);
            Z[i] = Convert.ToSingle(((Node)Model.Nodes[i]).Z);
        }

        for (int i = 0; i < Model.LinearMemberList.Count; i++)
        {
            LKType[i] = ((LinearMember)Model.LinearMemberList[i]).Section.Name;
        }

        for (int i = 0; i < Model.Stories.Count; i++)
        {
            StoryZ[i] = Convert.ToSingle(((Story)Model.Stories[i]).Z);
        }

        Array.Reverse(StoryZ);

        // Row k holds the k-th elevation's end points, so elev must be below
        // DevelopedElevations.Count or the reads below throw IndexOutOfRangeException.
        float[,] Y2D = new float[Model.DevelopedElevations.Count, 2];
        float[,] X2D = new float[Model.DevelopedElevations.Count, 2];

        var count = 0;//make sure this count starts at zero and not one!
        foreach (DevelopedElevation de in Model.DevelopedElevations)
        {
            Y2D[count, 0] = (float)de.Y1;
            Y2D[count, 1] = (float)de.Y2;
            X2D[count, 0] = (float)de.X1;
            X2D[count, 1] = (float)de.X2;
            count += 1;
        }

        float[] Yelev = new float[2];
        Yelev[0] = Y2D[elev, 0];
        Yelev[1] = Y2D[elev, 1];
        // Sorting puts the smaller value first, so the range tests work whichever end was stored
        // first. For example, Y1 = 12 and Y2 = 4 become {4, 12}.
        Array.Sort(Yelev);

        float[] Xelev = new float[2];
        Xelev[0] =X2D[elev, 0];
        Xelev[1] = X2D[elev, 1];
        // X and Y are sorted separately, so the pairs no longer say which X goes with which Y;
        // only the two ranges are used below.
        Array.Sort(Xelev);

        ////draw joints
        for (int i = 0; i < Model.Nodes.Count; i++)
        {
            // Constant-Y test: the Y range is at most 0.01 wide. An elevation from (0, 5) to (20,
            // 5) takes this branch and keeps joints whose Y lies in [4.99, 5.01]. Any other
            // elevation, including one whose X and Y both change, goes to the constant-X branch.
            if (Math.Abs(Yelev[0]-Yelev[1]) <= 0.01f)
            {
                if (Y[i]+0.01f >= Yelev[0] && Y[i]-0.01f <= Yelev[1])
                {
                    // The joint is drawn at its real coordinates, and its supports use the same
                    // codes and positions as in Draw3D.
                    oglControl.AddEntity(new Joint(X[i], Y[i], Z[i], jointRadius, System.Drawing.Color.DarkBlue));
                    AnythingDrawn = true;

                    ////draw bases
                    var nx = (float)((Node)Model.Nodes[i]).X;
                    var ny = (float)((Node)Model.Nodes[i]).Y;
                    var nz = (float)((Node)Model.Nodes[i]).Z;
                    // First restraint group, UX/UZ/RY, with codes 1.0, 2.0 and 3.0 and a fallback
                    // of 2.0 when any flag is set.
                    if (((Node)Model.Nodes[i]).NodeRestraints.UX == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RY == false)
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 1.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UX == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RY == true)
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 2.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UX == false && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RY == false)
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 3.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else
                    {
                        if ((((Node)Model.Nodes[i]).NodeRestraints.UX == true || ((Node)Model.Nodes[i]).NodeRestraints.UZ == true || ((Node)Model.Nodes[i]).NodeRestraints.RY == true))
                        {
                            Bases b;
                            b = new Bases(nx, ny, nz, 2.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                            oglControl.AddEntityBases(b);
                        }
                    }
                    // Second group, UY/UZ/RX, with codes 1.1, 2.1 and 3.1 and a fallback of 2.1.
                    if (((Node)Model.Nodes[i]).NodeRestraints.UY == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RX == false)
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 1.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UY == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RX == true)
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 2.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UY == false && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RX == false)
                    {
                        Bases b;
                        b = new Bases(nx, ny, nz, 3.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else
                    {
                        if ((((Node)Model.Nodes[i]).NodeRestraints.UY == true || ((Node)Model.Nodes[i]).NodeRestraints.UZ == true || ((Node)Model.Nodes[i]).NodeRestraints.RX == true))
                        {
                            Bases b;
                            b = new Bases(nx, ny, nz, 2.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                            oglControl.AddEntityBases(b);
                        }
                    }
                }
                else
                {
                    // Nodes off the elevation keep their slot with an empty Joint.
                    oglControl.AddEntity(new Joint());
                }
            }
            else
            {
                // Constant-X branch: keeps nodes whose X lies within 0.01 of the X range. For an
                // elevation from (10, 0) to (10, 40), Xelev is {10, 10} and a node at X 10.005
                // passes. The width of the X range is not checked here, so for a slanted elevation
                // every node inside its X span is kept.
                if (X[i] + 0.01f >= Xelev[0] && X[i] - 0.01f <= Xelev[1])
                {
                    // The joint is placed at (Y, X, Z), so the elevation's varying Y lands on the
                    // X axis. A node at (10, 25, 3) is drawn at (25, 10, 3).
                    oglControl.AddEntity(new Joint(Y[i], X[i], Z[i], jointRadius, System.Drawing.Color.DarkBlue));
                    AnythingDrawn = true;

                    ////draw bases
                    var nx = (float)((Node)Model.Nodes[i]).X;
                    var ny = (float)((Node)Model.Nodes[i]).Y;
                    var nz = (float)((Node)Model.Nodes[i]).Z;
                    // With the axes swapped, the codes swap too. The UX/UZ/RY group uses 1.1, 2.1
                    // and 3.1 here, and the UY/UZ/RX group uses 1.0, 2.0 and 3.0, the reverse of
                    // the constant-Y branch. Each base is placed at (ny, nx, nz).
                    if (((Node)Model.Nodes[i]).NodeRestraints.UX == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RY == false)
                    {
                        Bases b;
                        b = new Bases(ny, nx, nz, 1.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UX == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RY == true)
                    {
                        Bases b;
                        b = new Bases(ny, nx, nz, 2.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UX == false && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RY == false)
                    {
                        Bases b;
                        b = new Bases(ny, nx, nz, 3.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else
                    {
                        if ((((Node)Model.Nodes[i]).NodeRestraints.UX == true || ((Node)Model.Nodes[i]).NodeRestraints.UZ == true || ((Node)Model.Nodes[i]).NodeRestraints.RY == true))
                        {
                            Bases b;
                            b = new Bases(ny, nx, nz, 2.1f, System.Drawing.Color.FromArgb(0, 255, 0));
                            oglControl.AddEntityBases(b);
                        }
                    }
                    // The UY/UZ/RX group takes the 1.0, 2.0 and 3.0 codes in this swapped branch,
                    // with 2.0 as its fallback.
                    if (((Node)Model.Nodes[i]).NodeRestraints.UY == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RX == false)
                    {
                        Bases b;
                        b = new Bases(ny, nx, nz, 1.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UY == true && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RX == true)
                    {
                        Bases b;
                        b = new Bases(ny, nx, nz, 2.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else if (((Node)Model.Nodes[i]).NodeRestraints.UY == false && ((Node)Model.Nodes[i]).NodeRestraints.UZ == true && ((Node)Model.Nodes[i]).NodeRestraints.RX == false)
                    {
                        Bases b;
                        b = new Bases(ny, nx, nz, 3.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                        oglControl.AddEntityBases(b);
                    }
                    else
                    {
                        if ((((Node)Model.Nodes[i]).NodeRestraints.UY == true || ((Node)Model.Nodes[i]).NodeRestraints.UZ == true || ((Node)Model.Nodes[i]).NodeRestraints.RX == true))
                        {
                            Bases b;
                            b = new Bases(ny, nx, nz, 2.0f, System.Drawing.Color.FromArgb(0, 255, 0));
                            oglControl.AddEntityBases(b);
                        }
                    }
                }
                else
                {
                    // An empty Joint keeps the slot for nodes outside the X range.
                    oglControl.AddEntity(new Joint());
                }
            }
        }

        ////draw members
        for (int i = 0; i < Model.LinearMemberList.Count; i++)
        {
            float LIX = (float)((LinearMember)Model.LinearMemberList[i]).INode.X;
            float LIY = (float)((LinearMember)Model.LinearMemberList[i]).INode.Y;
            float LIZ = (float)((LinearMember)Model.LinearMemberList[i]).INode.Z;
            float LJX = (float)((LinearMember)Model.LinearMemberList[i]).JNode.X;
            float LJY = (float)((LinearMember)Model.LinearMemberList[i]).JNode.Y;
            float LJZ = (float)((LinearMember)Model.LinearMemberList[i]).JNode.Z;

            // Constant-X case: the X range is at most 0.01 wide, both member ends lie inside it,
            // and the member's own X ends differ by at most 0.01. Such members are drawn swapped
            // as (Y, X, Z), matching the joints. A beam from (10, 0, 3) to (10, 8, 3) becomes (0,
            // 10, 3) to (8, 10, 3).
            if (LIX + 0.01f >= Xelev[0] && LIX -0.01f <= Xelev[1] && LJX + 0.01f >= Xelev[0] && LJX-0.01f <= Xelev[1] && Math.Abs(Xelev[0]-Xelev[1]) <= 0.01f && Math.Abs(LIX-LJX) <= 0.01f)
            {
                AnythingDrawn = true;
                // Columns stay green whatever their failure state; other members need
                // CompositeBeam.Beam, as in Draw3D.
                if (((LinearMember)Model.LinearMemberList[i]).Type == "Column")
                {
                    oglControl.AddEntity(new Bar(new float[] { LIY, LIX, LIZ }, new float[] { LJY, LJX, LJZ }, barRadius, System.Drawing.Color.MediumSeaGreen));
                }
                else if (((LinearMember)Model.LinearMemberList[i]).CompositeBeam.Beam.HasFailed)
                {
                    oglControl.AddEntity(new Bar(new float[] { LIY, LIX, LIZ }, new float[] { LJY, LJX, LJZ }, barRadius, System.Drawing.Color.Red));
                }
                else
                {
                    oglControl.AddEntity(new Bar(new float[] { LIY, LIX, LIZ }, new float[] { LJY, LJX, LJZ }, barRadius, System.Drawing.Color.Yellow));
                }
            }
            else if (LIY + 0.01f >= Yelev[0] && LIY -0.01f <= Yelev[1] && LJY + 0.01f >= Yelev[0] && LJY-0.01f <= Yelev[1] && Math.Abs(Yelev[0]-Yelev[1]) <= 0.01f && Math.Abs(LIY - LJY) < 0.01f)
            {
                AnythingDrawn = true;
                if (((LinearMember)Model.LinearMemberList[i]).Type == "Column")
                {
                    oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.MediumSeaGreen));
                }
                else if (((LinearMember)Model.LinearMemberList[i]).CompositeBeam.Beam.HasFailed)
                {
                    oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.Red));
                }
                else
                {
                    oglControl.AddEntity(new Bar(new float[] { LIX, LIY, LIZ }, new float[] { LJX, LJY, LJZ }, barRadius, System.Drawing.Color.Yellow));
                }
            }
            else
            {
                // A member in neither case keeps its slot with an empty Bar.
                oglControl.AddEntity(new Bar());
            }
        }

        // Areas are drawn or replaced by empty shapes as in DrawStory, but the corner test
        // compares plan position with the elevation ranges instead of Z.
        if (oglControl.ShadingMode != OpenGLControl.shadingType.Wireframe)
        {
            ////draw areas
            for (int i = 0; i < Model.AreaElementList.Count; i++)
            {
                bool OnElevation = true;
                AreaElement ae = (AreaElement)Model.AreaElementList[i];
                int j = 0;
                // The do-while reads NodesList[0] before it checks NumCorners, so every area needs
                // at least one node. It stops at the first corner found off the elevation.
                do
                {
                    Node n = (Node)ae.NodesList[j];
                    var nx = (float)n.X;
                    var ny = (float)n.Y;
                    // nx2 and ny2 read the same fields as nx and ny, so each test below checks one
                    // coordinate of the corner against the range widened by 0.01 on each side.
                    var nx2 = (float)n.X;
                    var ny2 = (float)n.Y;
                    // When the X range is narrow, the corner's X sets OnElevation. When the Y
                    // range is narrow, the Y test runs afterwards and overwrites it, so if both
                    // are narrow only Y counts. If neither range is narrow, OnElevation keeps its
                    // initial true and every area is drawn.
                    if (Math.Abs(Xelev[0] - Xelev[1]) <= 0.01f)
                    {
                        if ((nx + 0.01f) >= Xelev[0] && nx <= (Xelev[1] + 0.01f) && (nx2 + 0.01f) >= Xelev[0] && nx2 <= (0.01f + Xelev[1]))
                        {
                            OnElevation = true;
                        }
                        else
                        {
                            OnElevation = false;
                        }
                    }
                    if (Math.Abs(Yelev[0] - Yelev[1]) <= 0.01f)
                    {
                        if ((ny + 0.01f) >= Yelev[0] && ny <= (Yelev[1] + 0.01f) && (ny2 + 0.01f) >= Yelev[0] && ny2 <= (0.01f + Yelev[1]))
                        {
                            OnElevation = true;
                        }
                        else
                        {
                            OnElevation = false;
                        }
                    }
                    j++;
                } while (j < ae.NumCorners && OnElevation != false);

                int CornersCount = ae.NumCorners;
                // The empty shape again follows the corner count: Quad for 4, Triangle for 3 and
                // Polygon otherwise. Listing case 4 first does not change which branch is taken.
                switch (CornersCount)
                {
                    case 4:
                        if (OnElevation)
                        {
                            switch (ae.AreaType)
                            {
                                case "Wall":
                                    oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                    break;
                                case "Ramp":
                                    oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                    break;
                                default:
                                    oglControl.AddEntity(new Quad(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                    break;
                            }
                            AnythingDrawn = true;
                        }
                        else
                        {
                            Quad q = new Quad();
                            oglControl.AddEntity(q);
                        }
                        break;
                    case 3:
                        if (OnElevation)
                        {
                            switch (ae.AreaType)
                            {
                                case "Wall":
                                    oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                    break;
                                case "Ramp":
                                    oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                    break;
                                default:
                                    oglControl.AddEntity(new Triangle(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                    break;
                            }
                            AnythingDrawn = true;
                        }
                        else
                        {
                            Triangle t = new Triangle();
                            oglControl.AddEntity(t);
                        }
                        break;
                    default:
                        if (OnElevation)
                        {
                            switch (ae.AreaType)
                            {
                                case "Wall":
                                    oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.Brown, System.Drawing.Color.DarkRed));
                                    break;
                                case "Ramp":
                                    oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.LightBlue, System.Drawing.Color.Blue));
                                    break;
                                default:
                                    oglControl.AddEntity(new Polygon(ae.PointsList, System.Drawing.Color.Gray, System.Drawing.Color.DarkSlateGray));
                                    break;
                            }
                            AnythingDrawn = true;
                        }
                        else
                        {
                            Polygon p = new Polygon();
                            oglControl.AddEntity(p);
                        }
                        break;
                }
            }
        }
        else
        {
            // In wireframe mode, one empty Polygon per area keeps the entity count unchanged.
            for (int i = 0; i < Model.AreaElementList.Count; i++)
            {
                ////this makes an empty polygon (no pointlist) so no rendering issues...
                Polygon p = new Polygon();
                oglControl.AddEntity(p);
            }
        }
    }
    else
    {
        // With elev -1 the control gets one empty Joint per node, one empty Bar per member and one
        // empty Quad per area, and AnythingDrawn stays false.
        for (int i = 0; i < Model.Nodes.Count; i++)
        {
            oglControl.AddEntity(new Joint());
        }

        for (int i = 0; i < Model.LinearMemberList.Count; i++)
        {
            oglControl.AddEntity(new Bar());
        }

        for (int i = 0; i < Model.AreaElementList.Count; i++)
        {
            oglControl.AddEntity(new Quad());
        }
    }

    ////this is the function to keep the 3d rendering space alive 
    ////so that area element can load w/out joints making the space null
    if (AnythingDrawn != true)
    {
        // These are the same kind of near-origin lines in Color.Empty as in DrawStory, but they
        // lie in the XZ plane, crossing at (0.0005, 0, 0.0005).
        oglControl.AddEntity(new Line(0.0f, 0.0f, 0.0f, 0.001f, 0.0f, 0.001f, System.Drawing.Color.Empty));
        oglControl.AddEntity(new Line(0.0f, 0.0f, 0.001f, 0.001f, 0.0f, 0.0f, System.Drawing.Color.Empty));
    }

}
    }
}

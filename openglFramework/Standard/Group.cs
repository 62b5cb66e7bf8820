using System;
using System.Collections;
using System.Drawing;
using System.IO;

using openglFramework.Geometry;
using openglFramework.Iges;

namespace openglFramework.Standard
{
	using Vector = openglFramework.Geometry.Vector;
	/// <summary>
	/// Creates a special object to call the draw methods of multiple entities.  This is not a Gl display list.
	/// </summary>
	[Serializable]
	public class Group : EntityProfessional
	{
		[NonSerialized]
		private int eIndex;							// Current index for when entities are added.
		private int numEntities;
		protected EntityProfessional[] entities;

		/// <summary>
		/// Create a Group with a predetermined number of entities.
		/// </summary>
		/// <param name="nEntities">The number of entities to be added to the group.</param>
		public Group(int nEntities)
		{
			numEntities = nEntities;
			eIndex = 0;
			
			// The array has a fixed size. Slots left unfilled stay null, yet every loop below
			// visits all slots, so all nEntities must be added before use. Adding more than
			// nEntities throws IndexOutOfRangeException.
			entities = new EntityProfessional[nEntities];
		}
        /// <summary>
        /// Get the number of entities in the group
        /// </summary>
        public int nEntities
        { get { return numEntities; } }

		/// <summary>
		/// Get the current Color which is a tuple of the individual entity colors.  Used
		/// for picking with entityTree.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public Color Color
		{
			get {return color;}
		}

		/// <summary>
		/// Method to add individual entities to the Group.
		/// </summary>
		/// <param name="ep">The entity that is added, must by type EntityProfessional</param>
		/// <returns>Returns the current index of EntityProfessional array.  Useful to store as a property of a base class which handles shared information.</returns>
		public int Add(EntityProfessional ep)
		{
			entities[eIndex] = ep;
			// Returns the slot just filled, then moves on to the next one.
			return eIndex++;
		}

		/// <summary>
		///	Draw the group entities to the screen.  If the selected parameter is set to true, all
		/// individual entities are drawn with the material color of this group object.
		/// </summary>
		public override void Draw()
		{
			if (selected)
			{
				// The group color is set once, and the children draw without their own colors so
				// that they inherit it.
				SetOpenGLColor();

				foreach (Entity en in entities)
				{
					en.DrawWithoutColor();
				}
			}
			else
			{
				foreach (Entity en in entities)
				{
					en.Draw();
				}
			}
		}
		
		/// <summary>
		///	Draw the group edges to the screen.
		/// </summary>
		public override void DrawEdges()
		{			
			foreach (Entity en in entities)
			{
				en.DrawEdges();
			}
		}		
		
		/// <summary>
		///	Draw the group in wireframe to the screen.
		/// </summary>
		public override void DrawWireframe()
		{			
			foreach (Entity en in entities)
			{
				en.DrawWireframe();
			}
		}
		
		/// <summary>
		///	Draw the group to the screen for shadow volume generation.
		/// </summary>
		public override void DrawForShadow()
		{	
			foreach (EntityProfessional en in entities)
			{
				en.DrawForShadow();
			}
		}		

		/// <summary>
		///	Draw the group normals.
		/// </summary>
		public override void DrawNormals()
		{			
			foreach (Entity en in entities)
			{
				en.DrawNormals();
			}
		}		
		
		/// <summary>
		///	Draw the group nodes.
		/// </summary>
		public override void DrawNodes()
		{			
			foreach (Entity en in entities)
			{
				en.DrawNodes();
			}
		}


		/// <summary>
		///	Update the group entities to the specified tolerance.  This computes the
		///	correct number of drawing segments.
		/// </summary>
		/// <param name="chordalErr">The chord height tolerance.</param>
		public override void UpdateRefinement(float chordalErr)
		{
			foreach (EntityStandard en in entities)
			{
				en.UpdateRefinement(chordalErr);
			}
		}

		/// <summary>
		///	Get the 2D bounds of the group.
		/// </summary>
		/// <param name="left">Left most bound.</param>
		/// <param name="bottom">Lowest bound.</param>
		/// <param name="right">Right most bound.</param>
		/// <param name="top">Highest bound.</param>
		public override void BoundingRect(ref float left, ref float bottom,
			ref float right, ref float top)
		{
			// Each child widens the same ref bounds, so the caller must seed them before calling.
			foreach(EntityStandard en in entities)
			{
				en.BoundingRect(ref left, ref bottom, ref right, ref top);
			}
		}

		/// <summary>
		///	Get the 3D bounds of the group.
		/// </summary>
		public override void BoundingBox(ref float xMin, ref float yMin, ref float zMin,
										ref float xMax, ref float yMax, ref float zMax)
		{
			foreach (Entity en in entities)
			{
				en.BoundingBox(ref xMin, ref yMin, ref zMin, ref xMax, ref yMax, ref zMax);
			}
		}

		/// <summary>
		///	Draw the group to the screen using a unique color for selection
		///	purposes.
		/// </summary>
		public override void DrawForSelection(Color indexMappedColor)
		{
			foreach (EntityStandard en in entities)
			{
				en.DrawForSelection(indexMappedColor);
			}
		}
		
		public override EntityStandard Duplicate()
		{
			// The constructor only fixes the size; each child is then duplicated, so the copy
			// shares no entity with this group.
			Group returnEntity = new Group(numEntities);
			returnEntity.entities = new EntityProfessional[numEntities];
			
			for (int i=0; i<numEntities; i++)
			{
				returnEntity.entities[i] = (EntityProfessional)entities[i].Duplicate();
			}
			return returnEntity;
		}
		
		public override void ApplyTransform(Geometry.Transformation t)
		{
			foreach (EntityStandard en in entities)
			{
				en.ApplyTransform(t);
			}
		}
		
		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			// Every child appends its entities in turn and shares one running index, so the IDs
			// stay unique across the group.
			foreach (EntityProfessional en in entities)
			{
				en.AddIgesEntities(igesEntities, ref index);
			}
		}
		
		public override void WriteBinaryIXLATO(BinaryWriter bw)
		{
			foreach (EntityProfessional en in entities)
			{
				// Only entities whose exact type is Triangle are written. Quads and types derived
				// from Triangle are skipped.
				if (en.GetType() == typeof(Triangle))
				{
					en.WriteBinaryIXLATO(bw);
				}
			}
		}
		
		public override void WriteDXF (Dxf dxf, TextWriter tw)
		{
			foreach (EntityProfessional en in entities)
			{
				en.WriteDXF(dxf, tw);
			}
		}
	}
}

using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.IO;

using openglFramework;

namespace CustomOpenGL
{
	/// <summary>
	/// An entity that contains all the unique features and methods for an entity unique to a plugin that is unshareable with other plugins (without a DLL reference)
	/// </summary>
	public abstract class CustomEntity : openglFramework.Standard.EntityStandard
	{
		#region VARIABLES
		/// <summary>
		/// Kept apart from the base selection state; Polygon reads only selected when drawing, so
		/// this flag alone changes nothing it draws.
		/// </summary>
		protected bool selectedRight;	//selected on the right side of a sheet
		#endregion

		#region PROPERTIES
		/// <summary> Is this entity selected on the right side?</summary>
		[Browsable(false)]
		public bool SelectedRight
		{
			// Stores the flag only; no redraw or event is raised here.
			set { selectedRight = value;}
			get	{ return selectedRight; }
		}
		#endregion

		#region CONSTRUCTOR
		/// <summary> Creates a new custom entity </summary>
		public CustomEntity() {}

		/// <summary>
		/// Creates a new custom entity
		/// </summary>
		/// <param name="color">the color of the entity when unselected</param>
		public CustomEntity(Color color) : base(color) {}
		#endregion

		#region VIRTUAL OVERRIDE METHODS
		/// <summary> called when the shape is drawn for a shadow </summary>
		public virtual void DrawForShadow() {}

		/// <summary>
		/// Add the iges representation of this entity to the iges entity list
		/// </summary>
		/// <param name="igesEntities">The iges entity list that this command should add to</param>
		/// <param name="index">The current iges index for the sheet</param>
		public virtual void AddIgesEntities(ArrayList igesEntities, ref int index) {}

		/// <summary> called when the shape should be written to a dxf file </summary>
		/// <param name="dxf">the dxf object that has the parameters needed for this entity</param>
		/// <param name="tw">the file writer for this shape</param>
		public virtual void WriteDXF(Dxf dxf, TextWriter tw) {}

		/// <summary>
		/// Retrieve the total number of triangles required to draw this entity
		/// </summary>
		/// <returns> the total number of required triangles</returns>
		public virtual int NumberOfTriangles() { return 0; }


		/// <summary>
		/// Writes this entity to a binary ixlato file
		/// WARNING! User is in charge of opening and closing of the file writer
		/// </summary>
		/// <param name="bw">the current binary writer being used to write to a ixlato file</param>
		public virtual void WriteBinaryIXLATO(BinaryWriter bw) {}
		#endregion
	}
}

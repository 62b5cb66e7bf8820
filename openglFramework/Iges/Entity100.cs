using System;
using System.Collections;
using System.IO;
using openglFramework.Geometry;
using System.Drawing;



namespace openglFramework.Iges  {
	/// <summary>
	/// Summary description for Entity.
	/// </summary>

	public class Entity {

		/// <summary>
		/// Each parameter data record holds 64 characters of content. WriteParameterData adds an
		/// 8-character back pointer, a 'P' and a 7-digit sequence to fill the 80 columns.
		/// </summary>
		private const int parameterLineLength = 64; //pad string to 64 chars  

		protected int entityID;
		protected int entityTypeNumber;				//IGES
		protected string entityLabel;				//IGES
		protected int parameterLineIndex;
		protected string statusNumber;
		protected ArrayList parameterLines;	//default class constructor creates list
		protected ArrayList children;	// list of pointers to child entities that are dependents
		protected int formNumber;
		protected Color color;

        /// <summary>
        /// This constructor, like the one taking only a status number, leaves children null.
        /// AddToTheList then adds the entity alone, and CreateChildren in Arc creates nothing.
        /// </summary>
        public Entity() {
            parameterLines = new ArrayList();
            // Starts with one empty line so CurrentParameterLine always has a last element.
            parameterLines.Add("");
            statusNumber = "00000000";
            color = Color.Black;
            formNumber = 0;
        }

		public Entity(Color color) {
			parameterLines = new ArrayList();
            parameterLines.Add("");
			statusNumber = "00000000";
			this.color = color;
			formNumber = 0;
			children = new ArrayList();
		}

		public Entity(string statusNumber,Color color) {
			parameterLines = new ArrayList();
			parameterLines.Add("");
			this.statusNumber = statusNumber;
			this.color = color;
			formNumber = 0;
			children = new ArrayList();
		}

		public Entity(string statusNumber) {
			parameterLines = new ArrayList();
			parameterLines.Add("");
			this.statusNumber = statusNumber;
            color = Color.Magenta;
			formNumber = 0;
		}

		public int EntityID { get { return entityID; } }
  
		//called by IgesFile class after all igesEntities are loaded into arrayList
		//global index is used to count number of entities processed
		public void AssignID(ref int index){
			// Steps by 2 because each directory entry takes two lines. Example: index 1 gives IDs
			// 1, 3, 5 to three entities in turn.
			entityID = index;
			index += 2;
		}

		//called by IgesFile class to add IgesEntity to ArrayList
		//note that children are added before parents to the list so that post-increment in IgesFile works
		public void AddToTheList(ArrayList globalIgesEntityList){
			// Children are added depth-first before their parent, so a parent's pointers refer to
			// entries listed earlier.
			if (children != null) {
				foreach (Entity igesEntity in children) {
					igesEntity.AddToTheList(globalIgesEntityList);
				}
			}
			globalIgesEntityList.Add(this);
		}

		//redefined in every ConcreteIgesEntity that has children under Geometric Constructive Solid Model G(6) tree
		public virtual void CreateChildren(ref int index){}

		protected Entity GetChildren(int index){
			return (Entity)children[index];
		} 


		public virtual void WriteDataEntry(TextWriter tw,ref int lineCount){}

		//Formatted children in every derived class of Entity
		//all IGES formatted entries:
		//first string is PD which points to start of first String record in the Parameter Data file
		//second string in begin sequence is structure link,
		//this can link to 1) Property Data entity,CopiousData entity or 2) link to a View header
		//statusNumber, could be updated in more complex scheme

		protected void WriteFormattedDataEntry(TextWriter tw,
			int parameterData,
			int structure,
			int lineFontPattern,
			int level,
			int view,
			int transformationMatrix ,
			int labelDisplayAssociativity,
			int sequenceNumber,
			int lineWeightNumber ,
			int colorNumber ,
			int entitySubscriptNumber) {




				// Each directory line is nine 8-wide fields, then 'D' and a 7-wide sequence: 72 +
				// 1 + 7 = 80 columns. The second line uses sequenceNumber+1.
				tw.WriteLine(String.Format("{0,8}{1,8}{2,8}{3,8}{4,8}{5,8}{6,8}{7,8}{8,8}D{9,7}",
				entityTypeNumber ,
				parameterData,
				structure ,
				lineFontPattern ,
				level ,
				view ,
				transformationMatrix ,
				labelDisplayAssociativity ,
				statusNumber,
				sequenceNumber));


			//PD is a pointer to the first parameter line of the entity and increments additively
			//or remains zero if entity has no parameters. No limit to this addressing scheme.

			//second string within a begin sequence is more complex
			//format bytes5 - 16 similiar to first entry, has two pointers and text info
			//formNumber from  a subset is definition of an entity's specific subclass
			//forms (0 - 5 ) for splines are different than forms 0 and 1 forline Point entity
			//text info not added to Project6
			//non-zero entitySubscriptNumber can de used in child entities of a parent to make them unique
			//this scheme of unique 9-digit addressing permits translation from 1986 format to the 2001 format
			//formNumber remains zero 
			//sequenceNumber- next even number out of a counter after parameter data was flushed to buffer
			tw.WriteLine(String.Format("{0,8}{1,8}{2,8}{3,8}{4,8}{5,8}{6,8}{7,8}{8,8}D{9,7}",
				entityTypeNumber,
				lineWeightNumber, //level info discarded in translation to 2001 format
				colorNumber, //points to Entity(entityID) of a Color Definition 314
				parameterLines.Count, //long cartesian coordinates
				formNumber,
				"", //blank in project6
				"", //reserved for future standardization
				entityLabel,
				entitySubscriptNumber,
				sequenceNumber+1));
		}

		//polymorphically defined in every derived class
		//calculate the value of the array index to uniquely point to every parameter		(  row index)
		//values in children (pointer ColumnIndex (+/-) fields are optionally
		//written to the second string row to allow linking of parent-child relationship when parent is not written to 
		//tw file (  its EntityID is negative and rows are added as zero
		//optionally written attributes: name, attribute pointer

		public virtual void BuildParameterString() {
			AddIntegerParameter(entityTypeNumber,',');
		}

		/**
		 * Method CurrentParameterLine
		 *
		 * The CurrentParameterLine method returns the last of the IGES
		 * parameter line strings stored in the ParameterLines array. This
		 * string can be the only parameter line if the BuildParameterString
		 * method was called without a call to the AddToCurrentParameterLine
		 * method.
		 * @return String the value of the last IGES parameter line string
		 * in the ParameterLines array.
		 */
		private string CurrentParameterLine() {
			int index = parameterLines.Count - 1;
			return (string)parameterLines[index];
		}

		/// <summary>
		/// Method AddToCurrentParameterLine
		/// 
		/// The AddToCurrentParameterLine method is used to add to the value of the last
		/// parameter line stored in the ParameterLines ArrayList.
		/// </summary>
		/// <param name="s">the string to be added to the current parameter line string</param>
		private void AddToCurrentParameterLine(string s) {
			int index = parameterLines.Count-1;
			parameterLines[index] = parameterLines[index] + s;
		}

		/// <summary>
		/// Method AddIntegerParameter
		/// 
		/// The AddIntegerParameter method is used to add an integer value parameter
		/// to the value of the last parameter line stored in the ParameterLines ArrayList. 
		/// If the last parameter line has reached its maximum length, then a flag is
		/// turned on, so that the next parameter lines are written to a new string.
		/// </summary>
		/// <param name="value">the value of the integer to be added</param>
		/// <param name="delimiter">' ' / Comma (',') / Record (';')</param>
		protected void AddIntegerParameter(bool value,char delimiter) {
			// Written as 1 for true and 0 for false.
			AddIntegerParameter(Convert.ToByte(value),delimiter);
		}

		/// <summary>
		/// Method AddIntegerParameter
		/// 
		/// The AddIntegerParameter method is used to add an integer value parameter
		/// to the value of the last parameter line stored in the ParameterLines ArrayList. 
		/// If the last parameter line has reached its maximum length, then a flag is
		/// turned on, so that the next parameter lines are written to a new string.
		/// </summary>
		/// <param name="value">the value of the integer to be added</param>
		/// <param name="delimiter">' ' / Comma (',') / Record (';')</param>
		protected void AddIntegerParameter(int value, char delimiter) {
            
			string s = value.ToString();
			// Starts a new line when the value would pass 63 characters, leaving room for the
			// delimiter. Example: a 60-character line plus "1234" gives 64 > 63, so the value goes
			// on a new line.
			if (CurrentParameterLine().Length + s.Length > parameterLineLength - 1){
				parameterLines.Add("");
			}
			AddToCurrentParameterLine(s + delimiter);
		}

		/// <summary>
		/// Method AddFloatingPointParameter
		/// 
		/// The AddFloatingPointParameter method is used to add a floating point parameter
		/// to the value of the last parameter line stored in the ParameterLines ArrayList.
		/// If the last parameter line has reached its maximum length, then a flag is
		/// turned on, so that the next parameter lines are written to a new string.
		/// </summary>
		/// <param name="value">the value of the floating point number to be added</param>
		/// <param name="delimiter">' ' / Comma (',') / Record (';')</param>
		protected void AddFloatingPointParameter(float value,char delimiter) {
			string s = value.ToString(System.Globalization.CultureInfo.InvariantCulture);
			// An integral value such as 3 is written as "3." so it reads as a real.
			if (s.IndexOf('.') == -1){
				s = s + ".";
			}

			if (CurrentParameterLine().Length + s.Length > parameterLineLength - 1) {
				parameterLines.Add("");
			}
			AddToCurrentParameterLine(s + delimiter);
		}

		/// <summary>
		/// Method AddFloatingPointParameter
		/// 
		/// The AddFloatingPointParameter method is used to add a floating point parameter
		/// to the value of the last parameter line stored in the ParameterLines ArrayList.
		/// If the last parameter line has reached its maximum length, then a flag is
		/// turned on, so that the next parameter lines are written to a new string.
		/// </summary>
		/// <param name="value">the value of the floating point number to be added</param>
		/// <param name="delimiter">' ' / Comma (',') / Record (';')</param>
		protected void AddFloatingPointParameter(double value,char delimiter) {
			// Narrowed to float, so the written value keeps only float precision.
			AddFloatingPointParameter((float)value,delimiter);
		}

		/// <summary>
		/// The one-argument forms add the parameter with the default delimiter ','.
		/// </summary>
		protected void AddIntegerParameter(int value) {
			AddIntegerParameter(value,',');
		}

		protected void AddIntegerParameter(bool value) {
			AddIntegerParameter(value,',');
		}

		protected void AddFloatingPointParameter(float value) {
			AddFloatingPointParameter(value,',');
		}

		/// <summary>
		/// parameterLineIndex is this entity's first P line, and the shared counter moves past its
		/// lines. The line count is final only after BuildParameterString has run.
		/// </summary>
		public void CalculateParameterLineCount(ref int index){
			this.parameterLineIndex = index;
			index += parameterLines.Count;
		}

		public virtual void WriteParameterData(TextWriter tw,ref int lineCount)	{
            foreach (string parameterLine in parameterLines) {
                tw.WriteLine(String.Format("{0,-64}{1,8}P{2,7}",
                    parameterLine,entityID,lineCount++));
            }
		}

	}//class Entity

	/// <summary>
	/// Summary description for Entity100.
	/// </summary>
	public class Arc : Entity {
		private float xCenter,yCenter,zCenter;
		private float radius;
		private float startAngle,endAngle;
		private Geometry.Transformation transformation = null;

		/// <summary>
		/// With this constructor children is null, so no color child is created and WriteDataEntry
		/// writes color 0.
		/// </summary>
		public Arc(float xCenter,float yCenter,
				float radius,float startAngle,float endAngle,
				string statusNumber):base(statusNumber) {

		this.xCenter = xCenter;
		this.yCenter = yCenter;
		zCenter = 0;
		this.radius = radius;
		this.startAngle = startAngle;
		this.endAngle = endAngle;
		transformation = null;

		entityTypeNumber = 100;
		entityLabel = "CircArc";

		}

		public Arc(float xCenter,float yCenter,float zCenter,
				float radius,float startAngle,float endAngle,
				Geometry.Transformation t,Color color):base(color) {
		
		this.xCenter = xCenter;
		this.yCenter = yCenter;
		this.zCenter = zCenter;

		this.radius = radius;
		this.startAngle = startAngle;
		this.endAngle = endAngle;

		transformation = t;

		entityTypeNumber = 100;
		entityLabel = "CircArc";
		}

		/// <summary>
		/// The color child is always at index 0 and the transformation at index 1; WriteDataEntry
		/// reads them by those positions. IDs are assigned here, before the parent's own AssignID.
		/// </summary>
		public override void CreateChildren(ref int index){
			//only base class instance color object added to child list
			if (children != null) {
				Entity igesEntity = new IgesColor(color);
				igesEntity.AssignID(ref index);
				children.Add(igesEntity);

				if (transformation != null) {
					igesEntity = new Iges.Transformation(transformation);
					igesEntity.AssignID(ref index);
					children.Add(igesEntity);
				}

			}
		}

		/**
		* Method BuildParameterString
		* 
		* The BuildParameterString method uses the radius, start angle, 
		* and end angle values of the Arc object to calculate the start and 
		* end point of the arc.
		*/
		public override void BuildParameterString(){

			// Calculate the start and end locations of the arc.
			float[] vStart = new float[]{xCenter+radius*(float)Math.Cos(startAngle*Math.PI/180),
											yCenter+radius*(float)Math.Sin(startAngle*Math.PI/180)};

			float[] vEnd = new float[]{xCenter+radius*(float)Math.Cos(endAngle*Math.PI/180),
											yCenter+radius*(float)Math.Sin(endAngle*Math.PI/180)};

			// Add the parameters of the Arc entity to the ParameterLines built in the Entity base class.
			base.BuildParameterString();
			AddFloatingPointParameter(zCenter,',');
			AddFloatingPointParameter(xCenter,',');
			AddFloatingPointParameter(yCenter,',');
			AddFloatingPointParameter(vStart[0],',');
			AddFloatingPointParameter(vStart[1],',');
			AddFloatingPointParameter(vEnd[0],',');
			AddFloatingPointParameter(vEnd[1],';');
		}

		/**
		* Method WriteDataEntry
		* 
		* The WriteDataEntry method is used to store the IGES data
		* for the Property and Transformation records of the Arc object.
		*/
		public override void WriteDataEntry(TextWriter tw,ref int lineCount) {
			int igesColorIDIndex;
			if (children == null) {
				igesColorIDIndex=0;
			}
			else {
				// The negative value marks this field as a pointer to a color definition entry
				// rather than a color number.
				igesColorIDIndex = -GetChildren(0).EntityID;
			}

			int transformationIDIndex = 0;
			// Only the constructor that also creates children sets transformation. CreateChildren
			// must have run first so that index 1 exists.
			if (transformation != null) {
				transformationIDIndex = GetChildren(1).EntityID;
			}

			WriteFormattedDataEntry(tw,
				parameterLineIndex,	//offset into parameter line buffer
				0,		//link to superceding Color etc. Structures n. f. 0
				0,		//Norm system
				0, //Norm system
				0,	//Norm system
				transformationIDIndex, //items 7-16 zero or defined in subclasses
				0,
				lineCount,
				0,
				igesColorIDIndex,
				0);
    
			// Advances past the two directory lines just written.
			lineCount += 2;

		}

	}//class Arc
}

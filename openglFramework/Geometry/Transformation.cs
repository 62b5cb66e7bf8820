/*
 * Holds a rigid transformation as a 3×3 rotation matrix R and a translation vector T. It is built
 * either from three points or from three angles in degrees plus offsets. Apply maps a point to R·p
 * + T, and ApplyInv maps it back with the transpose, (p − T)·R, which undoes Apply when R is
 * orthonormal. Add composes another transformation into this one, and Duplicate gives an
 * independent deep copy.
 */
using System;



namespace openglFramework.Geometry {
	/// <summary>
	/// Summary description for Transformation.
	/// </summary>
	[Serializable]
	public class Transformation {
		private double[,] R;
		private double[] T;


		/// <summary>
		/// Leaves R and T null; Duplicate fills them right after, and any Apply method called
		/// before they are set would fail on the null arrays.
		/// </summary>
		public Transformation() {
		}

		/// <summary>
		/// Builds an orthonormal frame from three points: row 0 points from q1 toward q2, row 2 is
		/// normal to their plane, and row 1 completes the frame, with q1 as the translation.
		/// Example: q1=(0,0,0), q2=(2,0,0), q3=(0,5,0) give rows (1,0,0), (0,1,0), (0,0,1) and T =
		/// 0.
		/// </summary>
		public Transformation(double[] q1,double[] q2,double[] q3) {
			double[] r1 = Vector.Subtract(q2,q1);
			double[] r3 = Vector.Cross(r1,Vector.Subtract(q3,q1));
			double[] r2 = Vector.Cross(r3,r1);

			Vector.Normalize(ref r1);
			Vector.Normalize(ref r2);
			Vector.Normalize(ref r3);

			R = new double[3,3];
			R[0,0] = r1[0]; R[0,1] = r1[1]; R[0,2] = r1[2];
			R[1,0] = r2[0]; R[1,1] = r2[1]; R[1,2] = r2[2];
			R[2,0] = r3[0]; R[2,1] = r3[1]; R[2,2] = r3[2];
			T = new double[]{q1[0],q1[1],q1[2]};
		}

		/// <summary>
		/// Angles are in degrees and R equals Rx·Ry·Rz, so 90° about X alone gives rows (1,0,0),
		/// (0,0,−1), (0,1,0).
		/// </summary>
		public Transformation(double rotAngleInX,double rotAngleInY,double rotAngleInZ,
                              double dx,double dy,double dz) {
            
			double cosX,cosY,cosZ,sinX,sinY,sinZ;
			double dCosXsinY,dSinXsinY;

			cosX = Math.Cos(rotAngleInX*Math.PI/180);
			sinX = Math.Sin(rotAngleInX*Math.PI/180);
			cosY = Math.Cos(rotAngleInY*Math.PI/180);
			sinY = Math.Sin(rotAngleInY*Math.PI/180);
			cosZ = Math.Cos(rotAngleInZ*Math.PI/180);
			sinZ = Math.Sin(rotAngleInZ*Math.PI/180);
			

			dCosXsinY = cosX*sinY;
			dSinXsinY = sinX*sinY;

			R = new double[3,3];
			R[0,0] = ( cosY*cosZ);
			R[0,1] = (-cosY*sinZ);
			R[0,2] = ( sinY );
			R[1,0] = ( dSinXsinY*cosZ+cosX*sinZ );
			R[1,1] = (-dSinXsinY*sinZ+cosX*cosZ);
			R[1,2] = (-sinX*cosY);
			R[2,0] = (-dCosXsinY*cosZ+sinX*sinZ);
			R[2,1] = ( dCosXsinY*sinZ+sinX*cosZ);
			R[2,2] = ( cosX*cosY );

			T = new double[]{dx,dy,dz};

		}


		/// <summary>
		/// Returns the internal array itself, so changes made through it alter this transformation.
		/// </summary>
		public double[,] Rot {
			get { return R; }
		}

		public double[] Transl {
			get { return T; }
		}


		/// <summary>
		/// Multiplies by the transpose of R, the same rotation ApplyInv uses, and sums each term in
		/// float.
		/// </summary>
		public void ApplyRot(ref float x,ref float y,ref float z) {

			float[] p = new float[]{x,y,z};
			float[] result = new float[3];
			for (byte i=0;i<3;i++) {
				for (byte j=0;j<3;j++) { result[i] += (float)(p[j]*R[j,i]); }
			}
			x = result[0];
			y = result[1];
			z = result[2];
		}

		public void ApplyRotInv(ref float x,ref float y,ref float z) {

			float[] p = new float[]{x,y,z};
			float[] result = new float[3];
			for (byte i=0;i<3;i++) {
				for (byte j=0;j<3;j++) {
					result[i] += (float)(p[j]*R[i,j]);
				}
			}
			x = result[0];
			y = result[1];
			z = result[2];
		}

		public void ApplyTrasl(ref float x,ref float y,ref float z) {

			x += (float)T[0];
			y += (float)T[1];
			z += (float)T[2];
		}

		public void Apply(ref float x,ref float y,ref float z) {

			float[] p = new float[]{x,y,z};
			float[] result = new float[3];
			for (byte i=0;i<3;i++) {
				for (byte j=0;j<3;j++) { result[i] += (float)(p[j]*R[i,j]); }
			}
			x = result[0]+(float)T[0];
			y = result[1]+(float)T[1];
			z = result[2]+(float)T[2];
		}

		public void ApplyInv(ref float x,ref float y,ref float z) {
			float[] p = new float[]{x-(float)T[0],y-(float)T[1],z-(float)T[2]};
			float[] result = new float[3];
			for (byte i=0;i<3;i++) {
				for (byte j=0;j<3;j++) {
					result[i] += (float)(p[j]*R[j,i]);
				}
			}
			x = result[0];
			y = result[1];
			z = result[2];
		}

		public Transformation Duplicate() {
			Transformation copy = new Transformation();

			copy.R = (double[,])this.R.Clone();
			copy.T = (double[])this.T.Clone();

			return copy;
		}

		/// <summary>
		/// Replaces R with R·t.R, cloning the old R first because R is overwritten in place; T
		/// simply adds t's offsets without rotating them.
		/// </summary>
		public void Add(Transformation t) {
			double[,] oldR = (double[,])R.Clone();
			Array.Clear(R,0,9);
			for (byte i=0;i<3;i++) {
				for (byte j=0;j<3;j++) {
					for (byte k=0;k<3;k++) {
						R[i,j] += oldR[i,k]*t.R[k,j];
					}
				}
			}
			T[0] += t.T[0]; T[1] += t.T[1]; T[2] += t.T[2];

		}

	}
}

/*
 * Collects a fixed number of trim entities in order and joins their nodes into one closed 2D
 * polyline.
 */
using System;
using System.Collections;

namespace openglFramework.Nurbs {
	/// <summary>
	/// Summary description for TrimCurve.
	/// </summary>
	[Serializable]
	public class TrimCurve : IEnumerable {
		private TrimEntity[] curves;
		private int index;

		public TrimCurve(int nCurves) {
			index = 0;
			curves = new TrimEntity[nCurves];
		}

		public TrimEntity[] Curves {
			get { return curves; }
		}

		/// <summary>
		/// Returns the slot just used; adding more than nCurves entities runs past the array.
		/// </summary>
		public int Add(TrimEntity te) {
			curves[index] = te;
			return index++;
		}

		public float[,] GetPolyline(float uSpan,float vSpan) {

			int count = 0;
			foreach (TrimEntity te in curves) {
				count += te.GetNodesCount();
			}

			// One extra row closes the loop: with entities of 10 and 5 nodes, rows 0–14 are filled
			// and row 15 copies row 0.
			float[,] points = new float[count+1,2];
			int startIndex = 0;
			foreach (TrimEntity te in curves) {
				te.GetNodes(ref startIndex,ref points,uSpan,vSpan);
			}
			int l = points.GetLength(0);
			points[l-1,0] = points[0,0];
			points[l-1,1] = points[0,1];

			return points;
		}
        
        public IEnumerator GetEnumerator() {
            return curves.GetEnumerator();
        } 
	}
}

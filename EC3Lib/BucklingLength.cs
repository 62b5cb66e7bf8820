/*
 * Computes a buckling length by multiplying a member length by a factor chosen from its end
 * conditions. Calc_k picks the factor and Calc applies it; the two-argument constructor stores the
 * result only for a valid condition and positive length, otherwise Lcr stays 0.
 */
using System.Windows.Forms;

namespace EC3Lib
{
	/// <summary>
	/// The class calculates the buckling length from the boundary conditions.
	/// </summary>
	public class BucklingLength
	{
		private double m_Lcr;

		#region constructor
		public BucklingLength()
		{
			m_Lcr = 0;
		}

		public BucklingLength(double Length)
		{
			m_Lcr = Length;
		}

		public BucklingLength(BoundaryConditions Conditions, double Length)
		{
			m_Lcr = 0;
			if (Conditions != BoundaryConditions.Invalid && Length > 0)
			{
				m_Lcr = Calc(Conditions, Length);
			}
		}
		#endregion

		#region properties

		public double Lcr
		{
			get { return m_Lcr; }
		}
		#endregion

		#region functions
		internal double Calc_k(BoundaryConditions Conditions)
		{
			double k;
			k = 0;
			switch (Conditions)
			{
				case BoundaryConditions.Invalid:
					// Invalid gives -1 and any unlisted condition gives 0, so a direct Calc call
					// can return a negative or zero length.
					k = -1;
					break;
				case BoundaryConditions.Fixed_Fixed:
					k = 0.5;
					break;
				case BoundaryConditions.Pin_Pin:
					k = 1;
					break;
				case BoundaryConditions.Fixed_Pin:
					k = 0.7;
					break;
				case BoundaryConditions.Fixed_Free:
					k = 2;
					break;
				default:
					break;
			}

			return k;
		}
		/// <summary>
		/// calculate the bucling length
		/// </summary>
		/// <param name="Conditions">boundary conditions</param>
		/// <param name="Length">length</param>
		/// <returns></returns>
		public double Calc(BoundaryConditions Conditions, double Length)
		{
			// Example: Fixed_Pin with length 3000 gives 0.7 * 3000 = 2100.
			double k = Calc_k(Conditions);
			return k * Length;
		}
		#endregion

	}
}

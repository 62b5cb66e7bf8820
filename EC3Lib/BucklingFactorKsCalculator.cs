using System;

namespace EC3Lib
{
	/// <summary>
	/// Buckling factor kσ calculator for flanges and webs subject to stresses.	
	/// </summary>
	public class BucklingFactorKsCalculator
	{
		/// <summary>
		/// Shared by all callers: changing Tolerance also changes which Psi values
		/// OutstandCompressionElements snaps to its exact table values.
		/// </summary>
		private static double m_tolerance = 0.01;

        /// <summary>
        /// parameter used to compagre double values
        /// </summary>
		public static double Tolerance { get { return m_tolerance; } set { m_tolerance = value; } }

		/// <summary>
		/// Buckling factor kσ calculator for Internal compression elements in uniform compression
		/// EN1993-1-5, Table 4.1
		/// </summary>
		/// <param name="Psi">Ratio of Ψ of stress parameters (double)</param>
		/// <returns>Return the buckling factor kσ for internal compression element ir -1 if error.</returns>
		public static double InternalCompressionElements(double Psi)
		{
			// -1 is the error value, returned when Psi is outside (-2, 1].
			double Ks = -1;
			if (Psi >= -1 && Psi <= 1)
			{
				double d = (Psi + 1) * (Psi + 1);
				double c = (1 - Psi) * (1 - Psi);
				// At Psi = 1 this gives 16 / (2 + 2) = 4.0, and at Psi = -1 it gives 16 /
				// sqrt(0.448), about 23.9.
				Ks = 16.0 / (Math.Sqrt(d + 0.112 * c) + (Psi + 1));
			}
			else if (Psi > -2 && Psi < -1)
			{
				// For Psi = -1.5: 5.98 * 2.5 * 2.5 = 37.4.
				Ks = 5.98 * (1 - Psi) * (1 - Psi);
			}

			return Ks;
		}
		/// <summary>
		/// Buckling factor kσ calculator for outstand compression elements in uniform compression
		/// EN1993-1-5, Table 4.2
		/// </summary>
		/// <param name="Psi">Ratio of Ψ of stress parameters (double)</param>
		/// <returns>Return the buckling factor kσ for  outstand compression element ir -1 if error.</returns>
		public static double OutstandCompressionElements(double Psi)
		{
			double Ks = -1;
			if (Psi >= -1 && Psi <= 1)
			{
				// The three exact values are matched within Tolerance before the range formulas,
				// so a Psi near 0, 1 or -1 never reaches them.
				if (Tools.Equal(Psi, 1, Tolerance))
				{
					Ks = 0.43;
				}
				else if (Tools.Equal(Psi, 0, Tolerance))
				{
					Ks = 1.7;
				}
				else if (Tools.Equal(Psi, -1, Tolerance))
				{
					Ks = 23.8;
				}
				else if (0 < Psi && Psi < 1)
				{
					// At Psi = 0.5: 0.578 / 0.84, about 0.688.
					Ks = 0.578 / (0.34 + Psi);
				}
				else if (-1 < Psi && Psi < 0)
				{
					// At Psi = -0.5: 1.7 + 2.5 + 4.275 = 8.475.
					Ks = 1.7 - 5 * Psi + 17.1 * Psi * Psi;
				}
			}

			return Ks;
		}
	}
}

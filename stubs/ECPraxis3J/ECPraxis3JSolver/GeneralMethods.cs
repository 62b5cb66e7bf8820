// Stand-in for the connection library's ECPraxis3JSolver.dll: the geometry helpers ECPraxis3JForEtabs calls.
using System;

namespace ECPraxis3JSolver
{
    public class GeneralMethods
    {
        const double Tolerance = 0.001;

        // True when point (x, y, z) lies on the line through (x1, y1, z1) and (x2, y2, z2), within 1 mm;
        // bounded keeps it between the two end points (the end points count).
        public static bool PointInLine(double x1, double y1, double z1, double x2, double y2, double z2, double x, double y, double z, bool bounded)
        {
            double dx = x2 - x1, dy = y2 - y1, dz = z2 - z1;
            double len2 = dx * dx + dy * dy + dz * dz;
            if (len2 == 0) return Math.Abs(x - x1) < Tolerance && Math.Abs(y - y1) < Tolerance && Math.Abs(z - z1) < Tolerance;
            double s = ((x - x1) * dx + (y - y1) * dy + (z - z1) * dz) / len2;
            double px = x1 + s * dx - x, py = y1 + s * dy - y, pz = z1 + s * dz - z;
            if (Math.Sqrt(px * px + py * py + pz * pz) >= Tolerance) return false;
            double margin = Tolerance / Math.Sqrt(len2);
            return !bounded || (s >= -margin && s <= 1 + margin);
        }

        // Angle in degrees between the vectors (x1, y1, z1) and (x2, y2, z2); 0 when either is zero.
        public static double GetAngleBetweenVectors(double x1, double y1, double z1, double x2, double y2, double z2)
        {
            double l = Math.Sqrt((x1 * x1 + y1 * y1 + z1 * z1) * (x2 * x2 + y2 * y2 + z2 * z2));
            if (l == 0) return 0;
            double cos = Math.Max(-1, Math.Min(1, (x1 * x2 + y1 * y2 + z1 * z2) / l));
            return Math.Acos(cos) * 180 / Math.PI;
        }
    }
}

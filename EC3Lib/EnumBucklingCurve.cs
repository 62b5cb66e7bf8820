/*
 * Buckling curve labels from a0 to d, numbered 0 to 4, plus Invalid.
 */
namespace EC3Lib
{
    public enum EnumBucklingCurve : int
    {
        Invalid = -1,
        a0 = 0,
        a = 1,
        b = 2,
        c = 3,
        d = 4
    };
}

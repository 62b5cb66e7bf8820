/*
 * Lateral-torsional curves start at a = 0, so their numbers don't match EnumBucklingCurve's.
 */
namespace EC3Lib
{
    public enum EnumBucklingCurveLT : int
    {
        Invalid = -1,
        a = 0,
        b = 1,
        c = 2,
        d = 3
    };
}

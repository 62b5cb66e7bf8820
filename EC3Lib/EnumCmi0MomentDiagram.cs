/*
 * Moment diagram choices; Two_MomentDiagrams and Simple share the values of Diagram1 and
 * Diagram3a, so a comparison can't tell an alias from its original.
 */
namespace EC3Lib
{
    public enum EnumCmi0MomentDiagram : int
    {
        Invalid   = -1,
        Diagram1  = 0,
        Diagram2  = 1,
        Diagram3a = 2,
        Diagram3b = 3,
        Two_MomentDiagrams = Diagram1,
        Simple = Diagram3a
    };
}

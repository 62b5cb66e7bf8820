/*
 * Support conditions for a member, with Invalid at -1; a zero-initialized value reads as Pin_Pin,
 * not Invalid.
 */
namespace EC3Lib
{
    public enum BoundaryConditions : int
    {
        Invalid   = -1,
        Pin_Pin   = 0,
        Fixed_Pin = 1,
        Fixed_Fixed = 2,
        Fixed_Free = 3
    };
}

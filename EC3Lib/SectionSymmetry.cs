/*
 * Counts a section's symmetry axes, from None at 0 to DoubleAxis at 2.
 */
namespace EC3Lib
{
    public enum SectionSymmetry : int
    {
        None        = 0,
        SingleAxis   = 1,
        DoubleAxis  = 2
    };
}

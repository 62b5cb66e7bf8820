/*
 * Section shapes; Unknown shares value 0 with Invalid, which is also the default value.
 */
namespace EC3Lib
{
    public enum SectionType : int
    {
        Invalid = 0,
        IRolled = 1,
        IWelded = 2,
        Hollow  = 3,
        Angle   = 4,
        HollowCircular 
                = 5,
        Unknown = Invalid
    };
}

/*
 * Section axes X, Y and Z are 0 to 2; Invalid (-1) and None (-2) are separate values.
 */
namespace EC3Lib
{
    public enum SectionAxis : int
    {
        X = 0,
        Y = 1,
        Z = 2,
        Invalid = -1,
        None = -2
    };
}

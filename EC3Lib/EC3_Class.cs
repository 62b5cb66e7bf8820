/*
 * Section classes 1 to 4, plus Unclassified at 0 and Invalid at -1.
 */
namespace EC3Lib
{
    public enum EC3_Class : int
    {
        Invalid = -1,
        Unclassified = 0,
        Class_1 = 1,
        Class_2 = 2,
        Class_3 = 3,
        Class_4 = 4
    };
}

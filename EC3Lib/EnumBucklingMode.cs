/*
 * Buckling modes numbered 0 to 3; the default value is Flexural, not Invalid.
 */
namespace EC3Lib
{
    public enum EnumBucklingMode : int
    {
        Invalid    = -1,
        Flexural   = 0,
        Torsional  = 1,
        TorsionalFlexural
                   = 2,
        LTB        = 3
    };
}

/*
 * Loading cases 1 to 8, each name's numeric suffix matching its value; UNDEFINED is 0, so an
 * uninitialized LoadingCase reads as UNDEFINED.
 */
namespace EC3Lib
{
    public enum LoadingCase : int
    {
        UNDEFINED     = 0,
        NsdP_MysdZ_MzsdZ_1   = 1,
        NsdNZ_MysdZ_MzsdZ_2  = 2,
        NsdNZ_MysdPN_MzsdZ_3 = 3,
        NsdP_MysdPN_MzsdZ_4  = 4,
        NsdZ_MysdZ_MzsdPN_5  = 5,
        NsdPN_MysdZ_MzsdPN_6 = 6,
        NsdP_MysdPN_MzsdPN_7 = 7,
        NsdNZ_MysdPN_MzsdPN_8 = 8
    };
}

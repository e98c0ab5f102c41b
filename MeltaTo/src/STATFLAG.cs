/*
 * Options for a storage stat call, with values 0, 1 and 2; 0 is the default.
 */
namespace MeltaTo
{
    public enum STATFLAG
    {
        STATFLAG_DEFAULT = 0,
        STATFLAG_NONAME = 1,
        STATFLAG_NOOPEN = 2,
    }
}

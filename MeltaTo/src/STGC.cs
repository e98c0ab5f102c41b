/*
 * Commit options as bits 1, 2, 4 and 8 that combine with OR; 0 is the default.
 */
namespace MeltaTo
{
    public enum STGC
    {
        STGC_DEFAULT = 0,
        STGC_OVERWRITE = 1,
        STGC_ONLYIFCURRENT = 2,
        STGC_DANGEROUSLYCOMMITMERELYTODISKCACHE = 4,
        STGC_CONSOLIDATE = 8,
    }
}

/*
 * Storage element kinds numbered from 1; a zero value matches no named member.
 */
namespace MeltaTo
{
    public enum STGTY
    {
        STGTY_STORAGE = 1,
        STGTY_STREAM = 2,
        STGTY_LOCKBYTES = 3,
        STGTY_PROPERTY = 4,
    }
}

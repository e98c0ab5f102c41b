/*
 * Three values, 0 to 2, that each select one move mode rather than combining as bits.
 */
namespace MeltaTo
{
    public enum STGMOVE
    {
        STGMOVE_MOVE = 0,
        STGMOVE_COPY = 1,
        STGMOVE_SHALLOWCOPY = 2,
    }
}

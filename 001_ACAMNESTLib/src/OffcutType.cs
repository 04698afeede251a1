/*
 * Lists offcut directions numbered from 0: VERTICAL is 0, HORIZONTAL_VERTICAL is 3.
 */
namespace ACAMNESTLib
{
    public enum OffcutType
    {
        VERTICAL,
        HORIZONTAL,
        VERTICAL_HORIZONTAL,
        HORIZONTAL_VERTICAL
    }
}

/*
 * Lists sheet costing bases: costBYAREA is 0 and costBYSHEET is 2.
 */
namespace ACAMNESTLib
{
    public enum SheetCostType
    {
        costBYAREA,
        costBYWEIGHT,
        costBYSHEET
    }
}

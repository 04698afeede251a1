/*
 * Lists weight units numbered from 0: wtUnitGram is 0, wtUnitCwt is 3.
 */
namespace ACAMNESTLib
{
    public enum WeightUnits
    {
        wtUnitGram,
        wtUnitKilo,
        wtUnitLb,
        wtUnitCwt
    }
}

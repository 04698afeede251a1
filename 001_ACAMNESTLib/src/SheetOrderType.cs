/*
 * Lists sheet ordering choices: sheetOrderBestUtilisation is 0, sheetOrderPickedOrder is 1.
 */
namespace ACAMNESTLib
{
    public enum SheetOrderType
    {
        sheetOrderBestUtilisation,
        sheetOrderPickedOrder
    }
}

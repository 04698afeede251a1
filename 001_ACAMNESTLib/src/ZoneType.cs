/*
 * Lists zone kinds: zoneTypeNoNest is 0 and zoneTypeSmallPart is 1.
 */
namespace ACAMNESTLib
{
    public enum ZoneType
    {
        zoneTypeNoNest,
        zoneTypeSmallPart
    }
}

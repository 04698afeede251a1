namespace ACAMNESTLib
{
    /// <summary>
    /// One zone of a database sheet, as DatabaseZones hands it out. No member of it is used, and
    /// neither its interface nor its class is declared in this library, so it carries no
    /// interface id.
    /// </summary>
    public interface DatabaseZone
    {
    }
}

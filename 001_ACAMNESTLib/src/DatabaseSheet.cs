namespace ACAMNESTLib
{
    /// <summary>
    /// One sheet of the sheet database, as the database collections and finders hand it out. No
    /// member of it is used, and neither its interface nor its class is declared in this library,
    /// so it carries no interface id.
    /// </summary>
    public interface DatabaseSheet
    {
    }
}

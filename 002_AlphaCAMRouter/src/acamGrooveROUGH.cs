/*
 * Lists three choices, none, single or multi, as COM integer values 0 to 2.
 */
namespace AlphaCAMRouter {
    using System.Runtime.InteropServices;
    
    ///<summary>
    /// The enum acamGrooveROUGH
    ///</summary>
    [TypeLibType(TypeLibTypeFlags.FRestricted)]
    public enum acamGrooveROUGH : int {
        
        acamGrooveROUGHNone = 0,
        
        acamGrooveROUGHSingle = 1,
        
        acamGrooveROUGHMulti = 2,
    }
}

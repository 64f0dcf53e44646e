// Stand-in for FVXCOMCORRELATIONLib, the types of the FAST imaging library's gray-level search
// (an outside COM library that can't be had here).
namespace FVXCOMCORRELATIONLib
{
    /// <summary>Whether a match whose box touches the edge of the inspect area is kept (OK) or dropped (NG).</summary>
    public enum WINDOW_TOUCH_TYPE
    {
        WINDOW_TOUCH_OK = 0,
        WINDOW_TOUCH_NG = 1,
    }
}

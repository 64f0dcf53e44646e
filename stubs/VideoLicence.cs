// Stand-in for the capture library's licence check (outside code that can't be had here).
// No licence exists on this machine: the check always refuses, and nothing makes it pass.
namespace FVXCOMVIDEOLib
{
    public static class VideoLicence
    {
        public static bool IsLicensed()
        {
            return false;
        }
    }
}

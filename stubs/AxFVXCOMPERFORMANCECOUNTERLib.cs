// Stand-in for AxFVXCOMPERFORMANCECOUNTERLib.AxZenlanoPerformanceCounter, the timer control of the
// FAST imaging library (an outside ActiveX control that can't be had here): a Stopwatch.
using System.Diagnostics;

namespace AxFVXCOMPERFORMANCECOUNTERLib
{
    public class AxZenlanoPerformanceCounter : Stubs.AxControl
    {
        private readonly Stopwatch stopwatch = new Stopwatch();

        public void StartCount()
        {
            stopwatch.Restart();
        }

        /// <summary>The milliseconds since StartCount.</summary>
        public void StopCount(out double ms)
        {
            stopwatch.Stop();
            ms = stopwatch.Elapsed.TotalMilliseconds;
        }
    }
}

/*
 * A plain settings holder made of auto-properties. IsFree has no setter and reads the static
 * Settings2.IsFree, so its value is shared by every instance and is not stored per instance.
 */
namespace TimerStopWatch.ViewModels
{
    public class ZennelixSettings
    {
        public bool Vibrate { get; set; }
        public bool Lock { get; set; }
        public bool RunWhenLocked { get; set; }

        public int HR { get; set; }

        public int Min { get; set; }

        public int Sec { get; set; }

        public int Multi { get; set; }

        public bool IsFree 
        { 
            get
            {
                return Settings2.IsFree;
            } 
        }

        public int TrialCount { get; set; }
    }
}

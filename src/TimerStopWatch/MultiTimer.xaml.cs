/*
 * A stopwatch control. Releasing the left button on its grid moves it through start, stop and
 * reset, and a 100 ms DispatcherTimer refreshes CurrentTime, whose change notice drives bindings.
 * The timer is built once in the Loaded handler, so start, stop and SPReset need Loaded to have
 * run first. Each tick works out the display from startTime instead of counting ticks, so a late
 * or skipped tick does not add drift.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using System.ComponentModel;
namespace TimerStopWatch
{
    public partial class MultiTimer : UserControl, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Null until the first Loaded event; start, stop and SPReset all dereference it.
        /// </summary>
        public DispatcherTimer stopwatchTimer;

        /// <summary>
        /// The text "00:00.0" is also what start() compares against to choose between resetting and
        /// starting.
        /// </summary>
        private string _CurrentTime = "00:00.0";

        public MultiTimer()
        {
            InitializeComponent();

            this.Loaded += new RoutedEventHandler(MultiTimer_Loaded);
        }

        private void Grid_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            start();
        }

        private void Lock(CheckBox chkPreventLock, CheckBox chkRunLocked)
        {
            BackGroundFunctions.LockingScreen(chkPreventLock, chkRunLocked);
        }

        private void MultiTimer_Loaded(object sender, RoutedEventArgs e)
        {
            // Loaded comes again after navigation; the timer made the first time keeps running.
            if (stopwatchTimer != null)
            {
                return;
            }
            stopwatchTimer = new DispatcherTimer();
            // Ten ticks a second matches the single tenths digit shown.
            stopwatchTimer.Interval = new TimeSpan(0, 0, 0, 0, 100);
            stopwatchTimer.Tick += new EventHandler(stopwatchTimer_Tick);
            SPReset();
        }

        protected void RaisePropertyChanged(string name)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(name));
        }

        public void SPReset()
        {
            stopwatchTimer.Stop();

            CurrentTime = "00:00.0";
        }

        /// <summary>
        /// This is a three-way toggle. If the timer is running, it stops and the time stays on
        /// screen. If it is stopped with a nonzero time, it resets to 00:00.0. If it is stopped at
        /// zero, it records startTime and starts ticking. A full run, stop and clear therefore
        /// takes three presses.
        /// </summary>
        public void start()
        {
            if (stopwatchTimer.IsEnabled == true)
            {
                stopwatchTimer.Stop();
            }
            else
            {
                if (CurrentTime != "00:00.0")
                {
                    SPReset();
                }
                else
                {
                    SPReset();
                    // startTime is set before Start because every tick reads startTime.Value.
                    startTime = System.DateTime.Now;

                    stopwatchTimer.Start();
                }
            }
        }

        internal DateTime? startTime { get; set; }

        public void stop()
        {
            stopwatchTimer.Stop();
        }

        private void stopwatchTimer_Tick(object sender, EventArgs e)
        {
            // Milliseconds (0–999) divided by 100 gives the tenths digit 0–9; 2.47 s elapsed gives
            // 4.
            int iSM = DateTime.Now.Subtract(startTime.Value).Milliseconds / 100;
            string sSM = iSM.ToString();

            // Seconds and minutes are padded to two digits: 7 becomes "07", 42 stays "42".
            string sS = (DateTime.Now.Subtract(startTime.Value).Seconds.ToString().Length == 1) ? "0" + DateTime.Now.Subtract(startTime.Value).Seconds.ToString() : DateTime.Now.Subtract(startTime.Value).Seconds.ToString();
            string sM = (DateTime.Now.Subtract(startTime.Value).Minutes.ToString().Length == 1) ? "0" + DateTime.Now.Subtract(startTime.Value).Minutes.ToString() : DateTime.Now.Subtract(startTime.Value).Minutes.ToString();

            int hours = DateTime.Now.Subtract(startTime.Value).Hours;

            // Hours are folded into minutes: for 1 h 5 m 7.3 s elapsed, sM "05" becomes 65 and the
            // display reads 65:07.3.
            if (hours > 0)
            {
                sM = ((hours * 60) + Convert.ToInt32(sM)).ToString();
            }

            CurrentTime = sM + ":" + sS + "." + sSM;
        }

        /// <summary>
        /// 显示当前时间
        /// </summary>
        public string CurrentTime
        {
            get
            {
                return _CurrentTime;
            }
            set
            {
                _CurrentTime = value;

                RaisePropertyChanged("CurrentTime");
            }
        }
    }
}

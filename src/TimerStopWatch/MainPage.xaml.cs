/*
 * Drives a countdown timer and a stopwatch shown as scrolling wheels. On each pivot item's first
 * load, the wheels' ScrollViewers are taken from the visual tree and their TimerSeter behaviors
 * are fetched, so Reset, ResetMulti and SPReset must run there before any tick uses Th, Tm, TS or
 * the stopwatch setters. A one-second DispatcherTimer counts down from the wall-clock start time,
 * and a 100 ms one shows elapsed time. Wheel indices are reversed: index 12, 59, 59 means zero
 * time. App reads and writes HR, Min, Sec, Multi, TrialCount and the checkboxes, and toggles
 * PauseTimer.
 */
using System;
using System.ComponentModel;
using System.Windows;
using Microsoft.Phone.Shell;
using Microsoft.Phone.Controls;
using TimerStopWatch.ViewModels;
using System.Windows.Media;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Animation;
using System.Threading;
using System.Windows.Threading;
using System.Windows.Interactivity;
using System.IO.IsolatedStorage;
using TimerStopWatch.language;
using Microsoft.Devices;
using System.Xml.Serialization;
using Microsoft.Phone.Marketplace;
using Microsoft.Phone.Tasks;

namespace TimerStopWatch
{
    public partial class MainPage : PhoneApplicationPage
    {
        private ScrollViewer _HR;
        private ScrollViewer _Min;
        private ScrollViewer _multi;
        private ScrollViewer _Sec;
        private ScrollViewer _SPmillSec;
        private ScrollViewer _SPMin;
        private ScrollViewer _SPSec;
        private XNAPlayMusic music;
        /// <summary>
        /// Set only just before the stopwatch starts and cleared by SPReset. stopwatchTimer_Tick
        /// reads its Value, so the timer must not run while it is null.
        /// </summary>
        public DateTime? startTime { get; set; }
        private bool StartAll;
        public DateTime TimerStartTime { get; set; }
        private TimerData timerData;
        private TimerSeter TmillSP;
        private TimerSeter TmSP;
        private TimerSeter TSSP;

        internal TimerSeter Th;
        internal TimerSeter Tm;
        internal TimerSeter TS;
        internal TimerSeter _mul;
        internal DispatcherTimer stopwatchTimer;
        internal DispatcherTimer timer;


        // Constructor
        public MainPage()
        {
            InitializeComponent();
            this.timerData = new TimerData();

            DataContext = timerData;
            // The countdown ticks once a second, but each tick recomputes from TimerStartTime
            // rather than counting ticks.
            this.timer = new DispatcherTimer();
            this.timer.Interval = new TimeSpan(0, 0, 0, 1);
            this.timer.Tick += new EventHandler(this.timer_Tick);

            this.stopwatchTimer = new DispatcherTimer();
            // The stopwatch ticks every 100 ms to match its tenths wheel.
            this.stopwatchTimer.Interval = new TimeSpan(0, 0, 0, 0, 100);
            this.stopwatchTimer.Tick += new EventHandler(this.stopwatchTimer_Tick);
            music = new XNAPlayMusic();
            music.Load();
        }

        /// <summary>
        /// The sender is the selected index as a boxed int. It is handed to the view model and also
        /// kept in Multi, which App saves.
        /// </summary>
        void _mul_SelectedIndexEvent(object sender, EventArgs e)
        {
            (DataContext as TimerData).AddMutiClass((int)sender);
            Multi = (int)sender;
        }


        private void borderListbox_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
        }

        private void btnbuy_Click(object sender, RoutedEventArgs e)
        {
            BackGroundFunctions.Buy();
        }

        private void btnDismiss_Click(object sender, RoutedEventArgs e)
        {
            Dismiss();
        }

        private void btnreset_Click(object sender, RoutedEventArgs e)
        {
            Reset(false);
        }

        /// <summary>
        /// Starts the countdown from the wheels; CountdownTime is the set time, in the wheels'
        /// encoding that timer_Tick reads back.
        /// </summary>
        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            // CheckTrial may show the purchase prompt and refuse the start.
            if (CheckTrial())
            {
                Lock();
                HR = Th.SelectedIndex;
                Min = Tm.SelectedIndex;
                Sec = TS.SelectedIndex;
                // Turns wheel indices into a duration. For example, indices HR 10, Min 54 and Sec
                // 29 give 2:05:30. The indices are also kept in HR, Min and Sec so Reset and
                // Dismiss can put the wheels back.
                CountdownTime = new TimeSpan(12 - HR, 59 - Min, 59 - Sec);
                TimerStartTime = DateTime.Now;
                this.timer.Start();
            }
        }

        private void btnspReset_Click(object sender, RoutedEventArgs e)
        {
            SPReset();
        }





        private void btnspStart_Click(object sender, RoutedEventArgs e)
        {
            if (CheckTrial())
            {
                Lock();
                // Pressing while running only stops the timer, so the wheels keep showing the
                // elapsed time.
                if (this.stopwatchTimer.IsEnabled)
                {
                    this.stopwatchTimer.Stop();
                    VisualStateManager.GoToState(this, "SpStop", true);
                    btnspStart.Content = AppResources.Start;

                }
                else
                {
                    // A new start always begins from zero. SPReset must run before startTime is
                    // set, because it clears startTime.
                    SPReset();
                    this.startTime = DateTime.Now;

                    this.stopwatchTimer.Start();
                    VisualStateManager.GoToState(this, "SpStart", true);
                    btnspStart.Content = AppResources.Stop;


                }
            }
        }

        /// <summary>
        /// Trial mode only. The count rises by one on each allowed start and is checked before
        /// rising. With a limit of 5, counts 0 through 5 pass, so six starts are allowed and the
        /// seventh shows the prompt and returns false.
        /// </summary>
        private bool CheckTrial()
        {
            if (BackGroundFunctions.IsTrial() && TrialCount > Settings2.TrialCount)
            {
                MessageBoxResult result = MessageBox.Show(AppResources.TrialOver, "Zaltevan Timer", MessageBoxButton.OKCancel);
                if (result == MessageBoxResult.OK)
                {
                    BackGroundFunctions.Buy();
                }
                return false;

            }
            if (BackGroundFunctions.IsTrial())
            {
                TrialCount++;
            }
            return true;
        }
        /// <summary>
        /// Closes the alarm panel and returns the wheels to the set time stored by btnStart_Click.
        /// A new player is created and loaded after the alarm stops.
        /// </summary>
        private void Dismiss()
        {
            DismissOpen = false;
            music.alarmStop();
            VisualStateManager.GoToState(this, "FlipClose", true);
            Tm.SetPos(Min, 0);
            TS.SetPos(Sec, 0);
            Th.SetPos(HR, 0);
            BackGroundFunctions.VibrateStop();
            music = new XNAPlayMusic();
            music.Load();

        }

        private void Grid_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {

        }

        private void HyperlinkButton_Click(object sender, RoutedEventArgs e)
        {


        }
        private void Lock()
        {
            BackGroundFunctions.LockingScreen(this.chkPreventLock, this.chkRunLocked);
        }

        private void MultiTimer_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {

        }

        private void MultiTimer_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {

        }

        protected override void OnBackKeyPress(CancelEventArgs e)

        {

            // While the alarm panel is open, Back dismisses it and the page stays.
            if (DismissOpen == true)
            {
                Dismiss();
                e.Cancel = true;
                return;
            }
            base.OnBackKeyPress(e);

        }

        private void Pivot_LoadedPivotItem(object sender, PivotItemEventArgs e)
        {
            // Each wheel set is looked up once. The null checks keep later pivot visits from
            // fetching the behaviors again.
            if (e.Item.Header.ToString() == "Timer")
            {
                if (_HR == null)
                {
                    _HR = VisualTreeHelper.GetChild(lbHR, 0) as ScrollViewer;
                    _Min = VisualTreeHelper.GetChild(lbMin, 0) as ScrollViewer;
                    _Sec = VisualTreeHelper.GetChild(lbSec, 0) as ScrollViewer;
                    // Load is true here, so the wheels show HR, Min and Sec as restored by App.
                    Reset(true);
                }
            }
            else if (e.Item.Header.ToString() == "Multi-Timer")
            {
                if (this._multi == null)
                {
                    ResetMulti(true);
                }
            }
            else if (e.Item.Header.ToString() == "秒表")
            {
                if (_SPmillSec == null)
                {
                    _SPmillSec = VisualTreeHelper.GetChild(SPMillSec, 0) as ScrollViewer;
                    _SPMin = VisualTreeHelper.GetChild(SPMin, 0) as ScrollViewer;
                    _SPSec = VisualTreeHelper.GetChild(SPSec, 0) as ScrollViewer;
                    SPReset();
                }
            }


        }

        private void PlayAlarm()
        {
            music.alarmStart();
        }
        /// <summary>
        /// While the countdown runs, it stops and the wheels return to the set time. Otherwise the
        /// behaviors are fetched, which needs _Sec, _Min and _HR already set, and the wheels go to
        /// the saved values when Load is true. When Load is false they go to 12, 59, 59, which is
        /// zero time.
        /// </summary>
        private void Reset(bool Load)
        {
            if (this.timer.IsEnabled)
            {
                this.timer.Stop();
                TS.SetPos(Sec, 0);
                Tm.SetPos(Min, 0);
                Th.SetPos(HR, 0);
                VisualStateManager.GoToState(this, "Stopped", true);
            }
            else
            {
                VisualStateManager.GoToState(this, "Stopped", true);
                // Assumes the first behavior attached to each ScrollViewer is a TimerSeter.
                TS = Interaction.GetBehaviors(_Sec)[0] as TimerSeter;
                Tm = Interaction.GetBehaviors(_Min)[0] as TimerSeter;
                Th = Interaction.GetBehaviors(_HR)[0] as TimerSeter;
                if (Load)
                {
                    TS.SetPos(Sec, 0);
                    Tm.SetPos(Min, 0);
                    Th.SetPos(HR, 0);
                }
                else
                {
                    TS.SetPos(59, 0);
                    Tm.SetPos(59, 0);
                    Th.SetPos(12, 0);
                }

            }
        }
        private void ResetMulti(bool Load)
        {
            _multi = VisualTreeHelper.GetChild(lbMulti, 0) as ScrollViewer;
            _mul = Interaction.GetBehaviors(_multi)[0] as TimerSeter;
            // ResetMulti only runs while _multi is null, so this handler is attached once.
            _mul.SelectedIndexEvent += _mul_SelectedIndexEvent;
            if (Load)
            {
                _mul.SetPos(Multi, 0);
            }
        }

        /// <summary>
        /// Stops the stopwatch and puts the wheels on their zero positions: 59 seconds, 99 minutes
        /// and 9 tenths, matching the reversed indices that stopwatchTimer_Tick computes.
        /// </summary>
        private void SPReset()
        {
            this.stopwatchTimer.Stop();
            this.startTime = null;
            VisualStateManager.GoToState(this, "SpStop", true);

            TSSP = Interaction.GetBehaviors(_SPSec)[0] as TimerSeter;
            TSSP.SetPos(59, 2);

            TmSP = Interaction.GetBehaviors(_SPMin)[0] as TimerSeter;
            TmSP.SetPos(99, 2);

            TmillSP = Interaction.GetBehaviors(_SPmillSec)[0] as TimerSeter;
            TmillSP.SetPos(9, 0);
        }
        private void stopwatchTimer_Tick(object sender, EventArgs e)
        {
            int tenths, minutesIndex, hours;

            // Integer division truncates the milliseconds to tenths, 0 to 9.
            tenths = DateTime.Now.Subtract(this.startTime.Value).Milliseconds / 100;

            // A tenths value of 0 means the digit has wrapped, so the tenths wheel's Reset flag is
            // set before it moves.
            if (tenths == 0)
            {
                TmillSP.Reset = true;
            }
            TmillSP.SetPos(9 - tenths, 0);


            // For example, after 1:05:12.345 the tenths index is 9 - 3 = 6, the seconds index is
            // 59 - 12 = 47, and hours are folded into minutes below, giving 99 - (5 + 60) = 34.
            TSSP.SetPos(59 - DateTime.Now.Subtract(startTime.Value).Seconds, 0);
            minutesIndex = 99 - DateTime.Now.Subtract(startTime.Value).Minutes;
            hours = DateTime.Now.Subtract(startTime.Value).Hours;
            if (hours > 0)
            {
                minutesIndex = 99 - (DateTime.Now.Subtract(startTime.Value).Minutes + (hours * 60));
            }
            TmSP.SetPos(minutesIndex, 0);

            // The minute wheel reaching index 0 corresponds to 99 elapsed minutes, the end of the
            // wheel, so the stopwatch stops itself.
            if (TmSP.SelectedIndex == 0)
            {
                this.stopwatchTimer.Stop();
                VisualStateManager.GoToState(this, "SpStop", true);
                btnspStart.Content = AppResources.Start;
            }

        }



        /// <summary>
        /// Counts down from the value in CountdownTime by wall-clock difference rather than tick
        /// counts, so a late or skipped tick does not lose time.
        /// </summary>
        private void timer_Tick(object sender, EventArgs e)
        {

            TimeSpan timerTime = DateTime.Now.Subtract(TimerStartTime);
            // Each value is remaining time mapped back to a wheel index. With CountdownTime
            // 2:05:30 and 65 seconds elapsed, 2:04:25 remain, giving Sec 34, Min 55 and Hour 10.
            int numSecond = 59 - CountdownTime.Subtract(timerTime).Seconds;
            int numMinutes = 59 - CountdownTime.Subtract(timerTime).Minutes;
            int numHour = 12 - CountdownTime.Subtract(timerTime).Hours;

            // While App has set PauseTimer, the wheels stay still, but the alarm test below still
            // runs.
            if (!PauseTimer)
            {
                TS.SetPos(numSecond, 0);
                Tm.SetPos(numMinutes, 0);
                Th.SetPos(numHour, 0);
            }
            // Index 12/59/59 is the list's zero position, reached when CountdownTime minus elapsed
            // time is zero; at that point the alarm fires once, because the timer is stopped.
            if (numHour == 12 && numMinutes == 59 && numSecond >= 59)
            {
                // The >= also catches a tick that lands just past zero. With one second over,
                // remaining Seconds is -1, so numSecond is 60 while minutes and hours still map to
                // 59 and 12.
                this.timer.Stop();
                Vibrate();
                DismissOpen = true;
                VisualStateManager.GoToState(this, "Stopped", true);
                VisualStateManager.GoToState(this, "FlipOpen", true);

            }
        }
        /// <summary>
        /// Plays the alarm sound, and also vibrates when the vibrate checkbox is ticked.
        /// </summary>
        private void Vibrate()
        {
            PlayAlarm();
            BackGroundFunctions.Vibrate(chkVibrate);
        }

        /// <summary>
        /// True while the alarm panel is shown. Back-key handling and Dismiss use it.
        /// </summary>
        public bool DismissOpen { get; set; }
        public int HR { get; set; }
        public int Min { get; set; }
        public int Multi { get; set; }
        public bool PauseTimer { get; set; }
        public int Sec { get; set; }
        /// <summary>
        /// The duration set at start, derived from the wheel indices in btnStart_Click.
        /// </summary>
        public TimeSpan CountdownTime { get; set; }

        /// <summary>
        /// Starts allowed in trial mode so far. App saves it and restores it.
        /// </summary>
        public int TrialCount { get; set; }
    }
}

/*
 * A behavior that makes a ScrollViewer snap to rows 90 units tall and reports the chosen row.
 * After a mouse release or a finished manipulation, settleTimer polls the offset every 100 ms.
 * Once two polls see the same offset, GetPos rounds it to the nearest row and sets SelectedIndex,
 * and setterTimer eases toward that row. SetPos starts the same easing from code. Each easing step
 * writes the VerticalOffset dependency property, whose change callback scrolls the viewer. On
 * arrival, the parent ListBox selection is updated.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Media;
using System.Windows.Threading;

namespace TimerStopWatch
{
    public class TimerSeter : Behavior<ScrollViewer>
    {
        /// <summary>
        /// Stays -1 until GetPos or SetPos picks a row.
        /// </summary>
        public static readonly DependencyProperty SelectedIndexProperty =
    DependencyProperty.Register("SelectedIndex", typeof(int), typeof(TimerSeter), new PropertyMetadata(-1));

        /// <summary>
        /// Assigning this property is how the behavior moves the viewer, because the viewer's own
        /// offset only changes through ScrollToVerticalOffset, which the callback calls.
        /// </summary>
        public static readonly DependencyProperty VerticalOffsetProperty = DependencyProperty.Register(
    "VerticalOffset", typeof(double), typeof(TimerSeter), new PropertyMetadata(new PropertyChangedCallback(setter)));

        /// <summary>
        /// Raised only for the viewer named "SCMulti", with the boxed SelectedIndex passed as
        /// sender.
        /// </summary>
        public event EventHandler<EventArgs> SelectedIndexEvent;
        public DispatcherTimer setterTimer;
        /// <summary>
        /// Polls every 100 ms to detect when scrolling has come to rest.
        /// </summary>
        private DispatcherTimer settleTimer;

        private void AssociatedObject_ManipulationStarted(object sender, ManipulationStartedEventArgs e)
        {
            // Starts polling when a manipulation begins, unless polling is already running.
            if (settleTimer.IsEnabled == false)
            {
                settleTimer.Start();
            }
        }

        private void AssociatedObject_ManipulationCompleted(object sender, ManipulationCompletedEventArgs e)
        {
            // Stop then Start restarts the 100 ms interval, so the first poll comes a full
            // interval after release.
            settleTimer.Stop();
            settleTimer.Start();
        }

        private void AssociatedObject_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Capturing the mouse makes the button-up event arrive even if the pointer leaves the
            // viewer. Stopping both timers keeps easing from fighting the user's drag.
            AssociatedObject.CaptureMouse();
            setterTimer.Stop();
            settleTimer.Stop();
        }

        private void AssociatedObject_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            AssociatedObject.ReleaseMouseCapture();
            settleTimer.Stop();
            settleTimer.Start();
        }

        /// <summary>
        /// The event is passed in as a parameter and is null when nothing has subscribed.
        /// </summary>
        private void callEvents(EventHandler<EventArgs> SelectedIndexEvent)
        {
            if (SelectedIndexEvent != null)
            {
                SelectedIndexEvent(SelectedIndex, new EventArgs());
            }
        }

        /// <summary>
        /// Holds the offset as a string; settleTimer_Tick treats two equal strings in a row as
        /// scrolling having stopped.
        /// </summary>
        public string lastTickOffset { get; set; }

        private double GetPos(double Pos)
        {
            // Rounds to the nearest row. An offset of 226.4 rounds to 226, and 226/90 = 2.51 gives
            // row 3 and target 270. Exact halves round to even, so 225 gives 2.5, which becomes
            // row 2.
            int row = Convert.ToInt32(Math.Round(Math.Round(Pos) / 90));

            SelectedIndex = row;
            return row * 90;
        }

        /// <summary>
        /// When true, the next setterTimer tick jumps straight to setterPos and clears this flag.
        /// </summary>
        public bool Reset { get; set; }

        protected override void OnAttached()
        {
            settleTimer = new DispatcherTimer();
            settleTimer.Interval = new TimeSpan(0, 0, 0, 0, 100);
            settleTimer.Tick += new EventHandler(settleTimer_Tick);

            setterTimer = new DispatcherTimer();
            setterTimer.Interval = new TimeSpan(0, 0, 0, 0, 8);
            setterTimer.Tick += new EventHandler(setterTimer_Tick);

            AssociatedObject.MouseLeftButtonDown += new MouseButtonEventHandler(AssociatedObject_MouseLeftButtonDown);
            AssociatedObject.MouseLeftButtonUp += new MouseButtonEventHandler(AssociatedObject_MouseLeftButtonUp);
            AssociatedObject.ManipulationStarted += new EventHandler<ManipulationStartedEventArgs>(AssociatedObject_ManipulationStarted);
            AssociatedObject.ManipulationCompleted += new EventHandler<ManipulationCompletedEventArgs>(AssociatedObject_ManipulationCompleted);
            base.OnAttached();
        }

        protected override void OnDetaching()
        {
            settleTimer.Stop();
            setterTimer.Stop();
            AssociatedObject.MouseLeftButtonDown -= new MouseButtonEventHandler(AssociatedObject_MouseLeftButtonDown);
            AssociatedObject.MouseLeftButtonUp -= new MouseButtonEventHandler(AssociatedObject_MouseLeftButtonUp);
            AssociatedObject.ManipulationStarted -= new EventHandler<ManipulationStartedEventArgs>(AssociatedObject_ManipulationStarted);
            AssociatedObject.ManipulationCompleted -= new EventHandler<ManipulationCompletedEventArgs>(AssociatedObject_ManipulationCompleted);
            base.OnDetaching();
        }

        public int SelectedIndex
        {
            get { return (int)GetValue(SelectedIndexProperty); }
            set { SetValue(SelectedIndexProperty, value); }
        }

        /// <summary>
        /// The target is Pos rows down plus a raw offset; Pos 3 with offset 10 aims at 280.
        /// </summary>
        public void SetPos(int Pos, int offset)
        {
            SelectedIndex = Pos;
            setterPos = Pos * 90 + offset;
            setterTimer.Start();
        }

        public double setterPos { get; set; }

        /// <summary>
        /// This callback is static, so it finds the behavior through sender and scrolls that
        /// behavior's viewer.
        /// </summary>
        private static void setter(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            (sender as TimerSeter).AssociatedObject.ScrollToVerticalOffset(
                Convert.ToDouble(e.NewValue));
        }

        private void setterTimer_Tick(object sender, EventArgs e)
        {
            // The four comparisons together mean the offset is within 0.5 of setterPos. Easing
            // also ends when the viewer sits at its bottom with SelectedIndex 59, or when Reset is
            // set.
            if ((setterPos - AssociatedObject.VerticalOffset <= 0.5 && AssociatedObject.VerticalOffset - setterPos >= -0.5 && setterPos - AssociatedObject.VerticalOffset >= -0.5 && AssociatedObject.VerticalOffset - setterPos <= 0.5)
                || ((AssociatedObject.ScrollableHeight) == AssociatedObject.VerticalOffset) && SelectedIndex == 59 || Reset == true)
            {
                Reset = false;

                setterTimer.Stop();
                // A dependency property skips its callback when the new value equals the old one.
                // The 0.001 nudge makes the next assignment still scroll the viewer.
                if (VerticalOffset == setterPos)
                {
                    VerticalOffset += 0.001;
                }

                VerticalOffset = setterPos;
                DependencyObject parent = VisualTreeHelper.GetParent(AssociatedObject);
                // The viewer named "SCMulti" copies SelectedIndex to the parent ListBox and raises
                // the event. Every other viewer sets SelectedIndex + 1 and raises nothing.
                if (AssociatedObject.Name == "SCMulti")
                {
                    (parent as ListBox).SelectedIndex = SelectedIndex;
                    callEvents(SelectedIndexEvent);
                }
                else
                {
                    (parent as ListBox).SelectedIndex = SelectedIndex + 1;
                }
                return;
            }

            // Each 8 ms tick covers 9% of the remaining gap. From 0 toward 270 the offset goes
            // 24.3, then 46.4, and so on, slowing as it nears the target.
            VerticalOffset = AssociatedObject.VerticalOffset + (setterPos - AssociatedObject.VerticalOffset) * .09;
        }

        private void settleTimer_Tick(object sender, EventArgs e)
        {
            // The first poll of a session compares against whatever offset the previous session
            // left behind.
            if (lastTickOffset == AssociatedObject.VerticalOffset.ToString())
            {
                settleTimer.Stop();
                setterTimer.Stop();
                setterPos = GetPos(AssociatedObject.VerticalOffset);
                setterTimer.Start();
            }

            lastTickOffset = AssociatedObject.VerticalOffset.ToString();
        }

        //fix the scrollview to the this offset.
        public double VerticalOffset
        {
            get { return (double)GetValue(VerticalOffsetProperty); }
            set { SetValue(VerticalOffsetProperty, value); }
        }
    }
}

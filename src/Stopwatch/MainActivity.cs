/*
 * Runs a stopwatch screen where a 1 ms System.Timers.Timer recomputes the elapsed time off the UI
 * thread and posts the formatted text back through RunOnUiThread. The first button switches
 * between running and paused, and the second clears the total while the stopwatch is paused. The
 * total is the current run (now minus startDateTime) plus lastTotalTimeSpan, which banks the time
 * at each stop, so pausing and resuming keeps adding up.
 */
using System;
using System.Timers;
using Android.App;
using Android.OS;
using Android.Runtime;
using Android.Views;
using Android.Widget;

namespace StopWatch
{
    [Activity(Label = "簡易ストップウォッチツール", MainLauncher = true, Icon = "@mipmap/icon")]
    public class MainActivity : Activity
    {
        Timer timer;
        TimeSpan lastTotalTimeSpan;
        TimeSpan totalTimeSpan;
        DateTime startDateTime;
        TextView textView1;
        Button button1;
        Button button2;

        protected override void OnCreate(Bundle bundle)
        {
            base.OnCreate(bundle);

            // Set our view from the "main" layout resource
            SetContentView(Resource.Layout.Main);

            timer = new Timer(1);
            lastTotalTimeSpan = TimeSpan.Zero;
            textView1 = FindViewById<TextView>(Resource.Id.textView1);
            button1 = FindViewById<Button>(Resource.Id.button1);
            button2 = FindViewById<Button>(Resource.Id.button2);

            timer.Elapsed += (sender, e) =>
            {
                // Ticks and taps take turns, so a tap never sees a tick half done.
                lock (timer)
                if (timer.Enabled)
                {
                    // startDateTime is still default only before the first start, so the tick from
                    // the enable at the end of OnCreate shows zero and switches the timer off.
                    if (startDateTime == default(DateTime))
                    {
                        timer.Enabled = false;
                        totalTimeSpan = TimeSpan.Zero;
                    }
                    else
                    {
                        // Example: a run started 5 s ago after 3 s banked gives 8 s.
                        totalTimeSpan = DateTime.Now - startDateTime + lastTotalTimeSpan;
                    }

                    RunOnUiThread(() =>
                    {
                        // Days fold into hours, so 1 day 2 h 3 min shows as 26:03.
                        textView1.Text = String.Format("{0:00}:{1:00}:{2:00}.{3:000}", totalTimeSpan.Days * 24 + totalTimeSpan.Hours, totalTimeSpan.Minutes, totalTimeSpan.Seconds, totalTimeSpan.Milliseconds);
                    });
                }
            };

            button1.Click += (sender, e) =>
            {
                lock (timer)
                if (button1.Text == "スタート")
                {
                    startDateTime = DateTime.Now;
                    timer.Enabled = true;
                    button1.Text = "ストップ";
                    if (button2.Enabled)
                    {
                        button2.Enabled = false;
                    }
                }
                else
                {
                    timer.Enabled = false;
                    // Banks the last computed total, which can trail the true time by up to one
                    // tick.
                    lastTotalTimeSpan = totalTimeSpan;
                    button1.Text = "スタート";
                    button2.Enabled = true;
                }
            };

            button2.Click += (sender, e) =>
            {
                // The next start sets a fresh startDateTime, so clearing the banked time restarts
                // from zero.
                lastTotalTimeSpan = TimeSpan.Zero;
                textView1.Text = "00:00:00.000";
                button2.Enabled = false;
            };

            Window.AddFlags(WindowManagerFlags.KeepScreenOn);

            timer.Enabled = true;
        }

        protected override void OnDestroy()
        {
            timer.Dispose();
            base.OnDestroy();
        }
    }
}

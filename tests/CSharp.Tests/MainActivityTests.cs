using System;
using System.Threading.Tasks;
using Android.App;
using Android.Widget;
using StopWatch;
using Xunit;

// Waits with Task.Delay so that no test holds a pool thread that the activity's timer needs.
public class MainActivityTests
{
    readonly Activity activity;
    readonly TextView display;
    readonly Button startStop;
    readonly Button reset;

    // The first tap comes at once, racing the startup tick that turns the timer off.
    public MainActivityTests()
    {
        activity = Host.LaunchMain();
        display = activity.FindViewById<TextView>(Resource.Id.textView1);
        startStop = activity.FindViewById<Button>(Resource.Id.button1);
        reset = activity.FindViewById<Button>(Resource.Id.button2);
    }

    async Task<TimeSpan> RunFor(int ms)
    {
        startStop.PerformClick();
        await Task.Delay(ms);
        startStop.PerformClick();
        // ParseExact throws unless the display is exactly in hh:mm:ss.fff form, so a badly
        // formatted display fails the test instead of giving a wrong number.
        return TimeSpan.ParseExact(display.Text, @"hh\:mm\:ss\.fff", null);
    }

    [Fact]
    public async Task StartThenStopShowsTheTimeBetweenAndEnablesReset()
    {
        var shown = await RunFor(300);
        Assert.InRange(shown.TotalMilliseconds, 200, 1000);
        Assert.Equal("スタート", startStop.Text);
        Assert.True(reset.Enabled);
    }

    [Fact]
    public async Task SecondStartCarriesOnFromTheStoppedTime()
    {
        var first = await RunFor(300);
        var second = await RunFor(300);
        // The second run starts from the first run's time, so only the difference, about 300 ms,
        // is checked.
        Assert.InRange((second - first).TotalMilliseconds, 200, 1000);
    }

    [Fact]
    public async Task ResetZeroesTheDisplayAndTheCarriedTime()
    {
        await RunFor(500);
        reset.PerformClick();
        Assert.Equal("00:00:00.000", display.Text);
        Assert.False(reset.Enabled);
        Assert.InRange((await RunFor(100)).TotalMilliseconds, 1, 400);
    }

    [Fact]
    public async Task DestroyStopsTheRunningTimer()
    {
        startStop.PerformClick();
        await Task.Delay(100);
        activity.Destroy();
        await Task.Delay(50);
        string shown = display.Text;
        await Task.Delay(200);
        Assert.Equal(shown, display.Text);
    }
}

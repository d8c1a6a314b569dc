// Stand-in host for the Android stand-in: does what the device does for this app and no more.
// It launches the activity marked [Activity(MainLauncher = true)], then reads view ids (button1,
// button2) from standard input as taps and prints the views after each; at the input's end the
// activity is destroyed.
using System;
using System.Linq;
using System.Reflection;
using Android.App;
using Android.Widget;

public static class Host
{
    public static Activity LaunchMain()
    {
        var type = typeof(Host).Assembly.GetTypes()
            .Single(t => t.GetCustomAttribute<ActivityAttribute>()?.MainLauncher == true);
        var activity = (Activity)Activator.CreateInstance(type);
        activity.Create();
        return activity;
    }

    public static void Main()
    {
        var activity = LaunchMain();
        Console.WriteLine(activity.GetType().GetCustomAttribute<ActivityAttribute>().Label);
        Print(activity);
        string line;
        while ((line = Console.ReadLine()) != null)
        {
            var id = activity.ResourceIds("Id").GetField(line.Trim());
            var button = id == null ? null : activity.FindViewById<Button>((int)id.GetValue(null));
            if (button == null)
                Console.WriteLine("no button " + line.Trim());
            else if (button.Enabled)
                button.PerformClick();
            Print(activity);
        }
        activity.Destroy();
    }

    static void Print(Activity activity)
    {
        Activity.OnUiThread(() =>
        {
            foreach (TextView view in activity.Views.Values)
                Console.WriteLine("{0}: {1}{2}", view.Name, view.Text, view.Enabled ? "" : " (disabled)");
        });
    }
}

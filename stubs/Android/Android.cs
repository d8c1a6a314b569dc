// Stand-in for the Android members that MainActivity.cs and Resource.Designer.cs call, so the
// activity runs on .NET here. It is not Android: there is no screen, only views made from the
// layout file and driven by Host.cs.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Xml.Linq;
using Android.OS;
using Android.Views;
using Android.Widget;

namespace Android.App
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ActivityAttribute : Attribute
    {
        public string Label { get; set; }
        public bool MainLauncher { get; set; }
        public string Icon { get; set; }
    }

    public class Activity
    {
        // Android's one UI thread: OnCreate, OnDestroy, taps and RunOnUiThread actions run on it
        // one at a time, in the order they come.
        static readonly BlockingCollection<Action> UiQueue = new BlockingCollection<Action>();
        static readonly Thread UiThread = new Thread(() =>
        {
            foreach (var action in UiQueue.GetConsumingEnumerable())
                action();
        }) { IsBackground = true };

        static Activity()
        {
            UiThread.Start();
        }

        // Runs the action on the UI thread and waits until it is done, as a tap is handled.
        internal static void OnUiThread(Action action)
        {
            var task = new Task(action);
            UiQueue.Add(task.RunSynchronously);
            task.GetAwaiter().GetResult();
        }

        internal readonly Dictionary<int, View> Views = new Dictionary<int, View>();

        public Window Window { get; } = new Window();

        protected virtual void OnCreate(Bundle savedInstanceState)
        {
        }

        protected virtual void OnDestroy()
        {
        }

        internal void Create()
        {
            OnUiThread(() => OnCreate(null));
        }

        // What the device does when the activity goes, e.g. to be made anew on rotation.
        internal void Destroy()
        {
            OnUiThread(OnDestroy);
        }

        // The app's Resource class (beside the activity) names each id; aapt would have made it.
        internal Type ResourceIds(string kind)
        {
            return GetType().Assembly.GetType(GetType().Namespace + ".Resource+" + kind);
        }

        public void SetContentView(int layoutResID)
        {
            string layout = ResourceIds("Layout").GetFields().First(f => (int)f.GetValue(null) == layoutResID).Name;
            XNamespace android = "http://schemas.android.com/apk/res/android";
            var file = XDocument.Load(Path.Combine(AppContext.BaseDirectory, "Resources", "layout", layout + ".axml"));
            Views.Clear();
            foreach (var element in file.Descendants().Where(e => e.Attribute(android + "id") != null))
            {
                string name = ((string)element.Attribute(android + "id")).Split('/')[1];
                var view = element.Name.LocalName == "Button" ? new Button() : new TextView();
                view.Name = name;
                view.Text = (string)element.Attribute(android + "text");
                Views[(int)ResourceIds("Id").GetField(name).GetValue(null)] = view;
            }
        }

        public T FindViewById<T>(int id) where T : View
        {
            View view;
            return Views.TryGetValue(id, out view) ? (T)view : null;
        }

        // Runs the action at once on the UI thread; from any other thread it is queued.
        public void RunOnUiThread(Action action)
        {
            if (Thread.CurrentThread == UiThread)
                action();
            else
                UiQueue.Add(action);
        }
    }
}

namespace Android.OS
{
    public class Bundle
    {
    }
}

namespace Android.Runtime
{
    public static class ResourceIdManager
    {
        // The ids in Resource.Designer.cs keep their values here.
        public static void UpdateIdValues()
        {
        }
    }
}

namespace Android.Views
{
    [Flags]
    public enum WindowManagerFlags
    {
        KeepScreenOn = 0x80,
    }

    public class Window
    {
        internal WindowManagerFlags Flags { get; private set; }

        public void AddFlags(WindowManagerFlags flags)
        {
            Flags |= flags;
        }
    }

    public class View
    {
        internal string Name { get; set; }

        public bool Enabled { get; set; } = true;
    }
}

namespace Android.Widget
{
    public class TextView : View
    {
        public string Text { get; set; }
    }

    public class Button : TextView
    {
        public event EventHandler Click;

        public bool PerformClick()
        {
            App.Activity.OnUiThread(() => Click?.Invoke(this, EventArgs.Empty));
            return true;
        }
    }
}

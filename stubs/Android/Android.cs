// Stand-in for the Android members that MainActivity.cs and Resource.Designer.cs call, so the
// activity runs on .NET here. It is not Android: there is no screen, only views made from the
// layout file and driven by Host.cs.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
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
        // Taps and RunOnUiThread actions run one at a time, as on Android's one UI thread.
        internal static readonly object UiLock = new object();

        internal readonly Dictionary<int, View> Views = new Dictionary<int, View>();

        public Window Window { get; } = new Window();

        protected virtual void OnCreate(Bundle savedInstanceState)
        {
        }

        internal void Create()
        {
            lock (UiLock)
            {
                OnCreate(null);
            }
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

        public void RunOnUiThread(Action action)
        {
            lock (UiLock)
            {
                action();
            }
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
            lock (App.Activity.UiLock)
            {
                Click?.Invoke(this, EventArgs.Empty);
            }
            return true;
        }
    }
}

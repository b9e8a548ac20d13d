// Stand-in for the Android host (Mono.Android): only the members the app calls. An activity's
// layout is read from the app's Resources/layout files, embedded in its assembly, and its ids are
// the app's Resource constants, so a missing layout or view fails here as on a device.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Android.Content;
using Android.OS;
using Android.Views;
using Android.Widget;

namespace Android.Content
{
    public class Context
    {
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
    public enum JniHandleOwnership
    {
        DoNotTransfer
    }

    public static class ResourceIdManager
    {
        /// <summary>
        /// Does nothing; SetContentView reads ids straight from the app's Resource constants.
        /// </summary>
        public static void UpdateIdValues()
        {
        }
    }
}

namespace Android.Util
{
    /// <summary>The app only names this namespace.</summary>
    public static class Log
    {
    }
}

namespace Android.App
{
    public class Application : Context
    {
        public Application()
        {
        }

        /// <summary>The constructor the host calls for the class marked [Application].</summary>
        public Application(IntPtr javaReference, Android.Runtime.JniHandleOwnership transfer)
        {
        }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ApplicationAttribute : Attribute
    {
    }

    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ActivityAttribute : Attribute
    {
        public string Label { get; set; }
        public bool MainLauncher { get; set; }
        public string Icon { get; set; }
    }

    public class Activity : Context
    {
        /// <summary>The activity on the screen: the last one started.</summary>
        internal static Activity Current;

        internal readonly List<View> Views = new List<View>();

        /// <summary>
        /// Current is set before OnCreate runs, so a SetContentView in OnCreate fills this
        /// activity's views, and a StartActivity from OnCreate replaces it as the screen.
        /// </summary>
        internal static void Start(Type type)
        {
            var activity = (Activity)Activator.CreateInstance(type);
            Current = activity;
            activity.OnCreate(null);
        }

        protected virtual void OnCreate(Bundle savedInstanceState)
        {
        }

        public void StartActivity(Type type)
        {
            // No back stack is kept: the new activity simply becomes Current and the previous one
            // can no longer be reached.
            Start(type);
        }

        public void SetContentView(int layoutResID)
        {
            Assembly app = GetType().Assembly;
            // Single throws unless the app has exactly one top-level type named Resource.
            Type resource = app.GetTypes().Single(t => t.Name == "Resource" && !t.IsNested);
            // The layout id is mapped back to its constant's name; for example, an id equal to
            // Resource.Layout.Main gives Main, and the stream Resources.layout.Main.axml.
            string layout = resource.GetNestedType("Layout").GetFields().Single(f => (int)f.GetRawConstantValue() == layoutResID).Name;
            XNamespace android = "http://schemas.android.com/apk/res/android";
            // A missing resource gives a null stream, and XDocument.Load then throws.
            using (var stream = app.GetManifestResourceStream("Resources.layout." + layout + ".axml"))
            {
                // Clearing first makes each SetContentView replace the previous layout's views
                // instead of adding to them.
                Views.Clear();
                foreach (XElement element in XDocument.Load(stream).Descendants())
                {
                    string id = (string)element.Attribute(android + "id");
                    // Elements with no android:id, such as layout containers, are skipped at any
                    // depth and cannot be found later.
                    if (id == null)
                        continue;
                    // Tags other than Button, EditText and TextView become plain Views that carry
                    // no Text.
                    View view = element.Name.LocalName == "Button" ? new Button()
                        : element.Name.LocalName == "EditText" ? new EditText()
                        : element.Name.LocalName == "TextView" ? new TextView() : new View();
                    // "@+id/txtLoc" gives the name txtLoc; with no slash IndexOf returns -1 and
                    // the whole string is kept.
                    view.Name = id.Substring(id.IndexOf('/') + 1);
                    // An id name with no matching Resource.Id constant makes GetField return null,
                    // and this line then throws.
                    view.Id = (int)resource.GetNestedType("Id").GetField(view.Name).GetRawConstantValue();
                    if (view is TextView text)
                        text.Text = (string)element.Attribute(android + "text") ?? "";
                    Views.Add(view);
                }
            }
        }

        public T FindViewById<T>(int id) where T : View
        {
            // Gives null when no view has the id or when that view is not a T.
            return Views.FirstOrDefault(v => v.Id == id) as T;
        }
    }
}

namespace Android.Views
{
    public class View
    {
        public int Id { get; internal set; }

        /// <summary>The name the layout gives the view's id.</summary>
        internal string Name;

        public event EventHandler Click;

        internal void PerformClick()
        {
            // Handlers run at once on the calling thread; with no handler nothing happens.
            Click?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace Android.Widget
{
    public class TextView : View
    {
        public string Text { get; set; } = "";
    }

    public class EditText : TextView
    {
    }

    public class Button : TextView
    {
    }

    public enum ToastLength
    {
        Short,
        Long
    }

    public class Toast
    {
        /// <summary>Toasts shown and not yet read by the host.</summary>
        internal static readonly List<string> Shown = new List<string>();

        private string text;

        public static Toast MakeText(Context context, string text, ToastLength duration)
        {
            // The context and duration are dropped; only the text is kept.
            return new Toast { text = text };
        }

        public void Show()
        {
            // Only Show records a toast, not MakeText. The lock matches the one Device.Toasts
            // takes while it reads and clears the list.
            lock (Shown)
                Shown.Add(text);
        }
    }
}

// Stand-in for an Android device: it does the host's part and no more. It creates the app's
// Application subclass marked [Application] through its handle constructor, starts the activity
// marked MainLauncher, shows the screen and the toasts, and runs taps and typing on one UI thread
// whose looper lets an async handler finish.
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using Android.App;
using Android.Runtime;
using Android.Views;
using Android.Widget;

public class Device
{
    private readonly Looper looper = new Looper();

    public Device(Assembly app)
    {
        Type[] types = app.GetTypes();
        Toasts();
        Run(() =>
        {
            Activator.CreateInstance(types.Single(t => t.GetCustomAttribute<ApplicationAttribute>() != null),
                IntPtr.Zero, JniHandleOwnership.DoNotTransfer);
            Activity.Start(types.Single(t => t.GetCustomAttribute<ActivityAttribute>()?.MainLauncher == true));
        });
    }

    public Activity Screen => Activity.Current;

    /// <summary>Taps the view whose layout id has that name.</summary>
    public void Tap(string id) => Run(() => View(id).PerformClick());

    /// <summary>Types the text into the view whose layout id has that name.</summary>
    public void Type(string id, string text) => Run(() => ((TextView)View(id)).Text = text);

    public T View<T>(string id) where T : View => (T)View(id);

    private View View(string id) => Screen.Views.Single(v => v.Name == id);

    /// <summary>The toasts shown since the last call.</summary>
    public string[] Toasts()
    {
        lock (Toast.Shown)
        {
            string[] shown = Toast.Shown.ToArray();
            Toast.Shown.Clear();
            return shown;
        }
    }

    /// <summary>The current screen: its label, then each view's id and text, then the toasts.</summary>
    public string Show()
    {
        var screen = new StringBuilder("== " + Screen.GetType().GetCustomAttribute<ActivityAttribute>().Label + Environment.NewLine);
        foreach (View view in Screen.Views)
            screen.AppendLine("  " + view.Name + ": " + (view as TextView)?.Text);
        foreach (string toast in Toasts())
            screen.AppendLine("  (toast) " + toast);
        return screen.ToString();
    }

    private void Run(Action action)
    {
        SynchronizationContext previous = SynchronizationContext.Current;
        SynchronizationContext.SetSynchronizationContext(looper);
        try
        {
            looper.Post(_ => action(), null);
            looper.RunUntilIdle();
        }
        finally
        {
            SynchronizationContext.SetSynchronizationContext(previous);
        }
    }

    /// <summary>
    /// The UI thread's message queue: posted work runs on the thread that pumps it, and pumping
    /// goes on while an async void handler is still running.
    /// </summary>
    private class Looper : SynchronizationContext
    {
        private readonly BlockingCollection<Action> queue = new BlockingCollection<Action>();
        private int running;

        public override void Post(SendOrPostCallback d, object state) => queue.Add(() => d(state));

        public override void Send(SendOrPostCallback d, object state) => d(state);

        public override void OperationStarted() => Interlocked.Increment(ref running);

        public override void OperationCompleted()
        {
            Interlocked.Decrement(ref running);
            queue.Add(() => { });
        }

        public void RunUntilIdle()
        {
            while (queue.Count > 0 || Volatile.Read(ref running) > 0)
                queue.Take()();
        }
    }

    /// <summary>Starts the app in the given assembly; each input line is a tap (an id) or typing (id=text).</summary>
    public static void Main(string[] args)
    {
        var device = new Device(Assembly.LoadFrom(Path.GetFullPath(args[0])));
        Console.Write(device.Show());
        string line;
        while ((line = Console.ReadLine()) != null)
        {
            int equals = line.IndexOf('=');
            if (equals < 0)
                device.Tap(line.Trim());
            else
                device.Type(line.Substring(0, equals).Trim(), line.Substring(equals + 1));
            Console.Write(device.Show());
        }
    }
}

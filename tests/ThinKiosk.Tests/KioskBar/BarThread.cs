extern alias KioskBarCore;

using System;
using System.CodeDom.Compiler;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using KioskBarCore::ThinKiosk.KioskBar.Core;
using KioskBarCore::ThinKiosk.KioskBar.Core.Shell.Windows;
using Microsoft.CSharp;
using Xunit;

namespace ThinKiosk.Tests.KioskBarCore
{
    /// <summary>
    /// The bar's UI thread for the tests: DesktopManager marshals window work onto the thread that
    /// first touched it, so every test of the bar runs its body on this one thread. Between tests
    /// it waits for work and runs no message loop.
    /// </summary>
    internal static class BarThread
    {
        static readonly BlockingCollection<Action> Work = new BlockingCollection<Action>();

        static BarThread()
        {
            // The bar's window manager files windows by the folder of the program that runs it;
            // the test host runs tests in a domain without an entry program, so one that does
            // nothing is made the entry here.
            if (Assembly.GetEntryAssembly() == null)
            {
                var entry = Path.Combine(Path.GetTempPath(), "kioskbar-tests-entry.exe");
                new CSharpCodeProvider().CompileAssemblyFromSource(new CompilerParameters { GenerateExecutable = true, OutputAssembly = entry }, "static class Entry { static void Main() { } }");
                AppDomain.CurrentDomain.ExecuteAssembly(entry);
            }
            var thread = new Thread(() => { foreach (var action in Work.GetConsumingEnumerable()) action(); }) { IsBackground = true, Name = "KioskBar tests" };
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
        }

        public static void Run(Action body)
        {
            Exception error = null;
            var done = new ManualResetEventSlim();
            Work.Add(() =>
            {
                try { body(); }
                catch (Exception e) { error = e; }
                finally { done.Set(); }
            });
            Assert.True(done.Wait(120000), "the bar thread did not finish");
            if (error != null) ExceptionDispatchInfo.Capture(error).Throw();
        }

        /// <summary>Pumps the bar thread's messages until the condition holds or the seconds (60) pass.</summary>
        public static bool PumpUntil(Func<bool> condition, int seconds = 60)
        {
            var deadline = DateTime.UtcNow.AddSeconds(seconds);
            while (!condition() && DateTime.UtcNow < deadline)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            return condition();
        }

        /// <summary>Sets profile values of ConfigurationHelper (no host in a test) until disposed.</summary>
        public static IDisposable Settings(params (string Name, object Value)[] values)
        {
            var old = new List<(PropertyInfo, object)>();
            foreach (var (name, value) in values)
            {
                var property = typeof(ConfigurationHelper).GetProperty(name);
                old.Add((property, property.GetValue(null)));
                property.SetValue(null, value);
            }
            return new Restore(() => old.ForEach(item => item.Item1.SetValue(null, item.Item2)));
        }

        /// <summary>A display as the monitor list would report it.</summary>
        public static Display Display(Rectangle bounds)
        {
            var display = new Display();
            typeof(Display).GetProperty(nameof(KioskBarCore::ThinKiosk.KioskBar.Core.Display.Name)).SetValue(display, @"\\.\DISPLAY1");
            typeof(Display).GetProperty(nameof(KioskBarCore::ThinKiosk.KioskBar.Core.Display.IsPrimary)).SetValue(display, true);
            typeof(Display).GetProperty(nameof(KioskBarCore::ThinKiosk.KioskBar.Core.Display.Bounds)).SetValue(display, bounds);
            typeof(Display).GetProperty(nameof(KioskBarCore::ThinKiosk.KioskBar.Core.Display.WorkingArea)).SetValue(display, bounds);
            return display;
        }

        /// <summary>
        /// A top-level window as the window monitor would report it (reading one needs user32,
        /// so its handle, title and program are set the way WindowInformation stores them).
        /// </summary>
        public static WindowInformation Window(int handle, string text, string filename)
        {
            var windowHandle = (WindowHandle)FormatterServices.GetUninitializedObject(typeof(WindowHandle));
            typeof(WindowHandle).GetProperty(nameof(WindowHandle.Handle)).SetValue(windowHandle, new IntPtr(handle));
            var window = (WindowInformation)FormatterServices.GetUninitializedObject(typeof(WindowInformation));
            typeof(WindowInformation).GetField("windowHandle", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(window, windowHandle);
            typeof(WindowInformation).GetProperty(nameof(WindowInformation.Text)).SetValue(window, text);
            typeof(WindowInformation).GetProperty(nameof(WindowInformation.Filename)).SetValue(window, filename);
            typeof(WindowInformation).GetProperty(nameof(WindowInformation.ShowTaskButton)).SetValue(window, true);
            return window;
        }

        /// <summary>The user32 entry a job stops at under Mono (a Windows host).</summary>
        public static void AssertStopsAtUser32(string entry, Exception error)
        {
            while (error is TypeInitializationException || error is TargetInvocationException) error = error.InnerException;
            Assert.True(error is EntryPointNotFoundException, error?.ToString());
            Assert.IsType<EntryPointNotFoundException>(error);
            Assert.StartsWith(entry, error.Message);
        }

        sealed class Restore : IDisposable
        {
            readonly Action action;
            public Restore(Action action) { this.action = action; }
            public void Dispose() => action();
        }
    }
}

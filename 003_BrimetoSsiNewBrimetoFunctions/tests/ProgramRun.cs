using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

// The tests share the home folder and the working folder, so they run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Brimeto.Ssi.NewBrimetoFunctions.Tests
{
    /// <summary>
    /// One run of the program for a test, in a new temporary working folder. Mono reads $HOME once,
    /// at start-up, so tests.runsettings sets it to /proc/self/cwd: the working folder of each run
    /// is the program's home, with K-matic\temp and c:/temp made as the start command makes them.
    /// Start builds FormMain as Program.Main does. Message boxes close themselves: Messages keeps
    /// their text, and Answer picks the result (Yes by default, which closes an OK box too); it may
    /// also change the form, e.g. clear lnkInstrument so that a driver load that repeats ends. Keep a
    /// test on one thread: the form, its timers and the closer live on the thread that made them.
    /// </summary>
    public sealed class ProgramRun : IDisposable
    {
        public readonly List<string> Messages = new List<string>();
        public Func<string, DialogResult> Answer = text => DialogResult.Yes;
        public FormMain Form;
        private readonly string _folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        private readonly System.Windows.Forms.Timer _messageBoxCloser = new System.Windows.Forms.Timer { Interval = 50 };

        public ProgramRun()
        {
            Assert.Equal("/proc/self/cwd", Environment.GetFolderPath(Environment.SpecialFolder.Personal));
            Directory.CreateDirectory(Path.Combine(_folder, "K-matic", "temp"));
            Directory.CreateDirectory(Path.Combine(_folder, "c:", "temp"));
            Directory.SetCurrentDirectory(_folder);
            _messageBoxCloser.Tick += CloseMessageBoxes;
            _messageBoxCloser.Start();
        }

        /// <summary>
        /// A file of the program's K-matic folder, e.g. "K-TS.TXT" or "temp/Precision.coms", relative
        /// to the working folder of the run.
        /// </summary>
        public static string File(string name)
        {
            return Path.Combine("K-matic", name);
        }

        /// <summary>
        /// The exchange file through which the program hands each reading on.
        /// </summary>
        public static readonly string ComsFile = File("temp/Precision.coms");

        public FormMain Start(string arg)
        {
            Form = new FormMain(arg);
            Form.Show();
            return Form;
        }

        public T Control<T>(string name) where T : Control
        {
            return (T)Form.Controls.Find(name, true).Single();
        }

        /// <summary>
        /// Calls a private method of FormMain, such as a click handler.
        /// </summary>
        public void Call(string method, params object[] args)
        {
            typeof(FormMain).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(Form, args);
        }

        /// <summary>
        /// Gives the sensor to FormMain where ImportDriver would have: its sensor field and its
        /// ConnectionStateChanged subscription.
        /// </summary>
        public void HandIn(ISensor sensor)
        {
            typeof(FormMain).GetField("_sensor", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(Form, sensor);
            sensor.ConnectionStateChanged += (sender, e) => Call("SensorOnConnectionStateChanged", sender, e);
        }

        public string Log
        {
            get { return Control<RichTextBox>("richTextBoxLog").Text; }
        }

        /// <summary>
        /// Runs the program's messages until the condition holds or the time is up.
        /// </summary>
        public bool WaitFor(Func<bool> condition, double seconds)
        {
            var end = DateTime.Now.AddSeconds(seconds);
            while (!condition() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            return condition();
        }

        /// <summary>
        /// Waits for the program that this one started (RestartApp), ends it, and gives its
        /// arguments.
        /// </summary>
        public string Restarted()
        {
            var parent = "\nPPid:\t" + Process.GetCurrentProcess().Id + "\n";
            var exe = typeof(FormMain).Assembly.Location;
            string[] child = null;
            WaitFor(() => (child = Directory.GetDirectories("/proc").Select(dir => new[] { dir, Read(dir + "/status"), Read(dir + "/cmdline") })
                .FirstOrDefault(p => p[1].Contains(parent) && p[2].Contains(exe))) != null, 10);
            Assert.NotNull(child);
            Process.GetProcessById(int.Parse(Path.GetFileName(child[0]))).Kill();
            return child[2].Substring(child[2].IndexOf(exe) + exe.Length).Trim('\0').Replace('\0', ' ');
        }

        private static string Read(string file)
        {
            try { return System.IO.File.ReadAllText(file); }
            catch { return ""; }
        }

        private void CloseMessageBoxes(object sender, EventArgs e)
        {
            var boxes = Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.DialogResult == DialogResult.None);
            foreach (var box in boxes.ToList())
            {
                var text = (string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box);
                Messages.Add(text);
                box.DialogResult = Answer(text);
            }
        }

        public void Dispose()
        {
            _messageBoxCloser.Dispose();
            if (Form != null)
            {
                Form.Dispose();
            }
            Directory.SetCurrentDirectory(Path.GetTempPath());
            Directory.Delete(_folder, true);
        }
    }
}

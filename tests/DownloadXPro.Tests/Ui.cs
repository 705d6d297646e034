using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace DownloadXPro.Tests
{
    /// <summary>
    /// Helpers for driving forms from a test: pump the message loop until something holds, and
    /// answer the message boxes a handler shows, keeping their texts.
    /// </summary>
    public static class Ui
    {
        /// <summary>Pumps window messages until the condition holds; false after the timeout.</summary>
        public static bool WaitFor(Func<bool> condition, int timeoutMs = 20000)
        {
            Stopwatch watch = Stopwatch.StartNew();
            while (!condition())
            {
                if (watch.ElapsedMilliseconds > timeoutMs)
                    return false;
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            return true;
        }

        /// <summary>
        /// Runs the action, closing every message box that opens meanwhile with OK, then pumps
        /// until at least count boxes were answered (or the timeout passes); returns their texts.
        /// </summary>
        public static List<string> AnswerMessageBoxes(Action action, int count = 0, int timeoutMs = 20000)
        {
            List<string> texts = new List<string>();
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) => CloseMessageBoxes(texts);
            timer.Start();
            try
            {
                action();
                WaitFor(() => texts.Count >= count, timeoutMs);
                Application.DoEvents();
            }
            finally
            {
                timer.Stop();
                timer.Dispose();
            }
            return texts;
        }

        private static void CloseMessageBoxes(List<string> texts)
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
            {
                if (form.GetType().Name != "MessageBoxForm")
                    continue;
                FieldInfo field = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
                string text = field != null ? (string)field.GetValue(form) : form.Text;
                if (form.Visible)
                {
                    texts.Add(text);
                    form.DialogResult = DialogResult.OK;
                    form.Close();
                }
            }
        }
    }
}

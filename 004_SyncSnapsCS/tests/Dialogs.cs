using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace SyncSnapsCS.Tests
{
    // Answers the dialogs that a handler opens, as a person would: reads and closes each message
    // box, and types the file name into a file dialog (or cancels it when there is none).
    static class Dialogs
    {
        const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;

        static object Field(object owner, Type type, string name)
        {
            return type.GetField(name, Private).GetValue(owner);
        }

        public static List<string> Answer(Action action, string fileName = null)
        {
            var said = new List<string>();
            var answered = new HashSet<Form>();
            // Looks for open dialogs from another thread; each is answered on the form's own thread.
            var watcher = new System.Threading.Timer(delegate
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().ToArray())
                {
                    if (!form.Visible || !form.IsHandleCreated || answered.Contains(form))
                        continue;
                    if (form.GetType().Name == "MessageBoxForm")
                    {
                        answered.Add(form);
                        form.BeginInvoke((Action)delegate
                        {
                            said.Add((string)Field(form, form.GetType(), "msgbox_text"));
                            form.Close();
                        });
                    }
                    else if (form.GetType().Name == "DialogForm")
                    {
                        answered.Add(form);
                        var dialog = (FileDialog)Field(form, form.GetType(), "owner");
                        form.BeginInvoke((Action)delegate
                        {
                            ((ComboBox)Field(dialog, typeof(FileDialog), "fileNameComboBox")).Text = fileName;
                            ((Button)Field(dialog, typeof(FileDialog), fileName == null ? "cancelButton" : "openSaveButton")).PerformClick();
                        });
                    }
                }
            }, null, 200, 100);
            try
            {
                action();
            }
            finally
            {
                watcher.Dispose();
            }
            return said;
        }

        // Lets the forms handle their messages and timers for a while.
        public static void Pump(int milliseconds)
        {
            DateTime until = DateTime.Now.AddMilliseconds(milliseconds);
            while (DateTime.Now < until)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
        }

        public static T Control<T>(Form form, string name)
        {
            return (T)Field(form, form.GetType(), name);
        }
    }
}

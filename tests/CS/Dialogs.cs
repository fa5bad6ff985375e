using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Tests
{
    /// <summary>
    /// Answers the modal dialogs that a job opens, as the user would, while the job runs on the test's thread.
    /// </summary>
    public static class Dialogs
    {
        /// <summary>Each visible form for which pick gives an action gets it once, posted out of the timer's tick so that
        /// the loop of the next dialog ticks again.</summary>
        public static Timer Answer(Func<Form, Action> pick)
        {
            var handled = new HashSet<Form>();
            var tmr = new Timer { Interval = 100 };
            tmr.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(x => x.Visible && !handled.Contains(x)).ToList())
                {
                    Action act = pick(f);
                    if (act == null)
                        continue;
                    handled.Add(f);
                    f.BeginInvoke(act);
                }
            };
            tmr.Start();
            return tmr;
        }

        /// <summary>The first control of type T inside root that passes test.</summary>
        public static T Find<T>(Control root, Func<T, bool> test = null) where T : Control
        {
            foreach (Control c in root.Controls)
                if ((c is T t && (test == null || test(t)) ? t : Find(c, test)) is T found)
                    return found;
            return null;
        }
    }
}

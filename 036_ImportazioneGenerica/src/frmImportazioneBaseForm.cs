using System;
using System.ComponentModel;
using System.Threading;
using System.Windows.Forms;

namespace ImportazioneGenerica
{
    /// <summary>
    /// Base of the import forms: when Animated, the form fades in as it is first shown.
    /// </summary>
    public class frmImportazioneBaseForm : Form
    {
        [DefaultValue(true)]
        public bool Animated { get; set; } = true;

        protected override void OnLoad(EventArgs e)
        {
            if (Animated && !DesignMode)
                Opacity = 0;
            base.OnLoad(e);
        }

        protected override void OnShown(EventArgs e)
        {
            // Stepped here rather than on a timer, so a form shown before a long task is opaque at once.
            for (double o = 0.25; Animated && !DesignMode && o <= 1; o += 0.25)
            {
                Opacity = o;
                Refresh();
                Thread.Sleep(25);
            }
            base.OnShown(e);
        }
    }
}

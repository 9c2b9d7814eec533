using System;
using System.Drawing;
using System.Windows.Forms;

namespace DALNELIO.CLTSAccessor
{
    /// <summary>
    /// Progress dialog of a library download or upload. CLTSAccessor shows it modally while its
    /// BackgroundWorker runs and closes it with CloseSuccessfully (DialogResult.OK) or
    /// CloseFromError (DialogResult.Abort); the Cancel button ends it with DialogResult.Cancel.
    /// </summary>
    public class frmStatus : Form
    {
        private readonly Label m_Status = new Label();
        private readonly ProgressBar m_Progress = new ProgressBar();
        private readonly Button m_Cancel = new Button();
        private DialogResult m_Closing = DialogResult.None;

        public frmStatus()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            ControlBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(360, 110);
            m_Status.SetBounds(12, 12, 336, 20);
            m_Progress.SetBounds(12, 38, 336, 20);
            m_Cancel.SetBounds(273, 72, 75, 26);
            m_Cancel.Text = "Cancel";
            m_Cancel.DialogResult = DialogResult.Cancel;
            CancelButton = m_Cancel;
            Controls.AddRange(new Control[] { m_Status, m_Progress, m_Cancel });
        }

        public string MessageCancel { get { return m_Cancel.Text; } set { m_Cancel.Text = value; } }
        public string MessageStatus { get { return m_Status.Text; } set { m_Status.Text = value; } }
        public string MessageTitle { get { return Text; } set { Text = value; } }

        /// <summary>0..100; other values are clamped.</summary>
        public int PercentDone
        {
            get { return m_Progress.Value; }
            set { m_Progress.Value = Math.Max(0, Math.Min(100, value)); }
        }

        public void CloseSuccessfully() { Finish(DialogResult.OK); }

        public void CloseFromError() { Finish(DialogResult.Abort); }

        // The work may end before the dialog is on screen; ShowDialog would reset an early
        // DialogResult, so it is applied again once the dialog is shown.
        private void Finish(DialogResult result)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new Action<DialogResult>(Finish), result);
                return;
            }
            m_Closing = result;
            if (Visible)
                DialogResult = result;
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            if (m_Closing != DialogResult.None)
                DialogResult = m_Closing;
        }
    }
}

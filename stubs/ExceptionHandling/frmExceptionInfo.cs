// Stand-in for the error-report library ExceptionHandling (outside code that can't be had):
// the error dialog. It shows a title line and the exception's message; the details button
// (ShowExtendedButton) opens the full text of ExceptionInfo below it. ShowHelpButton shows the
// title bar's help button, ShowReportErrorLabel a line asking the user to report the error.
using System.Drawing;
using System.Windows.Forms;

namespace ExceptionHandling
{
    public class frmExceptionInfo : Form
    {
        private readonly Label title = new Label { Dock = DockStyle.Top, Height = 28, Font = new Font(Control.DefaultFont, FontStyle.Bold), Padding = new Padding(6, 8, 6, 0) };
        private readonly Label message = new Label { Dock = DockStyle.Top, Height = 60, Padding = new Padding(6) };
        private readonly Label report = new Label { Dock = DockStyle.Top, Height = 22, Padding = new Padding(6, 0, 6, 0), Text = "Bitte melden Sie diesen Fehler mit den Details.", Visible = false };
        private readonly TextBox details = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Visible = false };
        private readonly Button detailsButton = new Button { Text = "Details >>", AutoSize = true };

        public frmExceptionInfo(ExceptionInfo info)
        {
            Text = "Fehler";
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ClientSize = new Size(520, 150);
            message.Text = info.Exception != null ? info.Exception.Message : "";
            details.Text = info.ToString().Replace("\r\n", "\n").Replace("\n", "\r\n");

            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, AutoSize = true };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft, Padding = new Padding(4) };
            buttons.Controls.Add(ok);
            buttons.Controls.Add(detailsButton);
            detailsButton.Click += delegate
            {
                details.Visible = !details.Visible;
                detailsButton.Text = details.Visible ? "Details <<" : "Details >>";
                ClientSize = new Size(ClientSize.Width, details.Visible ? 400 : 150);
            };
            Controls.Add(details);
            Controls.Add(report);
            Controls.Add(message);
            Controls.Add(title);
            Controls.Add(buttons);
            AcceptButton = ok;
        }

        public string TitleText
        {
            get { return title.Text; }
            set { title.Text = value; }
        }

        public bool ShowExtendedButton
        {
            get { return detailsButton.Visible; }
            set { detailsButton.Visible = value; }
        }

        public bool ShowHelpButton
        {
            get { return HelpButton; }
            set { HelpButton = value; }
        }

        public bool ShowReportErrorLabel
        {
            get { return report.Visible; }
            set { report.Visible = value; }
        }
    }
}

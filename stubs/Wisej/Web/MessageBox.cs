// Stand-in for Wisej.Web.MessageBox and AlertBox: a modal message window with buttons, and passing notices.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Wisej.Web
{
    /// <summary>
    /// Shows a modal window with the message and one button per answer (named OK, Cancel, Yes,
    /// No, Abort, Retry, Ignore) and waits until one is clicked.
    /// </summary>
    public static class MessageBox
    {
        public static DialogResult Show(string text, string caption = "", MessageBoxButtons buttons = MessageBoxButtons.OK,
            MessageBoxIcon icon = MessageBoxIcon.None, MessageBoxDefaultButton defaultButton = MessageBoxDefaultButton.Button1)
        {
            var box = new MessageBoxWindow(text, caption, buttons, icon);
            return box.ShowDialog();
        }

        /// <summary>Shows the message without waiting; the callback gets the answer.</summary>
        public static void Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, Action<DialogResult> onClose)
        {
            var box = new MessageBoxWindow(text, caption, buttons, icon);
            box.ShowDialog((s, r) => onClose?.Invoke(r));
        }

        internal static DialogResult[] Answers(MessageBoxButtons buttons)
        {
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: return new[] { DialogResult.OK, DialogResult.Cancel };
                case MessageBoxButtons.AbortRetryIgnore: return new[] { DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore };
                case MessageBoxButtons.YesNoCancel: return new[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel };
                case MessageBoxButtons.YesNo: return new[] { DialogResult.Yes, DialogResult.No };
                case MessageBoxButtons.RetryCancel: return new[] { DialogResult.Retry, DialogResult.Cancel };
                default: return new[] { DialogResult.OK };
            }
        }
    }

    /// <summary>The window MessageBox shows.</summary>
    public class MessageBoxWindow : Form
    {
        internal MessageBoxWindow(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            Name = "MessageBox";
            Text = caption ?? "";
            Icon = icon;
            var message = new Label { Name = "Message", Text = text ?? "", Dock = DockStyle.Fill };
            Controls.Add(message);
            foreach (var answer in MessageBox.Answers(buttons))
                Controls.Add(new Button { Name = answer.ToString(), Text = answer.ToString(), DialogResult = answer });
        }

        public new MessageBoxIcon Icon { get; }

        public string Message => Controls["Message"].Text;

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            node["icon"] = Icon.ToString();
        }
    }

    /// <summary>A notice that shows for a while and goes; the HTTP interface lists it once.</summary>
    public static class AlertBox
    {
        public static void Show(string message, MessageBoxIcon icon = MessageBoxIcon.None, bool? showProgressBar = null,
            ContentAlignment alignment = ContentAlignment.MiddleCenter, int autoCloseDelay = 5000,
            Color? backColor = null, Color? foreColor = null, bool showCloseButton = true)
        {
            var session = Application.Current;
            lock (session.Notices)
                session.Notices.Add((icon == MessageBoxIcon.None ? "" : icon + ": ") + (message ?? ""));
        }
    }
}

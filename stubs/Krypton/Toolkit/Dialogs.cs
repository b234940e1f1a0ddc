// Stand-in for the Krypton Toolkit message box, task dialog and input box, on the Windows Forms dialogs.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Krypton.Toolkit
{
    public enum KryptonMessageBoxDefaultButton { Button1, Button2, Button3 }

    internal static class DialogMaps
    {
        public static MessageBoxButtons Buttons(KryptonMessageBoxButtons b)
        {
            switch (b)
            {
                case KryptonMessageBoxButtons.OKCancel: return MessageBoxButtons.OKCancel;
                case KryptonMessageBoxButtons.AbortRetryIgnore: return MessageBoxButtons.AbortRetryIgnore;
                case KryptonMessageBoxButtons.YesNoCancel: return MessageBoxButtons.YesNoCancel;
                case KryptonMessageBoxButtons.YesNo: return MessageBoxButtons.YesNo;
                case KryptonMessageBoxButtons.RetryCancel: return MessageBoxButtons.RetryCancel;
                default: return MessageBoxButtons.OK;
            }
        }

        public static MessageBoxIcon Icon(KryptonMessageBoxIcon i)
        {
            switch (i)
            {
                case KryptonMessageBoxIcon.Hand: case KryptonMessageBoxIcon.Stop: case KryptonMessageBoxIcon.Error: return MessageBoxIcon.Error;
                case KryptonMessageBoxIcon.Question: return MessageBoxIcon.Question;
                case KryptonMessageBoxIcon.Exclamation: case KryptonMessageBoxIcon.Warning: return MessageBoxIcon.Warning;
                case KryptonMessageBoxIcon.Asterisk: case KryptonMessageBoxIcon.Information: return MessageBoxIcon.Information;
                default: return MessageBoxIcon.None;
            }
        }

        public static MessageBoxDefaultButton Default(KryptonMessageBoxDefaultButton d)
        {
            switch (d)
            {
                case KryptonMessageBoxDefaultButton.Button2: return MessageBoxDefaultButton.Button2;
                case KryptonMessageBoxDefaultButton.Button3: return MessageBoxDefaultButton.Button3;
                default: return MessageBoxDefaultButton.Button1;
            }
        }
    }

    /// <summary>A message box: the Windows Forms one.</summary>
    public static class KryptonMessageBox
    {
        /// <summary>
        /// Only the text, caption, buttons, icon, default button and options reach the Windows
        /// Forms box; helpInfo, showCtrlCopy and the alignment are ignored, and the box takes the
        /// system look, unlike the Krypton message box, which draws a themed form of its own.
        /// </summary>
        public static DialogResult Show(string text, string caption = "",
            KryptonMessageBoxButtons buttons = KryptonMessageBoxButtons.OK,
            KryptonMessageBoxIcon icon = KryptonMessageBoxIcon.None,
            KryptonMessageBoxDefaultButton defaultButton = KryptonMessageBoxDefaultButton.Button1,
            MessageBoxOptions options = 0, object helpInfo = null, bool? showCtrlCopy = null,
            ContentAlignment? messageBoxTypographicalAlignment = null)
        {
            return MessageBox.Show(text, caption, DialogMaps.Buttons(buttons), DialogMaps.Icon(icon), DialogMaps.Default(defaultButton), options);
        }

    }

    /// <summary>A task dialog: a message box with its main instruction above its content.</summary>
    public class KryptonTaskDialog : Component
    {
        public string WindowTitle { get; set; } = string.Empty;
        public string MainInstruction { get; set; } = string.Empty;
        public string Content { get; set; } = string.Empty;
        public string FooterText { get; set; } = string.Empty;
        public KryptonMessageBoxIcon Icon { get; set; }
        public TaskDialogButtons CommonButtons { get; set; } = TaskDialogButtons.OK;
        public TaskDialogButtons DefaultButton { get; set; } = TaskDialogButtons.OK;
        public object Tag { get; set; }

        public DialogResult ShowDialog()
        {
            return ShowDialog(null);
        }

        public DialogResult ShowDialog(IWin32Window owner)
        {
            MessageBoxButtons buttons;
            bool yes = (CommonButtons & TaskDialogButtons.Yes) != 0, no = (CommonButtons & TaskDialogButtons.No) != 0;
            bool cancel = (CommonButtons & TaskDialogButtons.Cancel) != 0;
            // Only button sets that a Windows Forms box offers come out: Yes with No gives YesNo
            // or YesNoCancel, else Retry gives RetryCancel, else OK or OKCancel, so Close and a
            // lone Yes or No are dropped, unlike the Krypton task dialog, which shows each flagged
            // common button.
            if (yes && no) buttons = cancel ? MessageBoxButtons.YesNoCancel : MessageBoxButtons.YesNo;
            else if ((CommonButtons & TaskDialogButtons.Retry) != 0) buttons = MessageBoxButtons.RetryCancel;
            else buttons = cancel ? MessageBoxButtons.OKCancel : MessageBoxButtons.OK;
            var def = (yes && no && DefaultButton == TaskDialogButtons.No) || (!yes && cancel && DefaultButton == TaskDialogButtons.Cancel)
                ? MessageBoxDefaultButton.Button2 : MessageBoxDefaultButton.Button1;
            // FooterText is never shown here, unlike the Krypton task dialog, which has a footer.
            string text = string.IsNullOrEmpty(MainInstruction) ? Content : MainInstruction + Environment.NewLine + Environment.NewLine + Content;
            return MessageBox.Show(owner, text, WindowTitle, buttons, DialogMaps.Icon(Icon), def);
        }
    }

    /// <summary>Asks for one line of text; an empty string when cancelled.</summary>
    public static class KryptonInputBox
    {
        public static string Show(string prompt, string caption = "", string defaultResponse = "")
        {
            using (var f = new Form())
            {
                var lbl = new Label { Text = prompt, AutoSize = false, Dock = DockStyle.Top, Height = 40, Padding = new Padding(6) };
                var txt = new TextBox { Text = defaultResponse ?? string.Empty, Dock = DockStyle.Top };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 34 };
                bar.Controls.Add(cancel);
                bar.Controls.Add(ok);
                f.Text = caption;
                f.FormBorderStyle = FormBorderStyle.FixedDialog;
                f.StartPosition = FormStartPosition.CenterScreen;
                f.MinimizeBox = false;
                f.MaximizeBox = false;
                f.ClientSize = new Size(360, 110);
                f.Controls.Add(txt);
                f.Controls.Add(lbl);
                f.Controls.Add(bar);
                f.AcceptButton = ok;
                f.CancelButton = cancel;
                return f.ShowDialog() == DialogResult.OK ? txt.Text : string.Empty;
            }
        }
    }
}

// Stand-in for the FastReport preview and designer controls: they show a report's prepared text and its layout.
#if NETFRAMEWORK
using System;
using System.Drawing;
using System.Windows.Forms;
using FastReport.Utils;

namespace FastReport.Preview
{
    /// <summary>Shows a report's prepared text.</summary>
    public class PreviewControl : UserControl, System.ComponentModel.ISupportInitialize
    {
        private readonly TextBox text = new TextBox
        {
            Multiline = true,
            ReadOnly = true,
            ScrollBars = ScrollBars.Both,
            WordWrap = false,
            Dock = DockStyle.Fill,
            Font = new Font(FontFamily.GenericMonospace, 9f)
        };

        public PreviewControl()
        {
            Controls.Add(text);
            text.Click += (s, e) => OnClick(e);
            text.DoubleClick += (s, e) => OnDoubleClick(e);
        }

        public Report Report { get; set; }
        public PreviewButtons Buttons { get; set; } = PreviewButtons.All;
        public UIStyle UIStyle { get; set; }
        public float Zoom { get; set; } = 1f;
        public int PageCount => Report?.PreparedPages.Count ?? 0;
        public int PageNo { get; set; } = 1;
        public Point PageOffset { get; set; }
        public string SaveInitialDirectory { get; set; }

        /// <summary>The text shown.</summary>

        internal void ShowText(string s)
        {
            text.Text = (s ?? string.Empty).Replace("\r\n", "\n").Replace("\n", Environment.NewLine);
        }

        public void Clear()
        {
            text.Text = string.Empty;
        }

        public override void Refresh()
        {
            if (Report != null && Report.IsPrepared) ShowText(Report.PreparedPages.Text);
            base.Refresh();
        }

        public bool Print()
        {
            return false;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}

namespace FastReport.Design.StandardDesigner
{
    /// <summary>Shows a report's layout (as saved) for editing; the edited text is the report's layout.</summary>
    public class DesignerControl : UserControl, System.ComponentModel.ISupportInitialize
    {
        private readonly TextBox text = new TextBox
        {
            Multiline = true,
            ScrollBars = ScrollBars.Both,
            WordWrap = false,
            Dock = DockStyle.Fill,
            Font = new Font(FontFamily.GenericMonospace, 9f)
        };

        private Report report;

        public DesignerControl()
        {
            Controls.Add(text);
            text.Leave += (s, e) => Apply();
        }

        public UIStyle UIStyle { get; set; }
        public bool ShowMainMenu { get; set; } = true;
        public bool Modified { get; set; }
        public bool AskSave { get; set; }
        public string LayoutState { get; set; } = string.Empty;
        public float Zoom { get; set; } = 1f;

        public Report Report
        {
            get
            {
                Apply();
                return report;
            }
            set
            {
                report = value;
                text.Text = report == null ? string.Empty : report.SaveToString();
                Modified = false;
            }
        }

        /// <summary>Loads the edited layout into the report when it was changed.</summary>
        private void Apply()
        {
            if (report == null || !text.Modified) return;
            report.LoadFromString(text.Text);
            text.Modified = false;
            Modified = true;
        }

        public void RefreshLayout()
        {
            if (report != null) text.Text = report.SaveToString();
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
#endif

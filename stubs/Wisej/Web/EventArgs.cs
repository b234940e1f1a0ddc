// Stand-in for the Wisej.Web event arguments and handlers (keys, mouse, controls, hash, tabs, forms, tools).
using System;
using System.ComponentModel;

namespace Wisej.Web
{
    public class KeyEventArgs : EventArgs
    {
        public KeyEventArgs(Keys keyData)
        {
            KeyData = keyData;
        }

        public Keys KeyData { get; }
        public Keys KeyCode => KeyData & Keys.KeyCode;
        public Keys Modifiers => KeyData & Keys.Modifiers;
        public int KeyValue => (int)(KeyData & Keys.KeyCode);
        public bool Control => (KeyData & Keys.Control) == Keys.Control;
        public bool Shift => (KeyData & Keys.Shift) == Keys.Shift;
        public bool Alt => (KeyData & Keys.Alt) == Keys.Alt;
        public bool Handled { get; set; }
        public bool SuppressKeyPress { get; set; }
    }

    public delegate void KeyEventHandler(object sender, KeyEventArgs e);

    public class KeyPressEventArgs : EventArgs
    {
        public KeyPressEventArgs(char keyChar)
        {
            KeyChar = keyChar;
        }

        public char KeyChar { get; set; }
        public bool Handled { get; set; }
    }

    public delegate void KeyPressEventHandler(object sender, KeyPressEventArgs e);

    public class MouseEventArgs : EventArgs
    {
        public MouseEventArgs(MouseButtons button, int clicks, int x, int y, int delta)
        {
            Button = button;
            Clicks = clicks;
            X = x;
            Y = y;
            Delta = delta;
        }

        public MouseButtons Button { get; }
        public int Clicks { get; }
        public int X { get; }
        public int Y { get; }
        public int Delta { get; }
        public System.Drawing.Point Location => new System.Drawing.Point(X, Y);
    }

    public delegate void MouseEventHandler(object sender, MouseEventArgs e);

    public class ControlEventArgs : EventArgs
    {
        public ControlEventArgs(Control control)
        {
            Control = control;
        }

        public Control Control { get; }
    }

    public delegate void ControlEventHandler(object sender, ControlEventArgs e);

    public class HashChangedEventArgs : EventArgs
    {
        public HashChangedEventArgs(string hash)
        {
            Hash = hash;
        }

        public string Hash { get; }
    }

    public delegate void HashChangedEventHandler(object sender, HashChangedEventArgs e);

    public class ResponsiveProfileChangedEventArgs : EventArgs
    {
        public ResponsiveProfileChangedEventArgs(Wisej.Base.ResponsiveProfile previous, Wisej.Base.ResponsiveProfile current)
        {
            PreviousProfile = previous;
            CurrentProfile = current;
        }

        public Wisej.Base.ResponsiveProfile PreviousProfile { get; }
        public Wisej.Base.ResponsiveProfile CurrentProfile { get; }
    }

    public delegate void ResponsiveProfileChangedEventHandler(object sender, ResponsiveProfileChangedEventArgs e);

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ComponentTool tool)
        {
            Tool = tool;
        }

        public ComponentTool Tool { get; }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public class TabControlEventArgs : EventArgs
    {
        public TabControlEventArgs(TabPage tabPage, int tabPageIndex, TabControlAction action)
        {
            TabPage = tabPage;
            TabPageIndex = tabPageIndex;
            Action = action;
        }

        public TabPage TabPage { get; }
        public int TabPageIndex { get; }
        public TabControlAction Action { get; }
    }

    public delegate void TabControlEventHandler(object sender, TabControlEventArgs e);

    public class TabControlCancelEventArgs : CancelEventArgs
    {
        public TabControlCancelEventArgs(TabPage tabPage, int tabPageIndex, bool cancel, TabControlAction action)
            : base(cancel)
        {
            TabPage = tabPage;
            TabPageIndex = tabPageIndex;
            Action = action;
        }

        public TabPage TabPage { get; }
        public int TabPageIndex { get; }
        public TabControlAction Action { get; }
    }

    public delegate void TabControlCancelEventHandler(object sender, TabControlCancelEventArgs e);

    public class FormClosingEventArgs : CancelEventArgs
    {
        public FormClosingEventArgs(CloseReason closeReason, bool cancel)
            : base(cancel)
        {
            CloseReason = closeReason;
        }

        public CloseReason CloseReason { get; }
    }

    public delegate void FormClosingEventHandler(object sender, FormClosingEventArgs e);

    public class FormClosedEventArgs : EventArgs
    {
        public FormClosedEventArgs(CloseReason closeReason)
        {
            CloseReason = closeReason;
        }

        public CloseReason CloseReason { get; }
    }

    public delegate void FormClosedEventHandler(object sender, FormClosedEventArgs e);
}

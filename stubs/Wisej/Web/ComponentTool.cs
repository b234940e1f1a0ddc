// Stand-in for Wisej.Web.ComponentTool: the small tool buttons of a field or panel header, and their collection.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Wisej.Web
{
    public class ComponentTool : Component
    {
        public ComponentTool()
        {
        }

        public ComponentTool(string name, string imageSource = null)
        {
            Name = name;
            ImageSource = imageSource;
        }

        public string ImageSource { get; set; }

        public string ToolTipText { get; set; }

        public string Text { get; set; }

        public LeftRightAlignment Position { get; set; } = LeftRightAlignment.Right;

        public bool Enabled { get; set; } = true;

        public bool Visible { get; set; } = true;

        public bool Pushed { get; set; }

        public System.Drawing.Color BackColor { get; set; }

        public System.Drawing.Color ForeColor { get; set; }

        public string CssStyle { get; set; }

        /// <summary>The control whose tools hold this one.</summary>
        public Control Control { get; internal set; }

        internal override void Describe(IDictionary<string, object> node)
        {
            if (!Enabled)
                node["enabled"] = false;
        }

        internal override void WebClick(IDictionary<string, string> args)
        {
            if (!Enabled || Control == null)
                throw new Wisej.Core.RefusedException("The tool " + Name + " cannot be clicked.");
            Control.RaiseToolClick(this);
        }
    }

    public class ComponentToolCollection : System.Collections.ObjectModel.Collection<ComponentTool>
    {
        public ComponentToolCollection(Control owner)
        {
            Owner = owner;
        }

        public Control Owner { get; }

        public ComponentTool this[string key] => this.FirstOrDefault(t => string.Equals(t.Name, key, StringComparison.OrdinalIgnoreCase));

        public ComponentTool Add(string name, string imageSource)
        {
            var tool = new ComponentTool(name, imageSource);
            Add(tool);
            return tool;
        }

        public ComponentTool Add(string name, string imageSource, string toolTipText)
        {
            var tool = Add(name, imageSource);
            tool.ToolTipText = toolTipText;
            return tool;
        }

        public void AddRange(ComponentTool[] tools)
        {
            foreach (var t in tools)
                Add(t);
        }

        public bool ContainsKey(string key) => this[key] != null;

        public int IndexOfKey(string key)
        {
            var t = this[key];
            return t == null ? -1 : IndexOf(t);
        }

        public void RemoveByKey(string key)
        {
            var t = this[key];
            if (t != null)
                Remove(t);
        }

        protected override void InsertItem(int index, ComponentTool item)
        {
            base.InsertItem(index, item);
            item.Control = Owner;
        }

        protected override void RemoveItem(int index)
        {
            this[index].Control = null;
            base.RemoveItem(index);
        }
    }
}

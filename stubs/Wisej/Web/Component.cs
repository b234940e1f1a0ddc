// Stand-in for Wisej.Web.Component: the base of every control and component, with the browser calls a headless host drops.
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Wisej.Web
{
    public class Component : System.ComponentModel.Component
    {
        /// <summary>
        /// Fonts and images need GDI+ on Linux (libgdiplus); the switch must be set before their
        /// first use, so it is set when this assembly loads.
        /// </summary>
        [System.Runtime.CompilerServices.ModuleInitializer]
        internal static void EnableUnixDrawing()
        {
            AppContext.SetSwitch("System.Drawing.EnableUnixSupport", true);
        }

        private Wisej.Core.DynamicObject _userData;

        public virtual string Name { get; set; } = "";

        public object Tag { get; set; }

        /// <summary>Values that the application keeps with the component.</summary>
        public dynamic UserData => _userData ?? (_userData = new Wisej.Core.DynamicObject());

        public bool IsDisposed { get; private set; }

        /// <summary>Calls a function of the component in the browser. Headless, the call is dropped.</summary>
        public virtual void Call(string function, params object[] args)
        {
        }

        /// <summary>Same as <see cref="Call"/>, with a callback for the browser's answer; headless, none comes.</summary>
        public virtual void Call(string function, Action<object> callback, params object[] args)
        {
        }

        /// <summary>Runs JavaScript in the browser. Headless, it is dropped.</summary>
        public virtual void Eval(string script)
        {
        }

        /// <summary>Pushes the component's state to the browser. Headless, there is nothing to push.</summary>
        public virtual void Update()
        {
        }

        /// <summary>An event sent by the browser for this component.</summary>
        protected virtual void OnWebEvent(Wisej.Core.WisejEventArgs e)
        {
        }

        /// <summary>Fills the configuration the browser renders the component from.</summary>
        protected virtual void OnWebRender(dynamic config)
        {
        }

        /// <summary>Values the browser sent for the component.</summary>
        protected virtual void OnWebUpdate(dynamic state)
        {
        }

        /// <summary>Lets the HTTP interface hand a browser event to the component.</summary>
        internal void FireWebEvent(Wisej.Core.WisejEventArgs e) => OnWebEvent(e);

        protected override void Dispose(bool disposing)
        {
            IsDisposed = true;
            base.Dispose(disposing);
        }

        /// <summary>
        /// What the HTTP interface lists for this component, besides its id, type and name.
        /// </summary>
        internal virtual void Describe(IDictionary<string, object> node)
        {
        }

        /// <summary>The components listed under this one that are not child controls.</summary>
        internal virtual IEnumerable<Component> DescribedParts()
        {
            yield break;
        }

        /// <summary>A click sent through the HTTP interface.</summary>
        internal virtual void WebClick(IDictionary<string, string> args)
        {
            throw new Wisej.Core.RefusedException(GetType().Name + " takes no click.");
        }

        /// <summary>A value set through the HTTP interface.</summary>
        internal virtual void WebSet(string value, IDictionary<string, string> args)
        {
            throw new Wisej.Core.RefusedException(GetType().Name + " takes no value.");
        }

        /// <summary>A selection made through the HTTP interface.</summary>
        internal virtual void WebSelect(IDictionary<string, string> args)
        {
            throw new Wisej.Core.RefusedException(GetType().Name + " takes no selection.");
        }
    }
}

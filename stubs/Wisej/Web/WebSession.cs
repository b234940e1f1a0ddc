// Stand-in for the Wisej session runtime: one user session, its state and the thread that runs its code.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;

namespace Wisej.Web
{
    /// <summary>
    /// A session: its dynamic bag, pages, forms, browser facts and the code it runs. The code of a
    /// session runs on session threads, one at a time; a modal call (MessageBox, ShowDialog)
    /// parks its thread until a later request ends it.
    /// </summary>
    internal sealed class WebSession
    {
        private static readonly ConcurrentDictionary<string, WebSession> _all = new ConcurrentDictionary<string, WebSession>();
        private static readonly AsyncLocal<WebSession> _current = new AsyncLocal<WebSession>();
        private static readonly Lazy<WebSession> _default = new Lazy<WebSession>(() => new WebSession(false));

        private readonly SemaphoreSlim _uiLock = new SemaphoreSlim(1, 1);
        private readonly object _gate = new object();
        private int _active;
        private readonly List<ModalFrame> _modals = new List<ModalFrame>();
        private int _nextId;
        private readonly ConditionalWeakTable<object, string> _ids = new ConditionalWeakTable<object, string>();
        private readonly Dictionary<string, WeakReference<object>> _byId = new Dictionary<string, WeakReference<object>>();

        public WebSession(bool interactive)
        {
            Interactive = interactive;
            Id = Guid.NewGuid().ToString("N").Substring(0, 12);
            if (interactive)
                _all[Id] = this;
        }

        /// <summary>
        /// The session whose code runs on this thread; outside any session, a process-wide one
        /// that no browser drives (its modal calls return at once).
        /// </summary>
        public static WebSession Current
        {
            get => _current.Value ?? _default.Value;
        }

        public static WebSession Find(string id)
        {
            return id != null && _all.TryGetValue(id, out var s) ? s : null;
        }

        public static void Remove(WebSession session)
        {
            _all.TryRemove(session.Id, out _);
        }

        public string Id { get; }
        public bool Interactive { get; }
        public Wisej.Core.DynamicObject Bag { get; } = new Wisej.Core.DynamicObject();
        public Page MainPage { get; set; }
        public List<Page> Pages { get; } = new List<Page>();
        public List<Form> Forms { get; } = new List<Form>();
        public List<UserPopup> Popups { get; } = new List<UserPopup>();
        public string Hash { get; set; } = "";
        public NameValueCollection QueryString { get; } = new NameValueCollection();
        public Browser Browser { get; } = new Browser();
        public Uri Uri { get; set; } = new Uri("http://localhost/");
        public string UserAgent { get; set; } = "";
        public CultureInfo Culture { get; set; } = DefaultCulture;

        /// <summary>The culture new sessions start with: the last one the application set.</summary>
        public static CultureInfo DefaultCulture { get; set; } = CultureInfo.CurrentCulture;
        public string Title { get; set; } = "";
        public string FavIconSource { get; set; } = "";
        public Control FocusedControl { get; set; }
        public DateTime LastAccess { get; set; } = DateTime.Now;
        public HashChangedEventHandler HashChanged;
        public System.ComponentModel.HandledEventHandler SessionTimeout;
        public EventHandler ApplicationRefresh;

        /// <summary>Notices shown since the last answer: alert boxes and popups.</summary>
        public List<string> Notices { get; } = new List<string>();

        /// <summary>Exceptions that the session's code left unhandled, since the last answer.</summary>
        public List<string> Errors { get; } = new List<string>();

        /// <summary>Files handed to the browser with Application.Download, by name.</summary>
        public Dictionary<string, byte[]> Downloads { get; } = new Dictionary<string, byte[]>();

        /// <summary>Components shown once, whose Appear event has been raised.</summary>
        internal HashSet<Control> Appeared { get; } = new HashSet<Control>();

        /// <summary>
        /// Runs the action on a new session thread, with this session current.
        /// </summary>
        public void Start(Action action)
        {
            lock (_gate) _active++;
            var thread = new Thread(() =>
            {
                _current.Value = this;
                Thread.CurrentThread.CurrentCulture = Culture;
                Thread.CurrentThread.CurrentUICulture = Culture;
                _uiLock.Wait();
                try
                {
                    action();
                }
                catch (Exception ex)
                {
                    lock (Errors) Errors.Add(ex.ToString());
                }
                finally
                {
                    _uiLock.Release();
                    lock (_gate)
                    {
                        _active--;
                        Monitor.PulseAll(_gate);
                    }
                }
            }, 16 * 1024 * 1024);
            thread.IsBackground = true;
            thread.Start();
        }

        /// <summary>
        /// Runs the action inside the session, then the pending Appear events, and waits until
        /// every thread of the session has finished or waits for a modal answer.
        /// </summary>
        public bool Run(Action action, TimeSpan timeout)
        {
            var until = DateTime.UtcNow + timeout;
            Start(action);
            if (!WaitIdle(until))
                return false;
            // Appear events come after the page was rendered: once per round, until none is left.
            for (int i = 0; i < 10; i++)
            {
                bool fired = false;
                Start(() => fired = Control.RaiseAppear(this));
                if (!WaitIdle(until))
                    return false;
                if (!fired)
                    break;
            }
            return true;
        }

        public bool WaitIdle(DateTime until)
        {
            lock (_gate)
            {
                while (_active > 0)
                {
                    var left = until - DateTime.UtcNow;
                    if (left <= TimeSpan.Zero)
                        return false;
                    Monitor.Wait(_gate, left);
                }
                return true;
            }
        }

        /// <summary>
        /// Parks the calling session thread until <see cref="EndModal"/> is called for the owner,
        /// and returns the result it was given. A session that no browser drives returns None.
        /// </summary>
        public DialogResult DoModal(object owner)
        {
            if (!Interactive || _current.Value != this)
                return DialogResult.None;

            var frame = new ModalFrame(owner);
            lock (_modals) _modals.Add(frame);
            lock (_gate)
            {
                _active--;
                Monitor.PulseAll(_gate);
            }
            _uiLock.Release();
            frame.Ended.Wait();
            _uiLock.Wait();
            return frame.Result;
        }

        public bool IsModal(object owner)
        {
            lock (_modals) return _modals.Any(m => m.Owner == owner);
        }

        public void EndModal(object owner, DialogResult result)
        {
            ModalFrame frame;
            lock (_modals)
            {
                frame = _modals.LastOrDefault(m => m.Owner == owner);
                if (frame == null)
                    return;
                _modals.Remove(frame);
            }
            frame.Result = result;
            lock (_gate) _active++;
            frame.Ended.Set();
        }

        /// <summary>The id the HTTP interface shows for a component, given on first use.</summary>
        public string IdOf(object component)
        {
            lock (_byId)
            {
                if (_ids.TryGetValue(component, out var id))
                    return id;
                id = "c" + (++_nextId);
                _ids.Add(component, id);
                _byId[id] = new WeakReference<object>(component);
                return id;
            }
        }

        public object ById(string id)
        {
            lock (_byId)
            {
                return id != null && _byId.TryGetValue(id, out var w) && w.TryGetTarget(out var o) ? o : null;
            }
        }

        private sealed class ModalFrame
        {
            public ModalFrame(object owner)
            {
                Owner = owner;
            }

            public object Owner { get; }
            public DialogResult Result { get; set; }
            public ManualResetEventSlim Ended { get; } = new ManualResetEventSlim(false);
        }
    }
}

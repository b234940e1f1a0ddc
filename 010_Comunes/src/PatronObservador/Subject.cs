/*
 * Keeps a list of observers that can be added or removed, and Notify passes this subject to each
 * observer's UpdateState.
 */
using System;
using System.Collections.Generic;

namespace Comunes.PatronObservador
{
    public class Subject : ISubject
    {
        #region singleton
        private static Subject m_instance = null;

        public static Subject Instance
        {
            get
            {
                // The shared instance is created on first access; the public constructor can still
                // make separate subjects, each with its own list.
                if (m_instance == null)
                {
                    m_instance = new Subject();
                }

                return m_instance;
            }
        }
        #endregion
        public Subject()
        {
            Observers = new List<object>();
        }
        private List<object> Observers { get; set; }

        public void Notify()
        {
            // Entries come only from Subscribe, so each one casts to IObserver; an observer
            // subscribed twice is called twice.
            foreach (IObserver o in Observers)
            {
                o.UpdateState(this);
            }
        }

        public void Subscribe(IObserver observer)
        {
            Observers.Add(observer);
        }

        public void Unsubscribe(IObserver observer)
        {
            // List.Remove drops only the first matching entry and does nothing if the observer is
            // not subscribed.
            Observers.Remove(observer);
        }
    }

}

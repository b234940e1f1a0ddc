/*
 * Contract for a subject that registers and removes observers and notifies them of changes.
 */
namespace Comunes.PatronObservador
{
    public interface ISubject
    {
        void Notify();
        void Subscribe(IObserver observer);
        void Unsubscribe(IObserver observer);
    }
}

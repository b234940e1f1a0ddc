namespace Comunes.PatronObservador
{
    /// <summary>
    /// Is told by a subject (Subject.Instance) that its state changed, e.g. a lost connection.
    /// </summary>
    public interface IObserver
    {
        void UpdateState(ISubject sender);
    }
}

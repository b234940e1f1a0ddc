/// <summary>
/// Contract for types that expose a parameterless Iniciar method.
/// </summary>
public interface IMostrar { void Iniciar(); }

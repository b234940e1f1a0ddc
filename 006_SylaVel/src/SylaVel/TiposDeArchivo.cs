/*
 * Declares three file formats with explicit integer codes 1 to 3.
 */
namespace SylaVel
{
  /// <summary>
  /// No member is 0, so a default value matches none.
  /// </summary>
  public enum TiposDeArchivo
  {
    TxtAnchoFijo = 1,
    Csv = 2,
    Excel = 3,
  }
}

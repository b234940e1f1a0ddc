namespace BaseControls;



/// <summary>
/// Values are spaced by tens, so the stored numbers must stay fixed.
/// </summary>
public enum ModoDialog
{
    Dialogo = 10,
    Form = 20,
    Normal = Dialogo
}
public enum TiposDeRetorno
{
    InfoBox = 10,
    ErrorBox = 20,
    PreguntaBox = 30
}
public enum TiposDeDialogos { GrillaSimple = 10, DataPanel = 20, Textos = 30, FilterPanel = 40, DataPanelyGrilla = 50, GrillasMultiples = 60, ShowDialog = DataPanel };

/// <summary>
/// How a field ends its row, given where DataItems.Add takes the column span.
/// </summary>
public enum EnterFlowBreak : short
{
    FilaCompleta = 1,
    SaltoEnUltimaFila = 2
}

' Lists the dialog layouts as six distinct values, 10 through 60, and maps many layout names onto
' them. Forms can pick a layout by name, while code that branches on the value sees only the six
' kinds.
Namespace BaseForms
Public Enum TiposDeDialogos
    GrillaSimple = 10
    DataPanel = 20
    Textos = 30
    FilterPanel = 40
    DataPanelyGrilla = 50
    GrillasMultiples = 60
    ''' <summary>
    ''' Each alias takes its base member's number. For example, Reportes, Informe and Consulta are
    ''' all 10 and compare equal to GrillaSimple. No name below maps to Textos or FilterPanel.
    ''' </summary>
    DGEditable = GrillaSimple
    GrillaUnBoton = GrillaSimple
    GrillaUnBoton_Chico = GrillaSimple
    DosGrillas_Pre_Post = GrillasMultiples
    ' Names the sales, point of sale and treasury forms use.
    Blanco = DataPanel
    ConDataPanel = DataPanel
    ConGrilla = GrillaSimple
    DatosConBoton = DataPanel
    EditarComprobante_ = DataPanel
    Generico = DataPanel
    Grilla = GrillaSimple
    GrillaConImagen = GrillaSimple
    GrillaYDatos = DataPanelyGrilla
    ManipulacionDeDatos = DataPanel
    ModalSimple = DataPanel
    Reportes = GrillaSimple
    ' Names the accounting, report and import forms use.
    OK = GrillaSimple
    Standard = GrillaSimple
    SoloAceptar = GrillaSimple
    Seleccion_Normal = GrillaSimple
    FiltroYGrilla = DataPanelyGrilla
    Informe = GrillaSimple
    Mantenimiento = GrillasMultiples
    General = DataPanel
    Dialogo_Panel_420_280 = DataPanel
    StandardConBoton = DataPanel
    Otros = DataPanel
    Formulario = DataPanel
    Consulta = GrillaSimple
    Simple = GrillaSimple
    MantenimientoTablasSimples = GrillaSimple
    DialogoConDatos = DataPanel
    SinGrilla = DataPanel
    SinGrillaSinConsulta = DataPanel
End Enum
End Namespace

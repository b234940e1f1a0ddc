Namespace BaseForms
''' <summary>
''' Zero, the default for an unset value, matches no dialog layout here.
''' </summary>
Public Enum TiposDeDialogos
    GrillaSimple = 10
    DataPanel = 20
    Textos = 30
    FilterPanel = 40
    DataPanelyGrilla = 50
    GrillasMultiples = 60
    DGEditable = GrillaSimple
    GrillaUnBoton = GrillaSimple
    GrillaUnBoton_Chico = GrillaSimple
    DosGrillas_Pre_Post = GrillasMultiples
End Enum
End Namespace

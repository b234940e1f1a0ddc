Namespace BaseForms
''' <summary>
''' Gaps of ten let new report layouts fit between existing values without renumbering.
''' </summary>
Public Enum TiposDeReportes
    eClasico = 10
    eDatosYNumeros = 20
    eMasterDetail = 30
    eChartBarras = 40
    eChartTorta = 50
    ReportList = eClasico
    FastReport = eClasico
End Enum
End Namespace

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
    ' Names the sales, point of sale and treasury forms use.
    ConCabeceraDeImagen = eClasico
    Factura = eClasico
    General = eClasico
    Grilla = eClasico
    NUMERO = eClasico
    ReporteDirecto = eClasico
    V1 = eClasico
    ' Names the accounting, report and import forms use.
    ListadoVertical_m = eClasico
    Libre = eClasico
    GrillaSimple = eClasico
    Listado = eClasico
    Listados = eClasico
    Normal = eClasico
    Simple = eClasico
    SinAgrupar = eClasico
    Ninguno = eClasico
    CUSTOM = eClasico
    Por_Comando = eClasico
    Etiquetas = eClasico
    Agrupados = eMasterDetail
    AgrupadoConTotales = eMasterDetail
End Enum
End Namespace

Partial Public Class FrmConsultaPer

    ''' <summary>
    ''' Status text for the processing step, reached as AM003_ProcesandoDatos.Localizar through the
    ''' nested class.
    ''' </summary>
    Private NotInheritable Class AM003_ProcesandoDatos
        Public Const Localizar As String = "Procesando datos..."
    End Class
    Private Const EA_Consultar As String = "CONSULTAR"
    Private Const EA_ExcelPercepciones As String = "EXCEL"
    ''' <summary>
    ''' There are two separate empty-result texts: MSG000_NoHayInformacionAexportar for the export
    ''' and MSG001_NoHayInformacion for filters that match nothing.
    ''' </summary>
    Private Const MSG000_NoHayInformacionAexportar As String = "No hay información para exportar."
    Private Const MSG000_Nulo As String = ""
    Private Const MSG001_NoHayInformacion As String = "No hay información para los filtros indicados."
    Private Const MSG015_NoHayReporteConsulta As String = "No hay un reporte definido para la consulta."

    ''' <summary>Title of the messages and the format of the CUIT column.</summary>
    Private NotInheritable Class TMEC
        Public Const GetDescripcion As String = "Consulta de percepciones"
        Public Const Rojo As String = ""
    End Class

End Class

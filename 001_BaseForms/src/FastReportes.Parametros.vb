Imports System.Collections.Generic

Namespace BaseForms
    Partial Public Class FastReportes

        ''' <summary>
        ''' The user may save a changed layout of this report under TipoDiseno.
        ''' </summary>
        Public PermiteGuardarDiseno As Boolean
        Public TipoDiseno As Comunes.FuncionesComunes.EReportesSistema
        Public Entorno As SylaVel.Entorno
        ''' <summary>
        ''' The running balance column, the balance it starts from, and whether a positive balance
        ''' is shown on the credit side.
        ''' </summary>
        Public ColumnaSaldo As String = ""
        Public SaldoInicial As Decimal
        Public SaldoAlHaber As Boolean
        Public SinPie As Boolean
        ''' <summary>
        ''' Named values for the report, each with the label it is shown under.
        ''' </summary>
        Public ReadOnly Parametros As New Dictionary(Of String, Object)
        Public ReadOnly EtiquetasParametros As New Dictionary(Of String, String)

        Public Sub LimpiarParametros()
            Parametros.Clear()
            EtiquetasParametros.Clear()
            Filtros = Nothing
        End Sub

        ''' <summary>
        ''' The filters applied in the panel become the report's filter list, which the report
        ''' prints as its subtitle when it has none.
        ''' </summary>
        Public Sub AgregarParametrosDeFiltros(ByVal FP As FilterPanel)
            Filtros = New Dictionary(Of String, String)(FP.FiltrosAplicados)
        End Sub

        Public Sub AgregarParametro(ByVal Nombre As String, ByVal Valor As Object, ByVal Etiqueta As String)
            Parametros(Nombre) = Valor
            EtiquetasParametros(Nombre) = Etiqueta
        End Sub

        ''' <summary>
        ''' A saved layout as it is; with none, the layout of an empty report, so that the data
        ''' registered with it can be designed from scratch.
        ''' </summary>
        Public Shared Function AsegurarOrigenDt(ByVal Xml As String) As String
            If Not String.IsNullOrEmpty(Xml) Then Return Xml
            Using r As New FastReport.Report
                Return r.SaveToString()
            End Using
        End Function

        ''' <summary>
        ''' Gives each data band of the layout that has no data source the first data source
        ''' registered with the report, so the classic list shows the registered rows.
        ''' </summary>
        Public Shared Sub EngancharVistaClasica(ByVal Rep As FastReport.Report)
            Dim origen As FastReport.Data.DataSourceBase = Nothing
            For Each ds As FastReport.Data.DataSourceBase In Rep.Dictionary.DataSources
                If ds.Enabled Then origen = ds : Exit For
            Next
            If origen Is Nothing Then Exit Sub
            For Each b As FastReport.Base In Rep.AllObjects
                Dim banda As FastReport.DataBand = TryCast(b, FastReport.DataBand)
                If banda IsNot Nothing AndAlso banda.DataSource Is Nothing Then banda.DataSource = origen
            Next
        End Sub

    End Class
End Namespace

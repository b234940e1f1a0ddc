Partial Public Class FrmDetAplica

    ''' <summary>
    ''' Each constant in CH1 holds exactly its own name as text, so CH1.FECHA_ and the literal
    ''' "FECHA_" can be used interchangeably when naming a column.
    ''' </summary>
    Private NotInheritable Class CH1
        Public Const ASIENTO_ As String = "ASIENTO_"
        Public Const FECHA_ As String = "FECHA_"
        Public Const TIPO_ As String = "TIPO_"
        Public Const HASTA_ As String = "HASTA_"
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const SALDO_ As String = "SALDO_"
        Public Const NUMERO_COMPROBANTE_ As String = "NUMERO_COMPROBANTE_"
        Public Const RECIBO_ As String = "RECIBO_"
        Public Const ASIENTO_APLICA_ As String = "ASIENTO_APLICA_"
        Public Const ASIENTO_ORIGEN_ As String = "ASIENTO_ORIGEN_"
    End Class
    ''' <summary>
    ''' The values come in pairs, a Texto_ name and a plain name, for each of Ver/Visualizar,
    ''' Imprimir and Salir.
    ''' </summary>
    Private NotInheritable Class GB
        Public Const Texto_Ver As String = "Texto_Ver"
        Public Const Visualizar As String = "Visualizar"
        Public Const Texto_Imprimir As String = "Texto_Imprimir"
        Public Const Imprimir As String = "Imprimir"
        Public Const Texto_Salir As String = "Texto_Salir"
        Public Const Salir As String = "Salir"
    End Class
    ''' <summary>The background work now running (the argument it was started with).</summary>
    Private Function GetCurrentAsyncProcess() As String
        ' This returns the field as it stands when the call is made, with no copy and no check.
        Return CurrentAsyncProcess
    End Function

    ''' <summary>The background work, the permission to view a voucher and the stock form's use case and mode.</summary>
    Private NotInheritable Class GC
        ''' <summary>
        ''' CONSULTAR is the text that GetCurrentAsyncProcess returns while the query work runs, so
        ''' comparing against it tells that work apart from any other.
        ''' </summary>
        Public Const AsyncProcess As String = "CONSULTAR"
        Public Const Permiso_Ver As String = "PERMITIR_VER"
        ''' <summary>Prefix of a use case that carries a voucher code (as FrmMovimientosDeStock reads it).</summary>
        Public Const AccRuta_Movimientos_de_Stock As String = "USE_CASE"
        ''' <summary>
        ''' This text is the mode handed to the stock form, which then opens to view a voucher
        ''' rather than edit it.
        ''' </summary>
        Public Const ModoConsulta As String = "Consultando"
    End Class

    ''' <summary>The voucher tables (COMPROBANTES.TABLA_) whose applications the form lists, as FrmConsultaCom passes them.</summary>
    Private NotInheritable Class Tablas
        ''' <summary>
        ''' Go by the values here, not the constant names: a voucher whose TABLA_ is ASIENTOS
        ''' matches PVentasDetalle, ORDPAGO matches PCompras and RELACIONES matches SCVencimientos.
        ''' </summary>
        Public Const PVentasDetalle As String = "ASIENTOS"
        Public Const PCompras As String = "ORDPAGO"
        Public Const SCVencimientos As String = "RELACIONES"
    End Class
    Private NotInheritable Class GSQL
        ''' <summary>
        ''' ASIENTO is the name of the query parameter that carries the entry number.
        ''' </summary>
        Public Const Param_Asiento As String = "ASIENTO"
        ' The applications' queries: hidden, so empty.
        Public Const Select_Aplicaciones_PVDetalle As String = ""
        Public Const Select_Aplicaciones_Compras As String = ""
        Public Const Select_Aplicaciones_Venta As String = ""
    End Class
    Private NotInheritable Class GuiaTextos
        ''' <summary>
        ''' All three hold the same single-section pattern: 1234567.5 shows as 1,234,567.50, 0 as
        ''' 0.00 and -12.3 as -12.30, with the separators taken from the current culture and no
        ''' colour coming from the pattern itself.
        ''' </summary>
        Public Const FormatoMoneda_Positivo_Negativo_Rojo As String = "###,###,##0.00"
        Public Const FormatoMoneda As String = "###,###,##0.00"
        Public Const FormatoMoneda_Reporte As String = "###,###,##0.00"
    End Class
    Private NotInheritable Class GVD1
        ''' <summary>
        ''' GVD1 has the same six columns as GVDH plus ASIENTO_APLICA_, and each value equals its
        ''' constant's name.
        ''' </summary>
        Public Const ASIENTO_ As String = "ASIENTO_"
        Public Const PUNTO_DE_VENTA_ As String = "PUNTO_DE_VENTA_"
        Public Const NUMERO_DE_COMPROBANTE_ As String = "NUMERO_DE_COMPROBANTE_"
        Public Const FECHA_ As String = "FECHA_"
        Public Const SERIE_ As String = "SERIE_"
        Public Const NUMERO_DE_AJUSTE_ As String = "NUMERO_DE_AJUSTE_"
        Public Const ASIENTO_APLICA_ As String = "ASIENTO_APLICA_"
    End Class
    Private NotInheritable Class GVDH
        Public Const ASIENTO_ As String = "ASIENTO_"
        Public Const PUNTO_DE_VENTA_ As String = "PUNTO_DE_VENTA_"
        Public Const NUMERO_DE_COMPROBANTE_ As String = "NUMERO_DE_COMPROBANTE_"
        Public Const FECHA_ As String = "FECHA_"
        Public Const SERIE_ As String = "SERIE_"
        Public Const NUMERO_DE_AJUSTE_ As String = "NUMERO_DE_AJUSTE_"
    End Class
    Private NotInheritable Class SCV1
        ''' <summary>
        ''' These are the instalment columns, and each value equals its constant's name.
        ''' </summary>
        Public Const CUOTAS_ As String = "CUOTAS_"
        Public Const VENCIMIENTO_ As String = "VENCIMIENTO_"
        Public Const ACTUALIZADO_ As String = "ACTUALIZADO_"
        Public Const IMPORTE_ As String = "IMPORTE_"
    End Class

End Class

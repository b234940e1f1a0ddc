Partial Public Class FrmMovimientosDeStock

#Region "Constantes"

    ''' <summary>Names of the fields of the panels (and the columns of the combos' tables).</summary>
    Private NotInheritable Class eCN
        ''' <summary>
        ''' The two deposit keys differ in more than the digit: DEPOSI ends in an underscore and
        ''' DEPOSI2 does not.
        ''' </summary>
        Public Const DEPOSI As String = "DEPOSI_"
        Public Const DEPOSI2 As String = "DEPOSI2"
        Public Const ID As String = "NUMERO_"
        Public Const DESCRI As String = "NOMBRE_"
        Public Const TNROCOMP As String = "TALONARIO"
        Public Const NROCOMP As String = "NROCOMP"
        Public Const NROCOMP2 As String = "NROCOMP2"
        ''' <summary>
        ''' BAJA keys the field named FECHA, the same date field that eCo.BAJA labels "Fecha".
        ''' </summary>
        Public Const BAJA As String = "FECHA"
        Public Const OBSERV As String = "OBSERV_"
        Public Const STK_DEPOSI As String = "STKDEP"
    End Class

    ''' <summary>Labels of the fields and columns.</summary>
    Private NotInheritable Class eCo
        ''' <summary>
        ''' The field keys for these labels are in eCN under the same member names. TNROCOMPDESTINO,
        ''' RESPON, CODART, CODART_SERIE and UBICACION have no eCN counterpart.
        ''' </summary>
        Public Const DEPOSI As String = "Depósito"
        Public Const TNROCOMP As String = "Talonario"
        Public Const TNROCOMPDESTINO As String = "Talonario destino"
        Public Const NROCOMP As String = "Número"
        Public Const BAJA As String = "Fecha"
        Public Const RESPON As String = "Responsable"
        Public Const OBSERV As String = "Observaciones"
        Public Const CODART As String = "Artículo"
        Public Const CODART_SERIE As String = "Artículo / Nro. de serie"
        Public Const STK_DEPOSI As String = "Stock"
        Public Const UBICACION As String = "Ubicación"
    End Class

    ''' <summary>Columns of the movement's lines (BEComproStock.DtDetalles) and of the Excel file.</summary>
    Private NotInheritable Class eCArtMv
        ''' <summary>
        ''' CODART and CODART_ both name the column CODIGO_. CODIGO names a different column, one
        ''' without the underscore.
        ''' </summary>
        Public Const CODART As String = "CODIGO_"
        Public Const CODART_ As String = "CODIGO_"
        Public Const CODIGO As String = "CODIGO"
        Public Const CANTID_ As String = "CANTID_"
        Public Const DESCRI As String = "DESCRI_"
        Public Const UNIDAM_ As String = "UNIDAM_"
        Public Const SERIAL_ As String = "SERIAL_"
        Public Const KARTXUNI_ As String = "KARTXUNI_"
        ''' <summary>
        ''' The member is called DEPOSI_, but the column it names is UBICAR_, not the DEPOSI_ key
        ''' used in eCN.
        ''' </summary>
        Public Const DEPOSI_ As String = "UBICAR_"
        Public Const INTNUM_ As String = "INTNUM_"
        Public Const INTDEP_ As String = "INTDEP_"
        Public Const CODMOV_ As String = "CODMOV_"
    End Class

    ''' <summary>Texts and formats of the grid and the titles.</summary>
    Private NotInheritable Class eCom
        Public Const CODART As String = ""
        Public Const DEPOSI_ As String = ""
        Public Const UNIDAM_ As String = "Unidad"
        Public Const SERIAL_ As String = "Nro. de serie"
        Public Const KARTXUNI_ As String = "Art. por unidad"
        Public Const APara As String = ""
        ''' <summary>
        ''' A separator with a space on each side, for joining two texts.
        ''' </summary>
        Public Const Character As String = " - "
        Public Const Espacio As String = " "
        ''' <summary>
        ''' Comprobante and Lineas end in a space so a value can be appended directly: Lineas
        ''' followed by 3 reads "Líneas: 3". EsTotal starts with four spaces, which keep it apart
        ''' from any text placed before it.
        ''' </summary>
        Public Const Comprobante As String = "Comprobante "
        Public Const Lineas As String = "Líneas: "
        Public Const EsTotal As String = "    Cantidad total: "
        ''' <summary>
        ''' F2 is the standard .NET numeric format "N2", which gives group separators and two
        ''' decimals. Under an invariant culture, 1234.5 shows as 1,234.50.
        ''' </summary>
        Public Const F2 As String = "N2"
    End Class

    Private NotInheritable Class eTit
        Public Const DATOSGENERALES As String = "Datos generales"
        ''' <summary>
        ''' DETALLE has the same text as eCom.Comprobante. DElem has a space on each side so it can
        ''' sit between two texts.
        ''' </summary>
        Public Const DETALLE As String = "Comprobante "
        Public Const DETALLECONTRA As String = "Contracomprobante "
        Public Const DETALLEDESDE As String = "Desde el comprobante "
        Public Const DETALLESRM As String = "Artículos"
        Public Const NOHAYCOMPROCONTRA As String = "Sin contracomprobante"
        Public Const DElem As String = " en "
    End Class

    Private NotInheritable Class eMsg
        Public Const Aviso As String = "Movimientos de stock"
        Public Const PrimeroEsc1 As String = "Hay artículos cargados que se perderán. ¿Sale de todos modos?"
        Public Const SerialMultiple As String = "El número de serie está en más de un artículo."
        ''' <summary>
        ''' SerieNoDispo1 ends with a space and SerieNoDispo2 starts with the period, so they read
        ''' as one question when a deposit name sits between them. SerieSinStock has the same text
        ''' as SerieNoDispo1 but no second part.
        ''' </summary>
        Public Const SerieNoDispo1 As String = "El número de serie no tiene stock en el depósito "
        Public Const SerieNoDispo2 As String = ". ¿Lo usa de todos modos?"
        Public Const SerieError As String = "La cantidad del número de serie supera su total."
        Public Const SerieSinStock As String = "El número de serie no tiene stock en el depósito "
        Public Const ArticuloSerieSinAsignar As String = "El artículo lleva número de serie: ingrese el número de serie."
        ''' <summary>
        ''' NumeroGenerado ends in a space for the number that follows. PreguntaSiImprime1 and
        ''' PreguntaSiImprime2 enclose a voucher text in a question.
        ''' </summary>
        Public Const NumeroGenerado As String = "Se generó el movimiento número "
        Public Const PreguntaSiImprime1 As String = "¿Imprime el comprobante "
        Public Const PreguntaSiImprime2 As String = "?"
        Public Const ReporteNoDisp As String = "El comprobante no tiene reporte."
        ''' <summary>
        ''' Ends in ": " so a reason can be appended after it.
        ''' </summary>
        Public Const ErrGenerarCo As String = "No se pudo generar el comprobante: "
        Public Const DifOrigDestino As String = "Los depósitos de origen y destino deben ser distintos."
        Public Const NecesitoNumero As String = "Ingrese el número del comprobante."
        Public Const NecesitoDeposito As String = "Elija el depósito."
        Public Const NecesitoObserv As String = "Ingrese las observaciones."
    End Class

    Private NotInheritable Class eMsgN
        Public Const GenCo1 As String = "Generando el comprobante..."
    End Class

    ''' <summary>Names of the buttons and of the background jobs.</summary>
    Private NotInheritable Class eCLA
        ''' <summary>
        ''' GENERAR and VOLVER hold the same texts as eBtn.GENERARCOM and eBtn.VOLVER. GEN_COMPRO
        ''' has no button text to match.
        ''' </summary>
        Public Const GENERAR As String = "Generar"
        Public Const GEN_COMPRO As String = "GenerarComprobante"
        Public Const VOLVER As String = "Volver"
    End Class

    Private NotInheritable Class eBtn
        Public Const GENERARCOM As String = "Generar"
        Public Const VOLVER As String = "Volver"
    End Class

    ''' <summary>
    ''' eModo.Consultando and eHead.Consulta hold the same text, "Consulta". The other values differ
    ''' between the two classes.
    ''' </summary>
    Private NotInheritable Class eModo
        Public Const Consultando As String = "Consulta"
        Public Const Modificando As String = "Modificacion"
    End Class

    Private NotInheritable Class eHead
        Public Const Alta As String = "Alta"
        Public Const Consulta As String = "Consulta"
    End Class

    ''' <summary>
    ''' The quote that a typed serial number may not hold and the character put in its place, which
    ''' also separates the voucher code at the end of the use case; and the mark of the title of a
    ''' form that numbers correlatively.
    ''' </summary>
    Private NotInheritable Class eSys
        Public Const sErrComilla1 As String = "'"
        Public Const sErrComilla2 As String = "_"
        Public Const sNroCorre As String = "correlativo"
    End Class

    Private NotInheritable Class eTablas
        Public Const USUARIOS As String = "USUARIOS"
        Public Const SERIALES As String = "SERIALES"
    End Class

    Private NotInheritable Class eCU
        Public Const RESPON As String = "RESPON_"
    End Class

    Private NotInheritable Class eCUsuario
        ''' <summary>
        ''' NUMERO_ is the same column name as eCN.ID.
        ''' </summary>
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const IMPORTAR_EXCEL As String = "ImportarExcel"
    End Class

    Private NotInheritable Class eCSer
        ''' <summary>
        ''' Here the article column is CODART_, not the CODIGO_ used in eCArtMv, so serial rows and
        ''' movement lines name it differently.
        ''' </summary>
        Public Const CODIGO As String = "CODART_"
        Public Const NUMINT As String = "NUMINT_"
    End Class

    Private NotInheritable Class eCStkSer
        ''' <summary>
        ''' CANTID has the same text as eCArtMv.CANTID_, while CANTTOT has no underscore.
        ''' </summary>
        Public Const CANTID As String = "CANTID_"
        Public Const CANTTOT As String = "CANTTOT"
    End Class

    ''' <summary>The parameter that lets articles without stock be moved (ten characters at most).</summary>
    Private NotInheritable Class ePH
        ''' <summary>
        ''' VTANOARTIN is the member name cut to its first ten characters, which keeps it within the
        ''' ten-character limit.
        ''' </summary>
        Public Const VTANOARTINEX As String = "VTANOARTIN"
    End Class

    Private NotInheritable Class mMnu
        Public Const IMPORTARDESDEEXCEL As String = "Importar desde Excel"
    End Class

#End Region

End Class

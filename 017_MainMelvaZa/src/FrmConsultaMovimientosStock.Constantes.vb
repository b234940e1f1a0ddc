Partial Public Class FrmConsultaMovimientosStock

#Region "Constantes"

    ' Names of the filters: the dictionary that ConsultarMovimientosStock reads has these keys.
    Private Const cimFILTROARTICULO As String = "ARTICULO"
    ''' <summary>
    ''' Each key is the plain text the dictionary holds, and several keys differ from their constant
    ''' names, as cimDEPOSITOS with DEPOSITO and cimNUMEROSE with NROSERIE, so a lookup must go by
    ''' the value.
    ''' </summary>
    Private Const cimFILTRODETALLE As String = "DETALLE"
    Private Const cimFECHADESDE As String = "FECHADESDE"
    Private Const cimFECHAHASTA As String = "FECHAHASTA"
    Private Const cimDEPOSITOS As String = "DEPOSITO"
    Private Const cimNUMEROSE As String = "NROSERIE"
    Private Const cimNUMCOMPROBANTE As String = "COMPROBANTE"
    Private Const cimCODIGOCAJA As String = "CAJA"
    Private Const cimSUCURSAL As String = "SUCURSAL"
    Private Const cimTIPOMOV As String = "TIPOMOV"
    Private Const cmbPRESUPUESTO As String = "PRESUPUESTO"
    Private Const cmbCUENTACONTABLE As String = "CUENTACONTABLE"
    Private Const cimPUNTODEVENTA As String = "PUNTOVENTA"
    Private Const cimCLIENTE As String = "CLIENTE"
    Private Const cimPROVEEDOR As String = "PROVEEDOR"
    Private Const cimGRUPOS As String = "GRUPO"
    Private Const cmbMovimientos As String = "MOVIMIENTOS"
    Private Const cimLISTAPRECIOS As String = "LISTAPRECIOS"
    Private Const cimVERDETALLADO As String = "VERDETALLADO"
    Private Const cimSERIAL As String = "SERIAL"

    ' Columns of the movements that the query returns.
    Private Const cimFECHAHORA As String = "FECHA"
    Private Const cimRAZONSOCIAL As String = "RAZONSOCIAL"
    Private Const cimPRECIOUNITARIO As String = "PRECIOUNITARIO"
    Private Const cimNRECNROITEM As String = "NROINT"

    ' Labels.
    Private Const cimARTICULO As String = "Artículo"
    Private Const cimDETALLE As String = "Detalle"
    Private Const cFECHADESDE As String = "Desde"
    Private Const cimHASTA As String = "Hasta"
    Private Const cDEPOSITO As String = "Depósito"
    Private Const cNROSERIE As String = "Nro. de serie"
    Private Const cCOMPROBANTE As String = "Comprobante"
    Private Const cCAJA As String = "Caja"
    Private Const cSUCURSAL As String = "Sucursal"
    Private Const cESTADO As String = "Operaciones"
    Private Const cPRESUPUESTO As String = "Presupuestos"
    Private Const cimCUENTA As String = "Cuenta contable"
    Private Const cPUNTODEVENTA As String = "Punto de venta"
    Private Const cCLIENTE As String = "Cliente"
    Private Const cPROVEEDOR As String = "Proveedor"
    Private Const cGRUPO As String = "Grupo"
    Private Const cimPRECIO As String = "Importe"
    Private Const cLISTAPRECIOS As String = "Lista de precios"
    Private Const cVERDETALLADO As String = "A la fecha hasta"
    Private Const cSERIAL As String = "Por número de serie"
    Private Const cFECHA As String = "Fecha"
    Private Const cRazonSoc As String = "Razón social"
    ''' <summary>
    ''' Constants with the same text are still separate, as cimARTICULO and cimARTICULO1, cCANTIDAD
    ''' and cCANTIDADREAL, or cimSALDO and cSALDO, so changing one caption leaves the others as they
    ''' are.
    ''' </summary>
    Private Const cimARTICULO1 As String = "Artículo"
    Private Const cDETALLE As String = "Detalle"
    Private Const cimTCOMPRO As String = "Tipo de comprobante"
    Private Const cimNROSERIE As String = "Nro. de serie"
    Private Const cimCANTIDAD As String = "Cant."
    Private Const cCANTIDAD As String = "Cantidad"
    Private Const cCANTIDADREAL As String = "Cantidad"
    Private Const cimSALDO As String = "Saldo"
    Private Const cSALDO As String = "Saldo"
    Private Const cNUMEROSE As String = "Nro. de serie"
    Private Const cimENTIDAD As String = "Entidad"
    Private Const cimBOOLE As String = "Precio ponderado"
    Private Const cimABRIRCOMPROBANTE As String = "Ver comprobante"
    Private Const cimIMPRIMIR As String = "Imprimir"
    Private Const cimSALIR As String = "Salir"
    Private Const INFOTOTALES As String = "Totales"

    ' Buttons.
    Private Const btnVERCOMPROBANTE As String = "VerComprobante"
    Private Const btnIMPRIMIR As String = "Imprimir"
    Private Const btnCERRAR As String = "Cerrar"
    Private Const MENU_VER As String = "Ver"

    ' Formats, texts of the report and the status bar.
    Private Const FORMATOMONEDANDEC As String = "N2"
    Private Const TIPOMONEDANDEC As String = "N2"
    ''' <summary>
    ''' Custom date format with a two-digit day and month, a four-digit year and a 24-hour clock to
    ''' the minute; seconds are dropped, and the slash and colon are replaced by the culture's date
    ''' and time separators.
    ''' </summary>
    Private Const FORMATOFECHAHORA As String = "dd/MM/yyyy HH:mm"
    Private Const INICIO As String = "Consultando movimientos..."
    ''' <summary>
    ''' INFOREG and REGSTOTAL carry the same text and end in a space so a count can follow: with 25
    ''' rows the result reads Registros: 25.
    ''' </summary>
    Private Const INFOREG As String = "Registros: "
    Private Const FECHAEMISION As String = "Emitido el "
    Private Const REGSTOTAL As String = "Registros: "
    ''' <summary>
    ''' The leading and trailing spaces let these pieces be joined by plain concatenation, so
    ''' MOVIMIENTOSENTRE, DESDE, a date, HASTA and a date read Movimientos de stock desde el ...
    ''' hasta el ....
    ''' </summary>
    Private Const GUION As String = " - "
    Private Const MOVIMIENTOSENTRE As String = "Movimientos de stock"
    Private Const DESDE As String = " desde el "
    Private Const HASTA As String = " hasta el "
    Private Const TIPO As String = "Tipo: "
    Private Const COMA As String = ", "
    Private Const INVENTARIOS As String = ", inventario al "
    Private Const cSELECCIONAR As String = ""
    Private Const cMENSAJELARGO As String = "No hay ningún filtro que acote la consulta: puede traer todos los movimientos. ¿Consulta de todos modos?"
    Private Const cMENSAJENOREMNOCTE As String = "Este comprobante no se puede ver desde la consulta."

    ' How the voucher of a row is opened: the use case of the form and the parameters it takes.
    Private Const USECASE_FORCONS As String = "CONS_"
    ''' <summary>
    ''' The parameters are key:value pairs joined by a comma: McNOCONTABLE, an internal number such
    ''' as 120, McNOCONTABIT and a code such as 7 give NumInt:120,Codigo:7.
    ''' </summary>
    Private Const McNOCONTABLE As String = "NumInt:"
    Private Const McNOCONTABIT As String = ",Codigo:"
    ''' <summary>
    ''' Stock movements use the same layout: NAsi:, the number, ,Modo: and the mode give, for
    ''' example, NAsi:45,Modo:1.
    ''' </summary>
    Private Const cMOVSTOCK As String = "NAsi:"
    Private Const cMOVSTOCKIT As String = ",Modo:"

    ''' <summary>
    ''' Nested classes that hold only constants group related names, so callers write
    ''' SubProcesos.CONSULTAR or MENSAJES.NOHAYDATOS; NotInheritable keeps them from being extended.
    ''' </summary>
    Private NotInheritable Class SubProcesos
        Public Const CONSULTAR As String = "Consultar"
        Public Const IMPRIMIR As String = "Imprimir"
        Public Const VERDETALLECOMPRO As String = "VerDetalleComprobante"
    End Class

    Private NotInheritable Class MSGTIT
        Public Const INFO As String = "Movimientos de stock"
    End Class

    Private NotInheritable Class MENSAJES
        Public Const ELIJALOMQUESEA As String = "Elija el movimiento a ver."
        Public Const NOHAYDATOS As String = "No hay datos para imprimir."
        Public Const NORECUPERARDATOS As String = "No se pudieron recuperar los movimientos."
        Public Const NROCBTEINCORRECTO As String = "El comprobante del movimiento no existe."
        Public Const NOCONSDETCBTE As String = "No se puede consultar el detalle de este comprobante."
        ''' <summary>
        ''' SINPERMISO opens a parenthesis that SINPERMISOFIN closes, so a voucher name goes between
        ''' them: with Factura A the text becomes No tiene permiso para ver el comprobante (Factura
        ''' A).
        ''' </summary>
        Public Const SINPERMISO As String = "No tiene permiso para ver el comprobante ("
        Public Const SINPERMISOFIN As String = ")."
    End Class

    ''' <summary>The permissions (use cases) that the screen checks.</summary>
    Private NotInheritable Class PERMISOS
        Public Const PRESUP_ESVTACON As String = "PRESUPVTA"
        Public Const PUNTOVTA As String = "PUNTOVTA"
        Public Const STKDETALLE As String = "STKDETALLE"
        ''' <summary>
        ''' VENTCOMP ends in an underscore, unlike the other permissions, and VENTCOMP_EDL is its
        ''' own ten-character code, not VENTCOMP with a suffix.
        ''' </summary>
        Public Const VENTCOMP As String = "VENTCOMP_"
        Public Const VENTCOMP_EDL As String = "VENTCOMPED"
    End Class

    ''' <summary>Table names: the buscadores' tables and the values of COMPROBANTES.TABLA_.</summary>
    Private NotInheritable Class TN
        Public Const CAJAS As String = "CAJAS"
        Public Const DEPOSITOS As String = "DEPOSITOS"
        Public Const COMPROBANTES As String = "COMPROBANTES"
        Public Const SUCURSALES As String = "SUCURSALES"
        ''' <summary>
        ''' Some table names repeat: points of sale are read from DEPOSITOS like deposits, and
        ''' clients and suppliers both come from CUENTAS, so these constants cannot tell those
        ''' sources apart.
        ''' </summary>
        Public Const PUNTODEVENTA As String = "DEPOSITOS"
        Public Const CLIENTES As String = "CUENTAS"
        Public Const PROVEEDORES As String = "CUENTAS"
        Public Const ARTGRUPOS As String = "GRUPO_ART"
        Public Const VENCOMPROBANTES As String = "MOVCONTABLES"
        Public Const NOCONTABLE As String = "MOVNOCONTABLES"
        Public Const PEDIDOSDEVENTAS As String = "PEDIDOS"
        Public Const MOVIMIENTOSDESTOCK As String = "MOV_ARTICULOS"
    End Class

    ''' <summary>Columns of the tables and of the movements, and the members of the combos.</summary>
    Private NotInheritable Class tC
        ''' <summary>
        ''' Key and Value are the property names of KeyValuePair, so a combo filled with such pairs
        ''' can use them as its value and display members.
        ''' </summary>
        Public Const CODIGO As String = "Key"
        Public Const DESCRIPCION As String = "Value"
        Public Const NOMBRE As String = "NOMBRE_"
        Public Const DENOMINACION As String = "DESCRI_"
        Public Const CODLISTA As String = "NUMERO_"
        ''' <summary>
        ''' DETALLE and NOMBRE both name the column NOMBRE_, while TIPODEARTICULO is the movement
        ''' column DETALLE.
        ''' </summary>
        Public Const DETALLE As String = "NOMBRE_"
        Public Const NROPTOVTA As String = "BOCA_"
        Public Const NUMERO As String = "CODCOM"
        Public Const COMPROBANTE As String = "COMPROBANTE"
        Public Const TIPODEARTICULO As String = "DETALLE"
        Public Const TIPODECOMPROBANTES As String = "TIPOCOM"
        Public Const NROINT As String = "Cpte."
        Public Const NRO As String = "Número"
        Public Const TIPO As String = "Tipo"
    End Class

    Private NotInheritable Class tD
        Public Const CODIGO As String = "CODART"
        Public Const CANT As String = "CANT"
        Public Const PRECIOVENTAPOND As String = "PRECIOVENTAPOND"
    End Class

    Private NotInheritable Class tDSDC
        Public Const NUMSERIE As String = "NUMSERIE"
        Public Const CANTIDADREAL As String = "CANTIDADREAL"
    End Class

    ''' <summary>The parameters that the screen reads (PARAMETROS.CODIGO_ holds ten characters).</summary>
    Private Class PARAMETROS
        Inherits SylaVel.PARAMETROS
        ''' <summary>
        ''' Both codes are nine characters long, within the ten that CODIGO_ holds.
        ''' </summary>
        Public Const STKPRESUP As String = "STKPRESUP"
        Public Const STKNROSERIE As String = "STKNROSER"
        ''' <summary>
        ''' Only forwards the Entorno to the base class; the constants above are what this class
        ''' adds.
        ''' </summary>
        Public Sub New(ENr As Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

    ''' <summary>The voucher types, with the kinds of COMPROBANTES.TIPO_ that the screen opens.</summary>
    Private Class COMPROBANTES
        Inherits SylaVel.COMPROBANTES
        ''' <summary>
        ''' Several members share a value: Facturas, Remitos and Pedidos are all ETipo.Ventas, so as
        ''' Tipos values they compare equal, and a Case that lists one of them matches all three.
        ''' </summary>
        Public Enum Tipos As Short
            Facturas = Global.Comunes.FuncionesComunes.ETipo.Ventas
            CreditoDebito = Global.Comunes.FuncionesComunes.ETipo.Compras
            Remitos = Global.Comunes.FuncionesComunes.ETipo.Ventas
            Pedidos = Global.Comunes.FuncionesComunes.ETipo.Ventas
            MovimientosDeStock = Global.Comunes.FuncionesComunes.ETipo.Stock
            Recibos = Global.Comunes.FuncionesComunes.ETipo.Cobros
            Pagos = Global.Comunes.FuncionesComunes.ETipo.Pagos
        End Enum
        Public Sub New(ENr As Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

#End Region

End Class

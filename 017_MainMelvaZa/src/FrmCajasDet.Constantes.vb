Partial Public Class FrmCajasDet

    ''' <summary>
    ''' Item names such as Agregar_, Cobrar_ and Salir_ equal their constant names, trailing
    ''' underscore included. ver_ and staff_ are lower case, so each must be spelled exactly when
    ''' matched.
    ''' </summary>
    Private Const Agregar_ As String = "Agregar_"
    ''' <summary>
    ''' MONEDA and MONEDA2 are distinct keys; only NROCAJ_ carries the trailing underscore.
    ''' </summary>
    Private NotInheritable Class ARQUEOS
        Public Const MONEDA As String = "MONEDA"
        Public Const MONEDA2 As String = "MONEDA2"
        Public Const NROCAJ_ As String = "NROCAJ_"
    End Class
    Private Const BASEAPP_Title As String = "Baseapp title"
    ''' <summary>
    ''' Short aliases of TiposDeControl values, so item declarations can pass BTB or CHKBOX where
    ''' the full enum member would otherwise be written.
    ''' </summary>
    Private Const BTB As BaseForms.TiposDeControl = BaseForms.TiposDeControl.eBoton
    Private Const CHKBOX As BaseForms.TiposDeControl = BaseForms.TiposDeControl.eCheckBox
    ''' <summary>
    ''' Unlike most keys here, these values are spaced words, not copies of the constant names.
    ''' </summary>
    Private Const ciAGREGAR As String = "Ci agregar"
    Private Const ciENCABEZADO As String = "Ci encabezado"
    Private Const ciVENTAS As String = "Ci ventas"
    ''' <summary>
    ''' Six keys: the unnumbered CotizacionReal and the suffixes _2 to _6. A seventh would need its
    ''' own constant.
    ''' </summary>
    Private NotInheritable Class COBRANZA
        Public Const CotizacionReal As String = "CotizacionReal"
        Public Const CotizacionReal_2 As String = "CotizacionReal_2"
        Public Const CotizacionReal_3 As String = "CotizacionReal_3"
        Public Const CotizacionReal_4 As String = "CotizacionReal_4"
        Public Const CotizacionReal_5 As String = "CotizacionReal_5"
        Public Const CotizacionReal_6 As String = "CotizacionReal_6"
    End Class
    ''' <summary>
    ''' cobranzas, facturacion, otrosgrupos, reportes, exportaciones and rotativos are lower case,
    ''' while Fracking is capitalised. Under the default binary comparison, the case must stay as
    ''' written.
    ''' </summary>
    Private Const cobranzas As String = "cobranzas"
    Private Const Cobrar_ As String = "Cobrar_"
    Private NotInheritable Class COMPROAPLIC
        Public Const IMPORTE_ As String = "IMPORTE_"
    End Class
    ''' <summary>Kinds of the filter panel's items: numbers, finders, check boxes and buttons.</summary>
    Private Const DC As BaseForms.TiposDeControl = BaseForms.TiposDeControl.eNumerico
    ''' <summary>
    ''' Inside this class the bare names DC and DDV resolve to these constants, not to the filter
    ''' panel's DC and DDV items, which are reached through the panel's properties.
    ''' </summary>
    Private Const DDV As BaseForms.TiposDeControl = BaseForms.TiposDeControl.eBuscador
    Private NotInheritable Class DETALLECC
        Public Const DetalleDeCaja_IMPDF As String = "DetalleDeCaja_IMPDF"
        Public Const DetalleDeCaja_FECHA As String = "DetalleDeCaja_FECHA"
    End Class
    Private NotInheritable Class DETASIENT
        Public Const ASIENT_ As String = "ASIENT_"
    End Class
    ''' <summary>
    ''' The text MovCtaCte is held by three constants: eC.MovCtaCte, eTablas.MovCtaCte and
    ''' Primitivas.TEXTOS.MovCtaCte. Changing one leaves the other two as they are.
    ''' </summary>
    Private NotInheritable Class eC
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const MovCtaCte As String = "MovCtaCte"
    End Class
    Private NotInheritable Class eConta
        Public Const Conta As String = "Conta"
    End Class
    Private NotInheritable Class eFechas
        Public Const Hoy As String = "Hoy"
    End Class
    Private Const Eliminar_ As String = "Eliminar_"
    Private NotInheritable Class eTablas
        Public Const PersonasFisicas As String = "PersonasFisicas"
        Public Const BusAsientos As String = "BusAsientos"
        Public Const MovCtaCte As String = "MovCtaCte"
        Public Const ComproCtaCte As String = "ComproCtaCte"
    End Class
    Private NotInheritable Class eTipoAsiento
        Public Const Propio As String = "Propio"
    End Class
    ''' <summary>
    ''' Values equal the member names, so NameOf on a member gives the same text as its value.
    ''' </summary>
    Private NotInheritable Class eTipoComprobante
        Public Const Factura As String = "Factura"
        Public Const OrdenCompra As String = "OrdenCompra"
        Public Const Presupuestos As String = "Presupuestos"
        Public Const Remito As String = "Remito"
        Public Const ImputacionPago As String = "ImputacionPago"
        Public Const Recibo As String = "Recibo"
    End Class
    Private NotInheritable Class eVariables
        Public Const RadMonedas As String = "RadMonedas"
        ''' <summary>
        ''' Both hold "System.Decimal", the full name that Type.FullName gives for Decimal.
        ''' </summary>
        Public Const TipoComprobante1 As String = "System.Decimal"
        Public Const DiasConComprobantes As String = "System.Decimal"
    End Class
    Private Const facturacion As String = "facturacion"
    Private NotInheritable Class FiltroFracking
        Public Const nroturno As String = "nroturno"
    End Class
    Private Const Fracking As String = "Fracking"
    Private Const Imprime_ As String = "Imprime_"
    Private NotInheritable Class ING_EGRESOS
        Public Const CUENTA_CORRIENTE As String = "CUENTA_CORRIENTE"
        Public Const CHEQUES_CARTERA As String = "CHEQUES_CARTERA"
        Public Const EFECTIVO As String = "EFECTIVO"
        Public Const RETENCIONES As String = "RETENCIONES"
        Public Const DOLARES_PROPIOS As String = "DOLARES_PROPIOS"
        Public Const CHEQUE_3 As String = "CHEQUE_3"
    End Class
    ''' <summary>
    ''' Mixes underscore-ended keys such as TURCAJ_ with INDICE_FP and PVENFacturas, so a trailing
    ''' underscore is not a rule to rely on when adding a key.
    ''' </summary>
    Private NotInheritable Class MOVCOBOS
        Public Const INDICE_FP As String = "INDICE_FP"
        Public Const TIPOOPER_ As String = "TIPOOPER_"
        Public Const TURCAJ_ As String = "TURCAJ_"
        Public Const SALDO_ As String = "SALDO_"
        Public Const LEGENDC_ As String = "LEGENDC_"
        Public Const PVENFacturas As String = "PVENFacturas"
    End Class
    Private NotInheritable Class OTRAS_MON
        Public Const OTRA_MON_ As String = "OTRA_MON_"
    End Class
    Private Const otrosgrupos As String = "otrosgrupos"
    Private Const reportes As String = "reportes"
    Private Const exportaciones As String = "exportaciones"
    ''' <summary>Permission key of the vouchers (alone, or followed by a voucher code).</summary>
    Private Const comprobantes As String = "COMPROBANTES"
    ''' <summary>
    ''' Nested holders of texts. TXT values that begin with CPT_ equal their names, and the rest are
    ''' the name in sentence case: LISTAVACIA gives "Listavacia", and DOCUMINSERTADOS_1 gives
    ''' "Documinsertados 1", with the underscore turned into a space.
    ''' </summary>
    Private NotInheritable Class Primitivas
        Public NotInheritable Class String_Info
            ''' <summary>
            ''' Text is a spaced phrase, while NombreFormulario is a key equal to its name.
            ''' </summary>
            Public Const Text As String = "String info"
            Public Const NombreFormulario As String = "NombreFormulario"
        End Class
        Public NotInheritable Class TXT
            Public Const LISTAVACIA As String = "Listavacia"
            Public Const NOHAYFILASEL As String = "Nohayfilasel"
            Public Const GENERAR_COMPROS As String = "Generar compros"
            Public Const CPT_COMPCLI As String = "CPT_COMPCLI"
            Public Const BUSQUEDANOLISTADA As String = "Busquedanolistada"
            Public Const FACTURADOS As String = "Facturados"
            Public Const NOFACTURADOS As String = "Nofacturados"
            Public Const DOCUMINSERTADOS_1 As String = "Documinsertados 1"
            Public Const DOCUMINSERTADOS_2 As String = "Documinsertados 2"
            Public Const CPT_GRU As String = "CPT_GRU"
            Public Const CPT_FP As String = "CPT_FP"
            Public Const CPT_TESO As String = "CPT_TESO"
            Public Const CPT_DJ As String = "CPT_DJ"
            Public Const CPT_DDV As String = "CPT_DDV"
            Public Const CPT_HJ As String = "CPT_HJ"
            Public Const CPT_CLI As String = "CPT_CLI"
            Public Const DETCAJA As String = "DETCAJA"
            Public Const NOESPOSIBLEMODIFICAR As String = "Noesposiblemodificar"
            Public Const BORRARCOMPROPUNTERO As String = "Borrarcompropuntero"
            Public Const NOSEPUEDEELIMINAR As String = "Nosepuedeeliminar"
            Public Const ELIMINARCOMPROPUNTERO As String = "Eliminarcompropuntero"
            Public Const ERRORELIMINAR As String = "Erroreliminar"
            Public Const SOLOCOMPCTACTE As String = "Solocompctacte"
        End Class
        Public NotInheritable Class TEXTOS
            Public Const Informe As String = "Informe"
            Public Const MovCtaCte As String = "MovCtaCte"
        End Class
    End Class
    ''' <summary>
    ''' RepInd, seleccion and Variables each equal their names. Variables is a class-level key,
    ''' distinct from the eVariables holder above.
    ''' </summary>
    Private Const RepInd As String = "RepInd"
    Private Const rotativos As String = "rotativos"
    Private Const Salir_ As String = "Salir_"
    Private Const seleccion As String = "seleccion"
    Private Const Seleccionar_ As String = "Seleccionar_"
    Private Const staff_ As String = "staff_"
    Private Const Variables As String = "Variables"
    Private Const ver_ As String = "ver_"

End Class

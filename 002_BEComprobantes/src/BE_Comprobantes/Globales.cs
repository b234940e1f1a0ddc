/*
 * Names, as public string constants, the configuration keys that voucher behaviour is looked up
 * by. Five classes group keys of the COMPROBANTES.COMPOR_ settings by area: billing, stock,
 * transport, accounting and articles. GlobalesSistema.RefExtra groups codes of PARAMETROS. In the
 * five COMPOR_ classes every value spells its own identifier letter for letter, so a key reads the
 * same in code and in stored settings; RefExtra instead maps descriptive identifiers onto short
 * codes. Nothing here reads or writes a setting: callers hand these constants to Compor or
 * EN.PH.Setear, which do the lookup.
 */
namespace BE_Comprobantes
{
    /// <summary>
    /// Claves de COMPROBANTES.COMPOR_ que lee Compor.
    /// </summary>
    public static class GlobalesFacturacion
    {
        /// <summary>
        /// Because these are public const, any other assembly gets the string copied into its own
        /// compiled code. Changing a value here does not reach that code until it is rebuilt, so
        /// treat each value as the stored key it has to match, not as a label that is free to edit.
        /// </summary>
        public const string ABRECAJON = "ABRECAJON";
        public const string ACEPTA_DESCUENTOS_CONIVA = "ACEPTA_DESCUENTOS_CONIVA";
        public const string ACEPTA_REMITO_CARNICO = "ACEPTA_REMITO_CARNICO";
        public const string ACTUALIZA_CARRITO = "ACTUALIZA_CARRITO";
        public const string AlRecalcularPrecioNoTocarDtos = "AlRecalcularPrecioNoTocarDtos";
        public const string AplicaDtosORecargosAutomaticamente = "AplicaDtosORecargosAutomaticamente";
        public const string BAJARLINEA = "BAJARLINEA";
        public const string BASTA_DE_VENDER_CUANDO_STOCK_0 = "BASTA_DE_VENDER_CUANDO_STOCK_0";
        public const string BOTON_STOCKDEP = "BOTON_STOCKDEP";
        public const string BTN_BuscarXatributo = "BTN_BuscarXatributo";
        public const string BTN_MEMODESCRIP = "BTN_MEMODESCRIP";
        public const string BUSQ_NO_EXACTO = "BUSQ_NO_EXACTO";
        /// <summary>
        /// CALCULA_PERCEPCION_IB, its _MUNI and _NOLOC_PRE variants and CALCULA_PERCEPCION_IVA are
        /// four separate keys; one being the leading text of another creates no link between them
        /// here.
        /// </summary>
        public const string CALCULA_PERCEPCION_IB = "CALCULA_PERCEPCION_IB";
        public const string CALCULA_PERCEPCION_IB_MUNI = "CALCULA_PERCEPCION_IB_MUNI";
        public const string CALCULA_PERCEPCION_IB_NOLOC_PRE = "CALCULA_PERCEPCION_IB_NOLOC_PRE";
        public const string CALCULA_PERCEPCION_IVA = "CALCULA_PERCEPCION_IVA";
        public const string CAMPOCTALISTA = "CAMPOCTALISTA";
        public const string CAMPO_CANTID_X_ENTEROS = "CAMPO_CANTID_X_ENTEROS";
        public const string CANTIDADESXPRESENTACION = "CANTIDADESXPRESENTACION";
        public const string CARGAPRECIOXBULTO = "CARGAPRECIOXBULTO";
        public const string CARTAENBLANCO = "CARTAENBLANCO";
        public const string CERO = "CERO";
        public const string CERRAR_AL_GRABAR = "CERRAR_AL_GRABAR";
        public const string COLOR_DG = "COLOR_DG";
        /// <summary>
        /// Entries follow ordinal string order, where uppercase letters sort before lowercase and
        /// letters before the underscore: COLOR_DG precedes COL_PRECIO_EN_EU because 'O' (0x4F) is
        /// below '_' (0x5F). A new key goes where String.CompareOrdinal places it.
        /// </summary>
        public const string COL_PRECIO_EN_EU = "COL_PRECIO_EN_EU";
        public const string CONCANTID = "CONCANTID";
        public const string CONTRACOMPRO = "CONTRACOMPRO";
        public const string CONTRACOMPRO_SILENCIOSO = "CONTRACOMPRO_SILENCIOSO";
        public const string CONTROL_LIM_CRED_CTACTE = "CONTROL_LIM_CRED_CTACTE";
        public const string COPIAR_DESDE_EXCEL = "COPIAR_DESDE_EXCEL";
        public const string CTACTE = "CTACTE";
        /// <summary>
        /// CajaHabilitadas follows CTACTE and the other all-uppercase C keys, since at the second
        /// character 'a' (0x61) sorts after every uppercase letter such as 'T' (0x54).
        /// </summary>
        public const string CajaHabilitadas = "CajaHabilitadas";
        public const string Con_Fecha_De_Entrega = "Con_Fecha_De_Entrega";
        public const string DEPOSITO_X_DEFECTO = "DEPOSITO_X_DEFECTO";
        public const string DESPACHO_EN_GRILLA = "DESPACHO_EN_GRILLA";
        public const string DIASPARAVEN = "DIASPARAVEN";
        public const string DIASVTO = "DIASVTO";
        public const string ENVIAR_API = "ENVIAR_API";
        public const string En_esta_cuenta_solo_aplica_lo_siguiente = "En_esta_cuenta_solo_aplica_lo_siguiente";
        public const string FECHAMAYOR = "FECHAMAYOR";
        public const string FECHAMENOR = "FECHAMENOR";
        public const string FORPAGOXDEFECTO = "FORPAGOXDEFECTO";
        public const string FORPAGO_X_CTACTE = "FORPAGO_X_CTACTE";
        public const string GRABA_VENDEDOR = "GRABA_VENDEDOR";
        public const string HOTANULAR = "HOTANULAR";
        public const string HeredaFecha = "HeredaFecha";
        public const string IMPRESORA_REPORTE_POST_GRABAR = "IMPRESORA_REPORTE_POST_GRABAR";
        public const string LIMITELINEAS = "LIMITELINEAS";
        public const string LISTAS_POR_LINEA = "LISTAS_POR_LINEA";
        public const string MODIPADREHIJOS = "MODIPADREHIJOS";
        public const string MONEDAXDEF = "MONEDAXDEF";
        public const string MONTOLIMITE = "MONTOLIMITE";
        public const string MOSTRARCAMPODESCUENTOS = "MOSTRARCAMPODESCUENTOS";
        public const string MOSTRAR_RENTABILIDAD = "MOSTRAR_RENTABILIDAD";
        public const string MUESTRACAMPOORDEN = "MUESTRACAMPOORDEN";
        public const string MUESTRACTAMADREN1 = "MUESTRACTAMADREN1";
        public const string MUESTRALISTAPRECIO = "MUESTRALISTAPRECIO";
        public const string MUESTRAVENDEDOR = "MUESTRAVENDEDOR";
        public const string MUESTRA_COLOR = "MUESTRA_COLOR";
        public const string MUESTRA_DEPOSITOS = "MUESTRA_DEPOSITOS";
        public const string MUESTRA_DTOS_X_PAGO_A_TERMINO = "MUESTRA_DTOS_X_PAGO_A_TERMINO";
        public const string MUESTRA_FEC_VIAJANTE = "MUESTRA_FEC_VIAJANTE";
        public const string MUESTRA_MODOS_DIFER = "MUESTRA_MODOS_DIFER";
        public const string MUESTRA_PRECIO_FINAL = "MUESTRA_PRECIO_FINAL";
        public const string MUESTRA_STOCK_X_REGLAS = "MUESTRA_STOCK_X_REGLAS";
        public const string MostrarPesoUnitario = "MostrarPesoUnitario";
        public const string NODUPLICAR_ARTICULOS = "NODUPLICAR_ARTICULOS";
        public const string NO_IMPRIME_HIJOS = "NO_IMPRIME_HIJOS";
        public const string NO_IMPRIME_PADRES = "NO_IMPRIME_PADRES";
        public const string NO_PASAR_OBSERVA_POR_REGLA = "NO_PASAR_OBSERVA_POR_REGLA";
        public const string No_Agregar_lineas = "No_Agregar_lineas";
        public const string No_Pasar_Numero_Por_Regla = "No_Pasar_Numero_Por_Regla";
        public const string OCULTAPRECIOS = "OCULTAPRECIOS";
        public const string PASAR_SOLO_LOS_HIJOS = "PASAR_SOLO_LOS_HIJOS";
        public const string PASAR_a_HISTORICO = "PASAR_a_HISTORICO";
        public const string PERMITE_DTOS_GENERALES = "PERMITE_DTOS_GENERALES";
        public const string PIDEOBRA = "PIDEOBRA";
        public const string PIDE_DOMICILIO = "PIDE_DOMICILIO";
        public const string PRECIOBLOQ = "PRECIOBLOQ";
        public const string PREGUNTA = "PREGUNTA";
        public const string PRIMEROELARTICULO = "PRIMEROELARTICULO";
        public const string PuntoVenta = "PuntoVenta";
        public const string RECALCULAR_PRECIO = "RECALCULAR_PRECIO";
        /// <summary>
        /// RECALCULAR_PRECIO_A_PARTIR_DE_OTRO is a key of its own, not a modifier of
        /// RECALCULAR_PRECIO above it, even though it begins with that text.
        /// </summary>
        public const string RECALCULAR_PRECIO_A_PARTIR_DE_OTRO = "RECALCULAR_PRECIO_A_PARTIR_DE_OTRO";
        public const string RENTABILIDAD_MIN = "RENTABILIDAD_MIN";
        public const string REPORTE_POST_GRABAR = "REPORTE_POST_GRABAR";
        public const string RESUMIR_Y_OCULTAR_ARTICULOS = "RESUMIR_Y_OCULTAR_ARTICULOS";
        public const string SERIES_EN_GRILLA = "SERIES_EN_GRILLA";
        public const string SIGNOHIJOSOPUESTO = "SIGNOHIJOSOPUESTO";
        public const string SIN_CONTROLSTK = "SIN_CONTROLSTK";
        public const string SOLAPA_HIJOS_DESHABILITADO = "SOLAPA_HIJOS_DESHABILITADO";
        public const string SOLOSUBE = "SOLOSUBE";
        public const string SOLO_CANTIDADES_MENOR_IGUAL = "SOLO_CANTIDADES_MENOR_IGUAL";
        public const string SOLO_LISTAS_X_TIPO_PRESUPUESTO = "SOLO_LISTAS_X_TIPO_PRESUPUESTO";
        public const string SOLO_PREPARADOS = "SOLO_PREPARADOS";
        public const string TALONARIOPORDEFECTO = "TALONARIOPORDEFECTO";
        public const string TOMAR_FOCO_DG = "TOMAR_FOCO_DG";
        /// <summary>
        /// TOMA_PERCEPCION_ORIGINAL comes after TOMAR_FOCO_DG because at the fifth character 'R'
        /// (0x52) sorts before '_' (0x5F).
        /// </summary>
        public const string TOMA_PERCEPCION_ORIGINAL = "TOMA_PERCEPCION_ORIGINAL";
        public const string TraerSoloLasOfertasNOVencidas = "TraerSoloLasOfertasNOVencidas";
        public const string VALIDAARCHIVOAFIP_ICCUENTAS = "VALIDAARCHIVOAFIP_ICCUENTAS";
        public const string VALIDAR_MAXIMA_BONIFICACION = "VALIDAR_MAXIMA_BONIFICACION";
        public const string VALIDA_STOCK_X_REGLAS = "VALIDA_STOCK_X_REGLAS";
        public const string VENDEDOR = "VENDEDOR";
        public const string VERIFICARFACVENCIDAS = "VERIFICARFACVENCIDAS";
        public const string VER_UBICACION_X_LINEA = "VER_UBICACION_X_LINEA";
    }

    /// <summary>
    /// Claves de COMPROBANTES.COMPOR_ que lee Compor.
    /// </summary>
    public static class GlobalesStock
    {
        /// <summary>
        /// Four stock keys; ESTADOS is separate from ESTADOACAMBIAR and ESTADOPERMITIDO although it
        /// shares their first six letters, and the three sort A, P, S after that point.
        /// </summary>
        public const string DETERMINAESTADOAIMPRIMIR = "DETERMINAESTADOAIMPRIMIR";
        public const string ESTADOACAMBIAR = "ESTADOACAMBIAR";
        public const string ESTADOPERMITIDO = "ESTADOPERMITIDO";
        public const string ESTADOS = "ESTADOS";
    }

    /// <summary>
    /// Claves de COMPROBANTES.COMPOR_ que lee Compor.
    /// </summary>
    public static class GlobalesTransportes
    {
        /// <summary>
        /// Two transport keys, kept in their own class, so callers write
        /// GlobalesTransportes.TRANSPORTES or GlobalesTransportes.CAMPODATOS.
        /// </summary>
        public const string CAMPODATOS = "CAMPODATOS";
        public const string TRANSPORTES = "TRANSPORTES";
    }

    /// <summary>
    /// Claves de COMPROBANTES.COMPOR_ que lee Compor.
    /// </summary>
    public static class GlobalesContabilidad
    {
        /// <summary>
        /// Accounting keys in the same ordinal order; FILTRA_CAMPOCENCOS_X_TIPO precedes
        /// FILTRA_CAMPO_X_CUENTA_PRE since 'C' sorts before '_'.
        /// </summary>
        public const string ACT_COSTO = "ACT_COSTO";
        public const string CENTROS_DEL_AUTO = "CENTROS_DEL_AUTO";
        public const string CENTROS_GLOBAL = "CENTROS_GLOBAL";
        public const string CENTROS_X_LINEA = "CENTROS_X_LINEA";
        public const string COM_RENGLON_AJUSTE_DTO = "COM_RENGLON_AJUSTE_DTO";
        public const string COM_RENGLON_AJUSTE_RECARGO = "COM_RENGLON_AJUSTE_RECARGO";
        public const string FILTRA_CAMPOCENCOS_X_TIPO = "FILTRA_CAMPOCENCOS_X_TIPO";
        public const string FILTRA_CAMPO_X_CUENTA_PRE = "FILTRA_CAMPO_X_CUENTA_PRE";
        public const string LISTA_CODIGOS_X_COBRO_PAGO = "LISTA_CODIGOS_X_COBRO_PAGO";
        public const string NO_HACER_RETENCION = "NO_HACER_RETENCION";
        public const string PIDE_NRO_CAI = "PIDE_NRO_CAI";
    }

    /// <summary>
    /// Claves de COMPROBANTES.COMPOR_ que lee Compor.
    /// </summary>
    public static class GlobalesArticulos
    {
        /// <summary>
        /// Holds a single key, distinct from GlobalesFacturacion.CALCULA_PERCEPCION_IVA even though
        /// that key is its leading text.
        /// </summary>
        public const string CALCULA_PERCEPCION_IVA_ART_PERMITIDOS = "CALCULA_PERCEPCION_IVA_ART_PERMITIDOS";
    }

    /// <summary>
    /// Declares nothing of its own and only nests RefExtra, so each code is reached as, for
    /// example, GlobalesSistema.RefExtra.R1_ModoSeguro.
    /// </summary>
    public static class GlobalesSistema
    {
        /// <summary>
        /// Códigos de PARAMETROS (a lo sumo 10 caracteres) que lee EN.PH.Setear.
        /// </summary>
        public static class RefExtra
        {
            /// <summary>
            /// Here values differ from identifiers: each numbered name starts with its code and an
            /// underscore. R1_ModoSeguro stores "R1", and R106_ElPDFSeSubeAutomaticamente stores
            /// "R106", which is four characters and well inside the limit.
            /// </summary>
            public const string R1_ModoSeguro = "R1";
            public const string R15_VentasPorSeriales = "R15";
            public const string R48_ModoVelbeLio = "R48";
            public const string R55_EL_ComprobanteSeEnviaAlImprimir = "R55";
            public const string R73_Numero_del_Asiento_X_SQL_Comprobante = "R73";
            public const string R85_TituloValoresAdicionales = "R85";
            public const string R91_ReglasDeNegocio = "R91";
            public const string R106_ElPDFSeSubeAutomaticamente = "R106";
            /// <summary>
            /// R_ACTCOSTO and R_SOBREFAC use the whole ten-character limit (R, underscore, then
            /// eight letters), so neither code can grow. Unlike the numbered entries, their
            /// identifiers do not contain the code.
            /// </summary>
            public const string R_ActualizaCosto = "R_ACTCOSTO";
            public const string R_SobreFacturacion = "R_SOBREFAC";
        }
    }
}

/*
 * Turns response codes from a card-payment terminal into readable text and formats transaction and
 * batch-closing records as single text lines. Callers fill the public fields and assign Codigo.
 * That setter stores the code, casts it into codigoHost and computes descripcion in one step.
 * Mensaje returns an explicit message when one was set; otherwise it builds a second,
 * operator-facing text from the same code. ToString reads both, so Codigo should be assigned
 * before the record is printed. CierreLotePosNet is a separate record of per-card batch totals
 * with its own fixed-layout ToString.
 */
using System;
using Comunes;
using Serilog;
using static Comunes.FuncionesComunes;

namespace SylaVel.ModelObjects
{
    /// <summary>
    /// One terminal transaction result. Everything except codigo_ is a public, mutable field.
    /// Assign the code through Codigo so that the derived fields stay in step with it.
    /// </summary>
    public class RespuestaTransaccionPosNet
    {
        /// <summary>
        /// This is only ever written by the Codigo setter, which is what keeps descripcion and
        /// codigoHost matching the stored code.
        /// </summary>
        private string codigo_;
        public CodigosRespuestaPosNet codigoRespuesta;
        /// <summary>
        /// Set as a side effect of assigning Codigo. Casting an int to an enum in C# never fails,
        /// so this can hold a number that matches no named member.
        /// </summary>
        public CodigoRespuestaHostPosNet codigoHost;
        public TipoTransaccionPosNet tipoTransac;
        /// <summary>
        /// Computed when Codigo is assigned. A later direct write replaces it until Codigo is
        /// assigned again.
        /// </summary>
        public string descripcion;
        /// <summary>
        /// Explicit message text. When it is null or empty, the Mensaje getter falls back to text
        /// derived from the code.
        /// </summary>
        public string mensaje_;
        public string codAutorizacion;
        public string nroCupon;
        public string nroLote;
        public string nombreCliente;
        public string ultDigitosTarjeta;
        public string priDigitosTarjeta;
        public DateTime fechaTransaccion;
        public TimeSpan horaTransaccion;
        public string idTerminal;
        public Int16 idTarjeta;
        /// <summary>
        /// codigoRespuesta, codigoHost, idTarjeta and montoCupon are not written by ToString.
        /// </summary>
        public decimal montoCupon;

        public String Codigo 
        { 
            get
            { return codigo_; }

            // codigo_ has to be stored before DescripcionRespuestaHost runs, because that method
            // reads the field; swapping the two lines would describe the previous code.
            set
            {
                codigo_ = value;
                descripcion = DescripcionRespuestaHost();
            }
        }

        public String Mensaje
        {
            // The fallback is worked out again on every read from the current codigo_, so it
            // follows later Codigo changes until mensaje_ is set.
            get
            {
                if (String.IsNullOrEmpty(mensaje_))
                    return RespuestaHost();
                else
                    return mensaje_;
            }

            set
            { mensaje_ = value; }
        }

        /// <summary>
        /// Gives a Spanish label for the transaction type. SIN_TRANSAC and any other value not
        /// listed return an empty string.
        /// </summary>
        private String TipoTransacToString()
        {
            switch (tipoTransac)
            {
                case TipoTransaccionPosNet.VENTA:
                    return "Venta"; 
                case TipoTransaccionPosNet.DEVOLUCION_VENTA: 
                    return "Devolución de venta";
                case TipoTransaccionPosNet.ANULACION_VENTA:
                    return "Anulación de venta";
                case TipoTransaccionPosNet.CIERRE_LOTE:
                    return "Cierre de lote";
                default: 
                    return "";
            }
        }

        /// <summary>
        /// Operator-facing message for the current code. It switches on the converted int rather
        /// than the enum, so it can also match codes written as bare numbers. Several approval
        /// codes share the same success text. Unmatched codes fall through to "ERROR DE HOST", so
        /// the result is never empty, which means Mensaje never is either.
        /// </summary>
        private String RespuestaHost()
        {
            String retorno;
            // Both text tables convert codigo_ to an int with NNInt32 before choosing a case.
            switch (NNInt32(codigo_))
            {
                // Stacked labels share one body, so both codes give the same success text.
                case (Int32)CodigoRespuestaHostPosNet.APROBADO:
                case 11:
                    retorno = "OPERACIÓN EXITOSA"; 
                    break;
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_2:
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_3:
                    retorno = "OPERACIÓN EXITOSA.";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_4:
                    retorno = "OPERACIÓN EXITOSA. LLAME A SU ENTIDAD.";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_5:
                    retorno = "OPERACIÓN EXITOSA. LLAME A LA ADMINISTRADORA DE LA TARJETA.";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_6:
                    retorno = "OPERACIÓN EXITOSA. LLAME A SU ENTIDAD.";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_7:
                    retorno = "OPERACIÓN EXITOSA. SE APROBO CON OTRA CANTIDAD DE CUOTAS.";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.APROBADO_CON_IDENTIFICACION:
                    retorno = "PRESENTE DOCUMENTO.";
                    break;
                // The wording here is not the same as in DescripcionRespuestaHost for this code.
                // Change each table separately.
                case (Int32)CodigoRespuestaHostPosNet.RECHAZADA:
                    retorno = "NO SE PUDO CONECTAR CON EL PRESTADOR";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.LLAMAR_CENTRO_AUTORIZACIONES:
                    retorno = "LLAME AL CENTRO DE AUTORIZACIÓN";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.RETENER_TARJETA:
                    retorno = "RETENER TARJETA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.RECHAZADA_2:
                    retorno = "RECHAZADA POR EL HOST. ";
                    break;
                // The operator sees an instruction to check the operation, while
                // DescripcionRespuestaHost states the amount is invalid.
                case (Int32)CodigoRespuestaHostPosNet.IMPORTE_INVALIDO:
                    retorno = "VERIFIQUE OPERACIÓN";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.RETENER_TARJETA_2:
                    retorno = "LLAMAR A CENTRO DE AUTORIZACIONES O RETENER TARJETA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.CODIGO_SERVICIO_INVALIDO:
                    retorno = "CODIGO DE SERVICIO INVALIDO";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.CLAVE_INCORRECTA:
                    retorno = "CLAVE INCORRECTA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.RECHAZADA_3:
                    retorno = "LA TARJETA SOLO FUNCIONA EN PUNTOS ESPECÍFICOS";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.SOLICITA_AUTORIZACION:
                    retorno = "SOLICITA AUTORIZACIÓN";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.TARJETA_INVALIDA_PARA_CODIGO_SERVICIO:
                    retorno = "TARJETA INVÁLIDA PARA EL CODIGO DE SERVICIO";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.ANULACION_NO_PERMITIDA:
                    retorno = "DEVOLUCION NO PERMITIDA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.OPERACION_APROBADA:
                    retorno = "OPERACIÓN APROBADA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.TARJETA_INVALIDA:
                    retorno = "TARJETA INVALIDA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.RECHAZADA_DE_ACUERDO_A_LAS_REGLAS_DE_NEGOCIO:
                    retorno = "RECHAZADA DE ACUERDO A LAS REGLAS DE NEGOCIO";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.MONEDA_INVALIDA:
                    retorno = "MONEDA INVALIDA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.TARJETA_COMPROMETIDA:
                    retorno = "TARJETA COMPROMETIDA";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.EXCEDE_LIMITE:
                    retorno = "EXCEDE LIMITE";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.FUERA_DE_CONTROL:
                    retorno = "FUERA DE CONTROL";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.LLAME_A_CENTRO_AUTORIZACIONES:
                    retorno = "LLAME AL CENTRO DE AUTORIZACIONES";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.ERROR_HOST:
                    retorno = "ERROR DE HOST";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.ERROR_EN_TERMINAL:
                    retorno = "ERROR EN TERMINAL";
                    break;
                // An approved offline operation is shown to the operator as a success.
                case (Int32)CodigoRespuestaHostPosNet.OPERACION_OFFLINE_APROBADA:
                    retorno = "OPERACIÓN EXITOSA.";
                    break;
                // Codes matched by bare number work like the enum cases. C# does not allow
                // duplicate case labels, so none of these numbers can equal an enum member already
                // listed in this switch.
                case 76:
                    retorno = "OPERACIÓN EXITOSA.";
                    break;
                case (Int32)CodigoRespuestaHostPosNet.CODIGO_RESPUESTA_ESPERADA:
                    retorno = "ESPERANDO RESPUESTA DE LA TRANSACCION";
                    break;
                case 77:
                    retorno = "TARJETA INCORRECTA";
                    break;
                case 85:
                    retorno = "OPERACIÓN EXITOSA";
                    break;
                case 89:
                    retorno = "OPERACION RECHAZADA";
                    break;
                case 91:
                    retorno = "OPERACIÓN EXITOSA.";
                    break;
                case 94:
                    retorno = "TRANSACCION CONFIRMADA";
                    break;
                case 95:
                    retorno = "OPERACION RECHAZADA POR POSIBLE DUPLICACION. ESPERE 1 MINUTO EFECTUAR OPERACION";
                    break;
                case 96:
                    retorno = "FECHA DE VENCIMIENTO INVALIDO";
                    break;
                // Any code not listed above, including whatever NNInt32 gives for text it cannot
                // convert, is shown as a host error.
                default:
                    retorno = "ERROR DE HOST";
                    break;
            }
            return retorno;
        }

        /// <summary>
        /// Builds the descriptive text stored in descripcion and, as a side effect, updates
        /// codigoHost. Its wording differs from RespuestaHost for some codes. For example, APROBADO
        /// gives "OPERACIÓN APROBADA" here and "OPERACIÓN EXITOSA" there. It also covers enum
        /// members that RespuestaHost has no case for, such as ACK, NACK and the amount-limit
        /// codes.
        /// </summary>
        private String DescripcionRespuestaHost()
        {
            // The cast happens before the switch, so codigoHost is updated even when the code
            // matches no case below.
            codigoHost = (CodigoRespuestaHostPosNet)NNInt32(codigo_);
            String retorno;
            switch (codigoHost)
            {
                case CodigoRespuestaHostPosNet.APROBADO:
                    retorno = "OPERACIÓN APROBADA";
                    break;
                case CodigoRespuestaHostPosNet.APROBADO_2:
                case CodigoRespuestaHostPosNet.APROBADO_3:
                    retorno = "OPERACIÓN EXITOSA.";
                    break;
                case CodigoRespuestaHostPosNet.APROBADO_4:
                    retorno = "OPERACIÓN EXITOSA. LLAME A SU ENTIDAD.";
                    break;
                case CodigoRespuestaHostPosNet.APROBADO_5:
                    retorno = "OPERACIÓN EXITOSA. LLAME A LA ADMINISTRADORA DE LA TARJETA.";
                    break;
                case CodigoRespuestaHostPosNet.APROBADO_6:
                    retorno = "OPERACIÓN EXITOSA. LLAME A SU ENTIDAD.";
                    break;
                case CodigoRespuestaHostPosNet.APROBADO_7:
                    retorno = "OPERACIÓN EXITOSA. SE APROBO CON OTRA CANTIDAD DE CUOTAS.";
                    break;
                case CodigoRespuestaHostPosNet.APROBADO_CON_IDENTIFICACION:
                    retorno = "OPERACIÓN APROBADA CON IDENTIFICACIÓN";
                    break;
                case CodigoRespuestaHostPosNet.RECHAZADA:
                    retorno = "RECHAZADA POR EL HOST";
                    break;
                case CodigoRespuestaHostPosNet.LLAMAR_CENTRO_AUTORIZACIONES:
                    retorno = "LLAME AL CENTRO DE AUTORIZACIÓN";
                    break;
                case CodigoRespuestaHostPosNet.RETENER_TARJETA:
                    retorno = "RETENER TARJETA";
                    break;
                case CodigoRespuestaHostPosNet.RECHAZADA_2:
                    retorno = "RECHAZADA POR EL HOST. ";
                    break;
                case CodigoRespuestaHostPosNet.IMPORTE_INVALIDO:
                    retorno = "IMPORTE INVALIDO";
                    break;
                case CodigoRespuestaHostPosNet.RETENER_TARJETA_2:
                    retorno = "LLAMAR A CENTRO DE AUTORIZACIONES O RETENER TARJETA";
                    break;
                case CodigoRespuestaHostPosNet.CODIGO_SERVICIO_INVALIDO:
                    retorno = "CODIGO DE SERVICIO INVALIDO";
                    break;
                case CodigoRespuestaHostPosNet.CLAVE_INCORRECTA:
                    retorno = "CLAVE INCORRECTA";
                    break;
                case CodigoRespuestaHostPosNet.RECHAZADA_3:
                    retorno = "LA TARJETA SOLO FUNCIONA EN PUNTOS ESPECÍFICOS";
                    break;
                case CodigoRespuestaHostPosNet.SOLICITA_AUTORIZACION:
                    retorno = "SOLICITA AUTORIZACIÓN";
                    break;
                case CodigoRespuestaHostPosNet.TARJETA_INVALIDA_PARA_CODIGO_SERVICIO:
                    retorno = "TARJETA INVÁLIDA PARA EL CODIGO DE SERVICIO";
                    break;
                case CodigoRespuestaHostPosNet.ANULACION_NO_PERMITIDA:
                    retorno = "ANULACIÓN NO PERMITIDA DEL PUNTO";
                    break;
                case CodigoRespuestaHostPosNet.OPERACION_APROBADA:
                    retorno = "OPERACIÓN APROBADA";
                    break;
                case CodigoRespuestaHostPosNet.TARJETA_INVALIDA:
                    retorno = "TARJETA INVALIDA";
                    break;
                case CodigoRespuestaHostPosNet.RECHAZADA_DE_ACUERDO_A_LAS_REGLAS_DE_NEGOCIO:
                    retorno = "RECHAZADA DE ACUERDO A LAS REGLAS DE NEGOCIO";
                    break;
                case CodigoRespuestaHostPosNet.MONEDA_INVALIDA:
                    retorno = "MONEDA INVALIDA";
                    break;
                case CodigoRespuestaHostPosNet.TARJETA_COMPROMETIDA:
                    retorno = "TARJETA COMPROMETIDA";
                    break;
                case CodigoRespuestaHostPosNet.EXCEDE_LIMITE:
                    retorno = "EXCEDE LIMITE";
                    break;
                case CodigoRespuestaHostPosNet.FUERA_DE_CONTROL:
                    retorno = "FUERA DE CONTROL";
                    break;
                case CodigoRespuestaHostPosNet.LLAME_A_CENTRO_AUTORIZACIONES:
                    retorno = "LLAME AL CENTRO DE AUTORIZACIONES";
                    break;
                case CodigoRespuestaHostPosNet.ERROR_HOST:
                    retorno = "ERROR DE HOST";
                    break;
                case CodigoRespuestaHostPosNet.ERROR_EN_TERMINAL:
                    retorno = "ERROR EN TERMINAL";
                    break;
                case CodigoRespuestaHostPosNet.OPERACION_OFFLINE_APROBADA:
                    retorno = "OPERACION OFFLINE APROBADA";
                    break;
                case CodigoRespuestaHostPosNet.ERROR_TARJETA_BIN:
                    retorno = "ERROR TARJETA BIN";
                    break;
                case CodigoRespuestaHostPosNet.DIFERENCIA_CIERRE:
                    retorno = "DIFERENCIA EN CIERRE";
                    break;
                case CodigoRespuestaHostPosNet.IMPORTE_MAYOR_AL_PERMITIDO:
                    retorno = "IMPORTE MAYOR AL PERMITIDO";
                    break;
                case CodigoRespuestaHostPosNet.IMPORTE_MENOR_AL_PERMITIDO:
                    retorno = "IMPORTE MENOR AL PERMITIDO";
                    break;
                case CodigoRespuestaHostPosNet.ACK:
                    retorno = "ACK";
                    break;
                case CodigoRespuestaHostPosNet.NACK:
                    retorno = "NACK";
                    break;
                case CodigoRespuestaHostPosNet.TRANSACCION_CONFIRMADA:
                    retorno = "TRANSACCION CONFIRMADA";
                    break;
                case CodigoRespuestaHostPosNet.RECHAZO_POSIBLE_OPERACION_SIMILAR_REALIZADA:
                    retorno = "RECHAZO POR POSIBLE OPERACION SIMILAR REALIZADA";
                    break;
                case CodigoRespuestaHostPosNet.FECHA_VENCIMIENTO_INVALIDA:
                    retorno = "FECHA DE VENCIMIENTO INVALIDA";
                    break;
                case CodigoRespuestaHostPosNet.CODIGO_RESPUESTA_ESPERADA:
                    retorno = "ESPERANDO RESPUESTA DE LA TRANSACCION";
                    break;
                // The default embeds the raw codigo_ text rather than the converted number, so the
                // description shows exactly what was received.
                default:
                    retorno = "Código de Respuesta Host incorrecto (" + codigo_ + ")";
                    break;
            }
            return retorno;
        }

        /// <summary>
        /// Builds one semicolon-separated line. Each non-empty text field is followed by ";", and
        /// idTerminal comes last with no separator. Mensaje always has text, because of its
        /// fallback, so that segment always appears. descripcion is absent only while Codigo has
        /// never been assigned. The date and time segments always appear as well, because a default
        /// DateTime and TimeSpan still format to non-empty text. For example, with only Codigo and
        /// idTerminal set, the output reads code;description;message;date;time;terminal.
        /// </summary>
        public override String ToString()
        {
            String retorno =
                (!String.IsNullOrEmpty(Codigo) ? Codigo + ";" : "") +
                (!String.IsNullOrEmpty(descripcion) ? descripcion + ";" : "") +
                (!String.IsNullOrEmpty(Mensaje) ? Mensaje + ";" : "") +
                (!String.IsNullOrEmpty(codAutorizacion) ? codAutorizacion + ";" : "") +
                (!String.IsNullOrEmpty(nroCupon) ? nroCupon + ";" : "") +
                (!String.IsNullOrEmpty(nroLote) ? nroLote + ";" : "") +
                (!String.IsNullOrEmpty(nombreCliente) ? nombreCliente + ";" : "") +
                (!String.IsNullOrEmpty(ultDigitosTarjeta) ? ultDigitosTarjeta + ";" : "") +
                (!String.IsNullOrEmpty(priDigitosTarjeta) ? priDigitosTarjeta + ";" : "") +
                (!String.IsNullOrEmpty(fechaTransaccion.ToShortDateString()) ? fechaTransaccion.ToShortDateString() + ";" : "") +
                (!String.IsNullOrEmpty(horaTransaccion.ToString(@"hh\:mm\:ss")) ? horaTransaccion.ToString(@"hh\:mm\:ss") + ";" : "") +
                (!String.IsNullOrEmpty(idTerminal) ? idTerminal : "");

            // When a transaction type is set, the line is prefixed with the type's number (from
            // NNInt16) in brackets, then its label and ";". A type with no label gives a bare
            // "[n];" prefix.
            if (tipoTransac != TipoTransaccionPosNet.SIN_TRANSAC)
                retorno = "[" + NNInt16(tipoTransac).ToString() + "]" + TipoTransacToString() + ";" + retorno;

            return retorno;
        }
    }

    /// <summary>
    /// Totals from one batch close for one card. There are four count-and-amount pairs: sales, sale
    /// cancellations, sale refunds and refund cancellations. These are followed by the close date,
    /// time and terminal.
    /// </summary>
    public class CierreLotePosNet
    {
        public CodigosRespuestaPosNet codigoRespuesta;
        public Int32 indiceTarjeta;
        public String codigoProcesador;
        public Int32 nroLote;
        public String codigoTarjeta;
        /// <summary>
        /// Each count field is followed by the decimal total for the same kind of operation, and
        /// ToString keeps that pairing.
        /// </summary>
        public Int32 cantVentas;
        public decimal montoTotalVentas;
        public Int32 cantAnulacionesVenta;
        public decimal montoTotalAnulaciones;
        public Int32 cantDevolucionesVenta;
        public decimal montoTotalDevolucionesVenta;
        public Int32 cantAnulacionesDevolucion;
        public decimal montoTotalAnulacionesDevolucion;
        public DateTime fechaCierre;
        public TimeSpan horaCierre;
        public String idTerminal;

        /// <summary>
        /// Fixed-layout line: every field is printed even when empty, because concatenating a null
        /// string in C# adds nothing. Codes and counts go in braces and amounts in square brackets.
        /// The decimals and the date use the current culture's formatting. codigoRespuesta is not
        /// printed.
        /// </summary>
        public override String ToString()
        {
            String retorno =
                "IndiceTarjeta[" + indiceTarjeta.ToString() + "]:" +
                "CodProcesador{" + codigoProcesador + "};" +
                "NroLote{" + nroLote.ToString() + "};" +
                "CodTarjeta{" + codigoTarjeta + "};" +
                "CantVentas{" + cantVentas.ToString() + "};" +
                "Monto[" + montoTotalVentas.ToString() + "];" +
                "CantAnVenta{" + cantAnulacionesVenta.ToString() + "};" +
                "Monto[" + montoTotalAnulaciones.ToString() + "];" +
                "CantDevVenta{" + cantDevolucionesVenta.ToString() + "};" +
                "Monto[" + montoTotalDevolucionesVenta.ToString() + "];" +
                "CantAnDev{" + cantAnulacionesDevolucion.ToString() + "};" +
                "Monto[" + montoTotalAnulacionesDevolucion.ToString() + "];" +
                "Fecha{" + fechaCierre.ToShortDateString() + "};" +
                "Hora{" + horaCierre.ToString(@"hh\:mm\:ss") + "};" +
                "Terminal{" + idTerminal + "};";

            return retorno;
        }
    }
}

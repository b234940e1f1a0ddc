Imports System.Security
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Pkcs
Imports System.Net
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Management
Imports BaseForms.Funciones
Imports BE_Comprobantes


Namespace BaseForms
Partial Public Class CAE
    Implements ICAE

    ''' <summary>
    ''' Consulta el numero de control de un comporbante emitido
    ''' </summary>
    ''' <param name="ptoVta">Punto de venta del comprobante</param>
    ''' <param name="Nro">Nro del comprobante</param>
    ''' <param name="codCom">Codigo de comprobante, del que se desea consultar</param>
    ''' <param name="nCuitEmisor">Opcional, cuit del emisor del comprobante</param>
    ''' <param name="dtArt">Datatable donde se devolvera el detalle de los articulos</param>
    ''' <returns>Mensajes, de resultado</returns>
    Public Function WSREMCARNE_ConsultaCompro(ptoVta As Short, Nro As Integer, codCom As Short, nCuitEmisor As Long, dtArt As DataTable) As String Implements ICAE.WSREMCARNE_ConsultaCompro
        ' Everything runs inside one Try. If the service call, a nested reply object or a table
        ' operation throws, the caller receives only ex.Message and loses any text already
        ' gathered in strResp.
        Try
            Dim strResp As String = Herramientas.StrErrSis

            ' Runs before the proxy is built and before the auth header reads UrlService,
            ' StrTokenAut and StrSignAut, so those reads see whatever state exists after this
            ' call.
            ConectoConsultas(strResp)

            ' A new proxy is created on every call; no proxy instance is shared between queries.
            Dim WsRemito As New WSREMCARNE.RemCarneService()

            WsRemito.Url = UrlService
            WsRemito.Timeout = 300000' 5 minutos

            Dim wcAuth As New BaseForms.WSREMCARNE.AuthRequestType With {
                .token = StrTokenAut,
                .sign = StrSignAut,
                .cuitRepresentada = CUIT
            }

            ' ServicePointManager.ServerCertificateValidationCallback is static for the whole
            ' process, so this assignment affects every later HTTPS request in the application,
            ' not only this proxy. It must run before consultarRemito so that call's TLS handshake
            ' uses it.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado

            ' Arguments come in value/Boolean pairs in the style of XmlSerializer Specified flags.
            ' The first two pairs are sent as unspecified, the issuer CUIT is included only when
            ' non-zero, and type, point of sale and number are always included. Example:
            ' nCuitEmisor = 0 gives 0 <> 0 = False, so the issuer element is left out. The reply
            ' overwrites the shared RespNro field.
            RespNro = WsRemito.consultarRemito(wcAuth, 0, False, 0, False, nCuitEmisor, nCuitEmisor <> 0, codCom, True, ptoVta, True, Nro, True)


            ' Format errors carry string codes and are concatenated directly, while the later
            ' arrays use numeric codes converted with CStr. Each entry becomes code, a dash, the
            ' description, and the field separator.
            If RespNro.arrayErroresFormato IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionStringType In RespNro.arrayErroresFormato
                    strResp &= Rer.codigo & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            ' Business errors do not stop the method; the text goes on with the request id and,
            ' when present, the document data.
            If RespNro.arrayErrores IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In RespNro.arrayErrores
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            ' Observations use the same code-description shape as errors. In the text, format
            ' errors come first, then errors, then observations, then the request id.
            If RespNro.arrayObservaciones IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In RespNro.arrayObservaciones
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            ' idReq is appended unconditionally, so the id appears even when the reply holds only
            ' errors.
            strResp &= Herramientas.MsgId & RespNro.idReq.ToString & Herramientas.MensajeSeparadorCampos

            ' Document details and the goods table are produced only when the reply includes a
            ' remito; without one, dtArt is left exactly as the caller passed it.
            If RespNro.remito IsNot Nothing Then
                strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                strResp &= Herramientas.EtiquetaPtoVta & RespNro.remito.puntoEmision.ToString & "-" & RespNro.remito.datosEmision.nroRemito.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgCodigoRemito & RespNro.remito.codRemito.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgCodigoRemito & RespNro.remito.cuitDepositario.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgCodigoRemito & RespNro.remito.cuitReceptor.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgCodigoRemito & RespNro.remito.cuitTitularMercaderia.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgCodigoAutorizacion & RespNro.remito.datosEmision.codAutorizacion.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgFechaVtoCAE & RespNro.remito.datosEmision.fechaVencimiento.ToShortDateString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgEstado & RespNro.remito.estado & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgTipoComprobante & RespNro.remito.tipoComprobante.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgTipoMovimiento & RespNro.remito.tipoMovimiento.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgTipoReceptor & RespNro.remito.tipoReceptor.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                ' viaje and viaje.vehiculo are read without a Nothing check, so a reply lacking
                ' them ends in the Catch and yields only the exception message.
                strResp &= Herramientas.MsgCuitConductor & RespNro.remito.viaje.cuitConductor.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgCuitTrasnportista & RespNro.remito.viaje.cuitTransportista.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgDominio & RespNro.remito.viaje.vehiculo.dominioVehiculo & Herramientas.MsgDominio2 & RespNro.remito.viaje.vehiculo.dominioAcoplado & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgdistanciaKm & RespNro.remito.viaje.distanciaKm.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MsgfechaInicioViaje & RespNro.remito.viaje.fechaInicioViaje.ToShortDateString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                ' dtArt is passed ByVal. A table supplied by the caller is cleared in place by
                ' Reset, which drops its rows, columns and constraints, and is then refilled, so
                ' the caller sees the result. When Nothing is passed, the new table exists only
                ' inside this method.
                If dtArt Is Nothing Then
                    dtArt = New DataTable
                Else
                    dtArt.Reset()
                End If
                ' Columns are added by name on every call, which is why Reset must come first:
                ' adding a column name that already exists would throw.
                dtArt.Columns.Add(CampoCodigoRemito, Type.GetType(TipoNumero))
                dtArt.Columns.Add(CampoPtoVta, Type.GetType(TipoTexto))
                dtArt.Columns.Add(CampoNumero, Type.GetType(TipoDecimal))
                dtArt.Columns.Add(CampoCodigoRemitoHasar, Type.GetType(TipoNumero))
                dtArt.Columns.Add(CampoCodigoArticulo, Type.GetType(TipoTexto))
                dtArt.Columns.Add(CampoDescripcionArticulo, Type.GetType(TipoTexto))
                dtArt.Columns.Add(CampoCantidadArticulo, Type.GetType(TipoDecimal))
                dtArt.Columns.Add(CampoKilosArticulo, Type.GetType(TipoDecimal))

                ' Each goods item is written twice: as a text line with product code, units and
                ' kilos, and as a DataRow that repeats the document's id, point of sale, number
                ' and code. Example: a remito with three items gives three rows sharing the same
                ' id, point of sale, number and code.
                For Each strAt As WSREMCARNE.MercaderiaType In RespNro.remito.arrayMercaderias
                    strResp &= Herramientas.MsgCodigoTipoProd & strAt.codTipoProd & Herramientas.MensajeSeparadorCampos &
                                Herramientas.MsgUnidades & strAt.unidades.ToString(Herramientas.DecimalEnteroSql) & Herramientas.TabChar &
                                Herramientas.MsgKilos & strAt.kilos.ToString(Herramientas.DecimalEnteroSql) & Herramientas.MensajeSeparadorCampos

                    Dim RwNew As DataRow = dtArt.NewRow
                    RwNew(CampoCodigoRemito) = RespNro.idReq
                    RwNew(CampoPtoVta) = RespNro.remito.puntoEmision
                    RwNew(CampoNumero) = RespNro.remito.datosEmision.nroRemito
                    RwNew(CampoCodigoRemitoHasar) = RespNro.remito.codRemito
                    RwNew(CampoCodigoArticulo) = strAt.codTipoProd
                    ' A new AFIP_CORTES_REMITOS lookup is built for each item with its product
                    ' code. Its DESCRI_ is used when Validar returns True; otherwise the
                    ' MsgSinArticulo text is stored, so the description cell is filled on both
                    ' paths.
                    Dim Art As AFIP_CORTES_REMITOS = New AFIP_CORTES_REMITOS(EN)
                    Art.CODIGO_ = strAt.codTipoProd
                    If Art.Validar Then
                        RwNew(CampoDescripcionArticulo) = Art.DESCRI_
                    Else
                        RwNew(CampoDescripcionArticulo) = Herramientas.MsgSinArticulo
                    End If
                    RwNew(CampoCantidadArticulo) = strAt.unidades
                    RwNew(CampoKilosArticulo) = strAt.kilos
                    dtArt.Rows.Add(RwNew)
                Next
            End If

            Return strResp
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Consulta los remitos emitidos 
    ''' </summary>
    ''' <param name="ptoVta">Punto de venta</param>
    ''' <param name="codCom">Codigo de factura</param>
    ''' <param name="desde">Fecha desde</param>
    ''' <param name="hasta">Fecha hasta</param>
    ''' <param name="nroPag">Paginacion desde 1</param> 
    ''' <param name="estado">Activo, Anulado, Todos</param>
    ''' <returns>String con mensajes de resultado</returns>
    Public Function WSREMCARNE_ConsultaEmitidos(ptoVta As Short, codCom As Short, desde As Date, hasta As Date, nroPag As Integer, estado As String,
        dtRem As DataTable) As String

        ' Same setup sequence as the single-document query. This overload is the only one for
        ' issued documents that takes dtRem, and the interface overloads below always pass
        ' Nothing.
        Try
            Dim strResp As String = Herramientas.StrErrSis

            ConectoConsultas(strResp)

            Dim WsRemito As New WSREMCARNE.RemCarneService()

            WsRemito.Url = UrlService
            WsRemito.Timeout = 300000' 5 minutos

            Dim wcAuth As New BaseForms.WSREMCARNE.AuthRequestType With {
                .token = StrTokenAut,
                .sign = StrSignAut,
                .cuitRepresentada = CUIT
            }

            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado

            ' The date range goes to the service as a RangoFechasType, with desde and hasta passed
            ' as given and not validated locally.
            Dim rf As New WSREMCARNE.RangoFechasType With {
                .fechaDesde = desde,
                .fechaHasta = hasta
            }


            ' codCom and the page number are each followed by True, so both are sent, and estado
            ' is passed as the raw string. CShort(nroPag) throws OverflowException for values
            ' above 32767, and the Catch turns that into the returned message.
            Dim ResConsulta As WSREMCARNE.ConsultarRemitosReturnType = WsRemito.consultarRemitosEmisor(wcAuth, rf, ptoVta,
                                                             codCom, True, estado, CShort(nroPag), True)

            If ResConsulta.arrayErroresFormato IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionStringType In ResConsulta.arrayErroresFormato
                    strResp &= Rer.codigo & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            If ResConsulta.arrayErrores IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In ResConsulta.arrayErrores
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            ' Unlike the single-document query, the table is reset and given its columns even when
            ' the service returns no documents, so a supplied table ends up empty but with this
            ' schema.
            If dtRem Is Nothing Then
                dtRem = New DataTable
            Else
                dtRem.Reset()
            End If

            ' The column set and Campo names match those built in WSREMCARNE_ConsultaRecibidos.
            dtRem.Columns.Add(CampoCodigoRemito, Type.GetType(TipoNumero))
            dtRem.Columns.Add(CampoPtoVta, Type.GetType(TipoTexto))
            dtRem.Columns.Add(CampoNumero, Type.GetType(TipoDecimal))
            dtRem.Columns.Add(CampoCodigoRemitoHasar, Type.GetType(TipoNumero))
            dtRem.Columns.Add(CampoEstadoRemito, Type.GetType(TipoTexto))
            dtRem.Columns.Add(CampoTipoComprobante, Type.GetType(TipoTexto))
            dtRem.Columns.Add(CampoCUITEmisor, Type.GetType(TipoNumero))
            dtRem.Columns.Add(CampoFechaOperac, Type.GetType(TipoFecha))

            ' A Nothing array selects the MsgSinRemitosEmitidos message. An empty array would
            ' instead report a count of 0 and add no rows.
            If ResConsulta.arrayRemitos IsNot Nothing Then
                strResp &= Herramientas.MsgCantRemitos & ResConsulta.arrayRemitos.Length.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                ' Each document yields one text block closed by a section separator and one
                ' DataRow. fechaOper goes into the text as a short date in the current culture,
                ' but into the table as a full Date.
                For Each [Rem] As WSREMCARNE.RemitoConsultaType In ResConsulta.arrayRemitos
                    strResp &= Herramientas.MsgId & [Rem].idReq.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.EtiquetaPtoVta & [Rem].puntoEmision.ToString & "-" & [Rem].nroRemito.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgCodigoRemito & [Rem].codRemito.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgEstado & [Rem].estadoActual & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgTipoComprobante & [Rem].tipoComprobante.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgCUITEmisor & [Rem].cuitEmisor.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgFechaOperac & [Rem].fechaOper.ToShortDateString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                    Dim rw As DataRow = dtRem.NewRow()
                    rw(CampoCodigoRemito) = [Rem].idReq
                    rw(CampoPtoVta) = [Rem].puntoEmision
                    rw(CampoNumero) = [Rem].nroRemito
                    rw(CampoCodigoRemitoHasar) = [Rem].codRemito
                    rw(CampoEstadoRemito) = [Rem].estadoActual
                    rw(CampoTipoComprobante) = [Rem].tipoComprobante
                    rw(CampoCUITEmisor) = [Rem].cuitEmisor
                    rw(CampoFechaOperac) = [Rem].fechaOper
                    dtRem.Rows.Add(rw)
                Next

            Else
                strResp &= Herramientas.MsgSinRemitosEmitidos
            End If

            Return strResp
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function WSREMCARNE_ConsultaEmitidos(ptoVta As Short, codCom As Short, desde As Date, hasta As Date, nroPag As Integer, estado As String) As String Implements ICAE.WSREMCARNE_ConsultaEmitidos
        ' Interface overload without a table, so the result is available only as the returned
        ' text.
        Return WSREMCARNE_ConsultaEmitidos(ptoVta, codCom, desde, hasta, nroPag, estado, Nothing)
    End Function
    Public Function WSREMCARNE_ConsultaEmitidos(ptoVta As Short, codCom As Short, desde As Date, hasta As Date, nroPag As Integer) As String Implements ICAE.WSREMCARNE_ConsultaEmitidos
        ' Supplies estado "1" when only the page is given.
        Return WSREMCARNE_ConsultaEmitidos(ptoVta, codCom, desde, hasta, nroPag, "1", Nothing)
    End Function
    Public Function WSREMCARNE_ConsultaEmitidos(ptoVta As Short, codCom As Short, desde As Date, hasta As Date) As String Implements ICAE.WSREMCARNE_ConsultaEmitidos
        ' Shortest form: first page and estado "1".
        Return WSREMCARNE_ConsultaEmitidos(ptoVta, codCom, desde, hasta, 1, "1", Nothing)
    End Function

    ''' <summary>
    ''' Consulta los remitos recibidos 
    ''' </summary>
    ''' <returns>String con mensajes de resultado</returns>
    Public Function WSREMCARNE_ConsultaRecibidos(cuitEmisor As Long, desde As Date, hasta As Date, nroPag As Integer, estado As Integer) As String Implements ICAE.WSREMCARNE_ConsultaRecibidos
        ' Delegates to the table-taking overload with Nothing, so the rows built there are
        ' discarded and only the text comes back.
        Return WSREMCARNE_ConsultaRecibidos(cuitEmisor, desde, hasta, nroPag, estado, Nothing)
    End Function
    Public Function WSREMCARNE_ConsultaRecibidos(cuitEmisor As Long, desde As Date, hasta As Date, nroPag As Integer) As String Implements ICAE.WSREMCARNE_ConsultaRecibidos
        ' Supplies estado 3 when it is omitted.
        Return WSREMCARNE_ConsultaRecibidos(cuitEmisor, desde, hasta, nroPag, 3, Nothing)
    End Function
    Public Function WSREMCARNE_ConsultaRecibidos(cuitEmisor As Long, desde As Date, hasta As Date) As String Implements ICAE.WSREMCARNE_ConsultaRecibidos
        ' First page with estado 3.
        Return WSREMCARNE_ConsultaRecibidos(cuitEmisor, desde, hasta, 1, 3, Nothing)
    End Function
    Public Function WSREMCARNE_ConsultaRecibidos(cuitEmisor As Long, desde As Date, hasta As Date, nroPag As Integer, estado As Integer, dtRem As DataTable) As String
        Try
            Dim strResp As String = Herramientas.StrErrSis

            ConectoConsultas(strResp)

            Dim WsRemito As New WSREMCARNE.RemCarneService()

            WsRemito.Url = UrlService
            WsRemito.Timeout = 300000' 5 minutos

            Dim wcAuth As New BaseForms.WSREMCARNE.AuthRequestType With {
                .token = StrTokenAut,
                .sign = StrSignAut,
                .cuitRepresentada = CUIT
            }

            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado

            Dim rf As New WSREMCARNE.RangoFechasType With {
                .fechaDesde = desde,
                .fechaHasta = hasta
            }


            ' CType turns the Integer estado into EstadoRecepcionSimpleType without checking that
            ' it is a defined member. The issuer filter is sent only when cuitEmisor is non-zero.
            ' As with issued documents, CShort(nroPag) overflows above 32767.
            Dim ResConsulta As WSREMCARNE.ConsultarRemitosReturnType = WsRemito.consultarRemitosReceptor(wcAuth, CType(estado, WSREMCARNE.EstadoRecepcionSimpleType), cuitEmisor, cuitEmisor <> 0, rf, CShort(nroPag), True)

            If ResConsulta.arrayErroresFormato IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionStringType In ResConsulta.arrayErroresFormato
                    strResp &= Rer.codigo & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            If ResConsulta.arrayErrores IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In ResConsulta.arrayErrores
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            ' Same reset-or-create handling as the issued query. Because the interface overloads
            ' pass Nothing, this table is local unless the six-argument overload is called
            ' directly.
            If dtRem Is Nothing Then
                dtRem = New DataTable
            Else
                dtRem.Reset()
            End If

            dtRem.Columns.Add(CampoCodigoRemito, Type.GetType(TipoNumero))
            dtRem.Columns.Add(CampoPtoVta, Type.GetType(TipoTexto))
            dtRem.Columns.Add(CampoNumero, Type.GetType(TipoDecimal))
            dtRem.Columns.Add(CampoCodigoRemitoHasar, Type.GetType(TipoNumero))
            dtRem.Columns.Add(CampoEstadoRemito, Type.GetType(TipoTexto))
            dtRem.Columns.Add(CampoTipoComprobante, Type.GetType(TipoTexto))
            dtRem.Columns.Add(CampoCUITEmisor, Type.GetType(TipoNumero))
            dtRem.Columns.Add(CampoFechaOperac, Type.GetType(TipoFecha))

            ' A Nothing array selects MsgSinRemitosRecibidos; each document's text block has the
            ' same layout as in the issued query.
            If ResConsulta.arrayRemitos IsNot Nothing Then
                strResp &= Herramientas.MsgCantRemitos & ResConsulta.arrayRemitos.Length.ToString & Herramientas.MensajeSeparadorCampos
                strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                For Each [Rem] As WSREMCARNE.RemitoConsultaType In ResConsulta.arrayRemitos
                    strResp &= Herramientas.MsgId & [Rem].idReq.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.EtiquetaPtoVta & [Rem].puntoEmision.ToString & "-" & [Rem].nroRemito.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgCodigoRemito & [Rem].codRemito.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgEstado & [Rem].estadoActual & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgTipoComprobante & [Rem].tipoComprobante.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgCUITEmisor & [Rem].cuitEmisor.ToString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MsgFechaOperac & [Rem].fechaOper.ToShortDateString & Herramientas.MensajeSeparadorCampos
                    strResp &= Herramientas.MensajeSeparadorSeccionLowerSpace
                    ' Cells are set by column name, so the assignment order here need not match
                    ' the column order.
                    Dim rw As DataRow = dtRem.NewRow()
                    rw(CampoCodigoRemito) = [Rem].idReq
                    rw(CampoTipoComprobante) = [Rem].tipoComprobante
                    rw(CampoPtoVta) = [Rem].puntoEmision
                    rw(CampoNumero) = [Rem].nroRemito
                    rw(CampoCodigoRemitoHasar) = [Rem].codRemito
                    rw(CampoEstadoRemito) = [Rem].estadoActual
                    rw(CampoCUITEmisor) = [Rem].cuitEmisor
                    rw(CampoFechaOperac) = [Rem].fechaOper
                    dtRem.Rows.Add(rw)
                Next
            Else
                strResp &= Herramientas.MsgSinRemitosRecibidos
            End If
            Return strResp
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' UltNro is written only when the reply holds a remito and is set to 0 when an exception
    ''' occurs. In every other case it keeps the value the caller passed in.
    ''' </summary>
    Public Function WSREMCARNE_ConsultarUltimo(ptovta As Integer, codcom As Short, ByRef UltNro As Long) As String Implements ICAE.WSREMCARNE_ConsultarUltimo

        Try
            Dim strResp As String = Herramientas.StrErrSis

            ConectoConsultas(strResp)

            Dim WsRemito As New WSREMCARNE.RemCarneService()

            WsRemito.Url = UrlService
            WsRemito.Timeout = 300000' 5 minutos

            Dim wcAuth As New BaseForms.WSREMCARNE.AuthRequestType With {
                .cuitRepresentada = CUIT,
                .token = StrTokenAut,
                .sign = StrSignAut
            }

            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado

            ' A zero type or point of sale falls back to CNoC.GetCodComAFIP and CNoC.PtoVta.
            ' Example: (0, 0, n) uses both fallback values, while (3, 0, n) keeps point of sale 3
            ' and substitutes only the type.
            If codcom = 0 Then
                codcom = CNoC.GetCodComAFIP
            End If

            If ptovta = 0 Then
                ptovta = CNoC.PtoVta
            End If

            ' The reply replaces RespNro, the same field the single-document query fills, so it
            ' holds whichever of the two ran last.
            RespNro = WsRemito.consultarUltimoRemitoEmitido(wcAuth, codcom, ptovta)
            If RespNro.arrayErroresFormato IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionStringType In RespNro.arrayErroresFormato
                    strResp &= Rer.codigo & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            If RespNro.arrayErrores IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In RespNro.arrayErrores
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            If RespNro.arrayObservaciones IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In RespNro.arrayObservaciones
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            strResp &= Herramientas.MsgId & RespNro.idReq.ToString & Herramientas.MensajeSeparadorCampos

            ' Example: a reply with point of sale 5 and number 120 sets UltNro to 120 and appends
            ' the point-of-sale label followed by 5-120.
            If RespNro.remito IsNot Nothing Then

                strResp &= Herramientas.MsgCodigoRemito & RespNro.remito.codRemito.ToString & Herramientas.MensajeSeparadorCampos
                UltNro = RespNro.remito.datosEmision.nroRemito
                strResp &= Herramientas.EtiquetaPtoVta & RespNro.remito.puntoEmision.ToString & "-" & RespNro.remito.datosEmision.nroRemito.ToString & Herramientas.MensajeSeparadorCampos
            End If

            Return strResp


        Catch ex As Exception
            ' Resetting UltNro on failure keeps an earlier number from surviving a query that did
            ' not complete.
            UltNro = 0

            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Consulta los codigos de domicilios 
    ''' </summary>
    ''' <returns>String con mensajes de resultado</returns>
    Public Function WSREMCARNE_GetDomicilios(Optional nCUIT As Long = 0) As String Implements ICAE.WSREMCARNE_GetDomicilios

        Try

            ' A zero or omitted nCUIT means the represented CUIT itself. The chosen value is
            ' appended right after the StrErrSis prefix, so the text shows which CUIT was queried.
            If nCUIT = 0 Then nCUIT = CUIT
            Dim strResp As String = Herramientas.StrErrSis & nCUIT.ToString & Herramientas.MensajeSeparadorCampos

            ConectoConsultas(strResp)


            Dim WsRemito As New WSREMCARNE.RemCarneService()


            WsRemito.Url = UrlService

            ' The header always carries the class's CUIT, while nCUIT only selects whose address
            ' codes are requested, so querying another taxpayer still authenticates as CUIT.
            Dim wcAuth As New BaseForms.WSREMCARNE.AuthRequestType With {
                .token = StrTokenAut,
                .sign = StrSignAut,
                .cuitRepresentada = CUIT
            }


            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado

            ' The timeout is set later here than in the other queries, but still before the remote
            ' call, which is all it needs to take effect.
            WsRemito.Timeout = 300000 'Para 5 minutos

            Dim RespDomicilio As WSREMCARNE.ConsultarCodigosDomicilioReturnType = WsRemito.consultarCodigosDomicilio(wcAuth, nCUIT)
            If RespDomicilio.arrayErroresFormato IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionStringType In RespDomicilio.arrayErroresFormato
                    strResp &= Rer.codigo & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            If RespDomicilio.arrayErrores IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In RespDomicilio.arrayErrores
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            ' Address entries share the code-description format of the error lines and follow them
            ' under the same separator, so a reply with both holds error lines and address lines
            ' side by side.
            If RespDomicilio.arrayDomicilios IsNot Nothing Then
                For Each Rer As WSREMCARNE.CodigoDescripcionType In RespDomicilio.arrayDomicilios
                    strResp &= CStr(Rer.codigo) & "-" & Rer.descripcion & Herramientas.MensajeSeparadorCampos
                Next
            End If

            Return strResp
        Catch ex As Exception
            ' As in the other queries, a failure returns only the exception message, which drops
            ' the echoed CUIT as well.
            Return ex.Message
        End Try
    End Function


End Class
End Namespace

' Lets an operator query and drive a POSNET card terminal chosen from a combo: a filter panel
' collects terminal, amount, plan and card fields, and a button bar sends commands. Each button or
' panel query goes through Consultar, which loads the chosen terminal's settings into Ent.PH,
' builds a fresh BEPosNet and starts the background worker with the command key. RunAsyncProcess
' makes the terminal call off the UI thread, and EndAsyncProcess renders the outcome into txtDatos
' once the worker finishes. Sales and refunds report instead through the helper's DatosRecibidos
' event, so EndAsyncProcess holds a modal progress box open until that event closes it.
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports SylaVel.ModelObjects
Imports BE_Ventas
Imports Comunes
Imports Comunes.FuncionesComunes
Imports Krypton.Toolkit

Public Class FrmConsultaPosnet

    ''' <summary>
    ''' Created on load from Ent and only used to fill the POSNET combo.
    ''' </summary>
    Private Sis As Sistema
    ''' <summary>
    ''' RunAsyncProcess writes the result text here on the worker thread and EndAsyncProcess reads
    ''' it; for TARJETAS and PLANES it is reused as a buffer for the rendered rows.
    ''' </summary>
    Private Texto As String
    Private CCon As BEComproCon
    ''' <summary>
    ''' Declared WithEvents so DatosRecibidos and ErroresRecibidos are handled below; replaced on
    ''' each Consultar that accepts the pos code, after the previous instance is disposed.
    ''' </summary>
    Private WithEvents PosNetHelper As BEPosNet
    ''' <summary>
    ''' Modal box shown while a sale or refund waits for the terminal's reply; it is Nothing
    ''' whenever no box is open, and the reply handler checks for that before closing it.
    ''' </summary>
    Private frmProgresPosNet As FrmMsgBox
    Private respuestaVtaTarjeta As RespuestaTransaccionPosNet
    ''' <summary>
    ''' Set to False before each worker run and to True on the UI thread once a sale or refund reply
    ''' arrives; EndAsyncProcess skips the progress box when it is already True.
    ''' </summary>
    Private respuestaPosNetRecibida As Boolean
    ''' <summary>
    ''' Filter values keyed by panel item name; RunAsyncProcess reads them on the worker thread, so
    ''' they must be in place before the worker starts.
    ''' </summary>
    Private filtros As Dictionary(Of String, Object)

    Private Sub FrmConsultaCAE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)

        CCon = New BEComproCon(Ent)

        ' The mode toggle starts as DEV under a debugger and as PROD otherwise.
        If Debugger.IsAttached Then
            btnModo.Text = "DEV"
            btnModo.Checked = ButtonCheckState.Checked
        Else
            btnModo.Text = "PROD"
            btnModo.Checked = ButtonCheckState.Unchecked
        End If

        ' The item keys here are the same strings RunAsyncProcess reads from filtros, so renaming
        ' one means changing both places.
        With FP
            .Columnas = 5
            .PH = Ent.PH
            .Items.Add("pos", "POSNET", TiposDeControl.Combo, 0)
            .Items.Add("plan", "Nro Plan", TiposDeControl.Numerico, 0)
            .Items.Add("importe", "Importe", TiposDeControl.Importe, 0)
            .Items.Add("nro_terminal", "Nro Terminal", TiposDeControl.Alfanumerico, 0)
            .Items.Add("nro_comercio", "Nro Comercio", TiposDeControl.Importe, 0)
            .Items.Add("cuotas", "Nro de Cuotas", TiposDeControl.Numerico, 0)
            .Items.Add("nro_cup", "Nro Cupón", TiposDeControl.Texto, 0)
            .Items.Add("tipo_tarjeta", "Tipo de Tarjeta", TiposDeControl.Numerico, 0)
            .Items.Add("cdt_original", "Código Transacción Original", TiposDeControl.Numerico, 0, True)
            .Items.Add("fecha_original", "Fecha Transacción Original", TiposDeControl.Fecha, 0, True)
            .ReCrearControles()
        End With

        ' Each button name is the command key passed to Consultar and matched in RunAsyncProcess,
        ' so a new button needs a matching Case there.
        With bt1
            .Tipo = TiposDeBotoneras.Normal
            .Items.Clear()
            .Items.Add("TARJETAS", "Obtener Tabla de Tarjetas", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("PLANES", "Obtener Tabla de Planes", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("ULTIMATRX", "Ultima Transacción", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("ULTIMOCIERRE", "Último Cierre", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("CIERRELOTE", "Cerrar Lote", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("REIMPTICKETVENTA", "Reimprimir Último Comprobante de Transacción", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("REIMPTICKETLOTE", "Reimprimir Último Comprobante de Cierre de Lote", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("VENTA", "Ventas", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)
            .Items.Add("DEVOLUCION", "Devolución", TiposDeControl.Boton_Normal, 0, True, Nothing, Nothing, Nothing, FolderImg & "POSNET_TARJETAS.png", False)

            .ReCrearControles()
        End With

        navDatos.SelectedPage = pagVX520
    End Sub

    ''' <summary>
    ''' Supplies default values by item name when the panel asks; a name with no Case leaves the
    ''' value untouched.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(ByVal d As DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "comprimir_archivos" : d.Valor = False : Return
            Case "cant_filas_archivo" : d.Valor = 1 : Return
            Case "cant_filas_grupo" : d.Valor = 1 : Return
            Case "tamaño_archivo" : d.Valor = 3
            Case "intentos_envio" : d.Valor = 1
            Case "tipo_correo" : d.Valor = TipoMensajeCorreo.Enviado
            Case "tipo_comprobante" : d.Valor = Ent.Empresa.CUIT_
            Case "cert_cola_name" : d.Valor = CertColaName
        End Select
    End Sub

    ''' <summary>
    ''' Codigo serves as both the shown text and the value, and that value is what Consultar passes
    ''' to Ent.PH.Setear.
    ''' </summary>
    Private Sub FPWSFE_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            Case "pos"
                cbo.DataSource = Sis.ObtenerTablaPOSNET
                cbo.DisplayMember = "Codigo"
                cbo.ValueMember = "Codigo"
        End Select
    End Sub

    Private Sub FPWSFE_ComboChange(ByVal d As DataItem) Handles FP.ComboChange
        Select Case d.Nombre
            Case "pos"
                Dim row As DataRowView = CType(FP.Items("pos").Control, Krypton.Toolkit.KryptonComboBox).SelectedItem
        End Select
    End Sub

    ''' <summary>
    ''' The stored values are overwritten by FP.Filtros in Consultar whenever pagVX520 is the
    ''' selected page, so cp only survives on other pages.
    ''' </summary>
    Private Sub FPWSFE_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        filtros = cp
        Consultar("consulta")
    End Sub

    ''' <summary>
    ''' Single entry point for every command: key is either consulta or a button name, and nothing
    ''' runs when Setear rejects the pos code.
    ''' </summary>
    Public Sub Consultar(ByVal key As String)
        txtDatos.Text = ""

        Select Case navDatos.SelectedPage.Name
            Case "pagVX520"
                filtros = FP.Filtros
        End Select

        If Not PosNetHelper Is Nothing Then
            PosNetHelper.Dispose()
        End If

        ' Setear loads the selected terminal's record into Ent.PH; the fields read below come from
        ' that record.
        If Ent.PH.Setear(Comunes.FuncionesComunes.NNString(filtros("pos"))) Then
            ' TEXTO1_, NUMER1_, NUMER2_ and TEXTO2_ converted to Int32 are the same four fields
            ' EndAsyncProcess labels IP, Puerto, Terminal and Canal in its status text.
            PosNetHelper = New BEPosNet(Ent.PH.TEXTO1_, Ent.PH.NUMER1_, Ent.PH.NUMER2_, Comunes.FuncionesComunes.NNInt32(Ent.PH.TEXTO2_))
            ' Cleared before the worker starts so a reply left from an earlier sale cannot
            ' suppress this run's progress box.
            respuestaPosNetRecibida = False
            BW1.RunWorkerAsync(key)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread with the key given to RunWorkerAsync; results go into Texto or the
    ''' helper's tables rather than into controls.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Conectando a PosNet...")
        Texto = ""

        Select Case e.Argument.ToString
            ' consulta does no work here; the connection test happens in EndAsyncProcess.
            Case "consulta"

            Case "TARJETAS"

                ' The tables are stored on the helper, where EndAsyncProcess reads them back to
                ' render rows.
                PosNetHelper.DtTarjetas = PosNetHelper.ObtenerTablaTarjetas
            Case "PLANES"

                PosNetHelper.DtPlanes = PosNetHelper.ObtenerTablaPlanes

            Case "ULTIMATRX"
                Texto = PosNetHelper.ObtenerUltimaTransaccion

            Case "CIERRELOTE"
                ' IIf returns Object, so ToString turns the Boolean outcome into the text EXITO or
                ' ERROR.
                Texto = IIf(PosNetHelper.ProcesarCierreLote, "EXITO", "ERROR").ToString
            Case "ULTIMOCIERRE"
                Texto = PosNetHelper.ObtenerUltimoCierre(0)

            Case "REIMPTICKETVENTA"
                Texto = PosNetHelper.ReimprimirTicketUltimaTransaccion
            Case "REIMPTICKETLOTE"
                Texto = IIf(PosNetHelper.ReimprimirTicketUltimoCierre, "EXITO", "ERROR").ToString

            Case "VENTA"
                Dim importe As Decimal = Comunes.FuncionesComunes.NNDecimal(filtros("importe"))
                ' Strings.Left keeps at most 12 characters: a 15-character terminal id is cut to
                ' its first 12, and a shorter one passes unchanged.
                Dim nro_terminal As String = Strings.Left(Comunes.FuncionesComunes.NNString(filtros("nro_terminal")), 12)
                ' Read through NNInt32 as an Integer for the call.
                Dim nro_comercio As Integer = Comunes.FuncionesComunes.NNInt32(filtros("nro_comercio"))
                Dim nro_plan As String = Comunes.FuncionesComunes.NNString(filtros("plan"))
                Dim cuotas As String = Comunes.FuncionesComunes.NNString(filtros("cuotas"))
                Dim tipo_tarjeta As String = Comunes.FuncionesComunes.NNString(filtros("tipo_tarjeta"))
                Dim nro_cup As String = Comunes.FuncionesComunes.NNString(filtros("nro_cup"))

                ' Texto set here is not shown by EndAsyncProcess for sales; the visible result is
                ' appended by DatosRecibidos.
                If PosNetHelper.ProcesarVenta(importe, nro_terminal, nro_comercio, nro_plan, "99300000000", 0, cuotas, tipo_tarjeta, nro_cup, True) Then
                    Texto = "VENTA EFECTUADA"
                Else
                    Texto = "ERROR"
                End If

            Case "DEVOLUCION"

                ' Reads the same fields as VENTA plus the original transaction code and date.
                Dim importe As Decimal = Comunes.FuncionesComunes.NNDecimal(filtros("importe"))
                Dim nro_terminal As String = Strings.Left(Comunes.FuncionesComunes.NNString(filtros("nro_terminal")), 12)
                Dim nro_comercio As Integer = Comunes.FuncionesComunes.NNInt32(filtros("nro_comercio"))
                Dim nro_plan As String = Comunes.FuncionesComunes.NNString(filtros("plan"))
                Dim cuotas As String = Comunes.FuncionesComunes.NNString(filtros("cuotas"))
                Dim tipo_tarjeta As String = Comunes.FuncionesComunes.NNString(filtros("tipo_tarjeta"))
                Dim nro_cup As String = Comunes.FuncionesComunes.NNString(filtros("nro_cup"))
                Dim cdt_original As String = Comunes.FuncionesComunes.NNString(filtros("cdt_original"))
                Dim fecha_original As Date = Comunes.FuncionesComunes.NNDate(filtros("fecha_original"))

                ' The argument order differs from ProcesarVenta: plan comes first, comercio
                ' follows the fixed string, and terminal follows the original code and date.
                If PosNetHelper.ProcesarDevolucion(importe, nro_plan, "99300000000", nro_comercio, cdt_original, fecha_original, nro_terminal, cuotas, tipo_tarjeta, nro_cup, True) Then
                    Texto = "VENTA EFECTUADA"
                Else
                    Texto = "ERROR"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and branches on CurrentAsyncProcess against the same keys
    ''' RunAsyncProcess uses.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case "consulta"
                txtDatos.Text = ""

                ' ProbarConexion runs on the UI thread, so the form waits while the terminal is
                ' probed; both branches list the settings, so a wrong IP or port shows up either
                ' way.
                If Not PosNetHelper.ProbarConexion() Then

                    txtDatos.Text = "Posnet Apagado"
                    txtDatos.Text = "No se pudo conectar con " & Ent.PH.CODIGO_ & vbLf &
                    "IP:" & Ent.PH.TEXTO1_ & vbLf &
                    "Puerto:" & Ent.PH.NUMER1_.ToString & vbLf &
                    "Terminal:" & Ent.PH.NUMER2_.ToString & vbLf &
                    "Canal:" & Comunes.FuncionesComunes.NNInt32(Ent.PH.TEXTO2_).ToString & vbLf

                Else

                    txtDatos.Text = "Posnet Encendido " & Ent.PH.CODIGO_ & vbLf &
                    "IP:" & Ent.PH.TEXTO1_ & vbLf &
                    "Puerto:" & Ent.PH.NUMER1_.ToString & vbLf &
                    "Terminal:" & Ent.PH.NUMER2_.ToString & vbLf &
                    "Canal:" & Comunes.FuncionesComunes.NNInt32(Ent.PH.TEXTO2_).ToString & vbLf

                End If

            Case "TARJETAS"
                txtDatos.Text = ""
                Texto = ""
                If Not PosNetHelper.DtTarjetas Is Nothing AndAlso PosNetHelper.DtTarjetas.Rows.Count > 0 Then
                    For Each row As DataRow In PosNetHelper.DtTarjetas.Rows
                        ' Each row becomes one line of six tab-separated columns ending in vbLf;
                        ' for example CODIGO_ 3 and NOMBRE_ X give a line that starts 3, tab, X.
                        Texto &= NNString(row("CODIGO_")) & vbTab & NNString(row("NOMBRE_")) & vbTab & NNString(row("DESCRIPCION")) & vbTab & NNString(row("COD_CLIENTE_POSNET")) & vbTab & NNString(row("CODIGO_TARJETA_POSNET")) & vbTab & NNString(row("TIPO_EMPRESA")) & vbLf
                    Next
                    txtDatos.Text = Texto
                Else
                    txtDatos.Text = "No hay tarjetas"
                End If

            Case "PLANES"
                txtDatos.Text = ""
                Texto = ""
                If Not PosNetHelper.DtPlanes Is Nothing AndAlso PosNetHelper.DtPlanes.Rows.Count > 0 Then
                    For Each row As DataRow In PosNetHelper.DtPlanes.Rows
                        Texto &= NNString(row("CODIGO_")) & vbTab & NNString(row("DESCRIPCION")) & vbTab & NNString(row("PLAN_")) & vbTab & NNString(row("NOMBRE_")) & vbTab & NNString(row("TIPO_EMPRESA")) & vbLf
                    Next
                    txtDatos.Text = Texto
                Else
                    txtDatos.Text = "No hay planes"
                End If

            ' Sale and refund results arrive through DatosRecibidos, so this branch only waits and
            ' Texto is not displayed.
            Case "VENTA", "DEVOLUCION"
                ' ShowDialog blocks here until the reply handler closes the box, and the field is
                ' cleared afterwards so a later reply finds Nothing.
                If Not respuestaPosNetRecibida Then
                    frmProgresPosNet = FrmBase.ProgressBox("Procesando cierre", "Espere", "INICIO")
                    frmProgresPosNet.DialogResult = DialogResult.Cancel
                    frmProgresPosNet.ShowDialog()
                    frmProgresPosNet = Nothing
                End If

            ' ULTIMATRX, CIERRELOTE, ULTIMOCIERRE and both reprint commands show the Texto the
            ' worker produced.
            Case Else
                txtDatos.Text = Texto
        End Select
    End Sub

    Private Sub BtSalir_HizoClick(ByVal d As DataItem) Handles BTSalir.HizoClick
        Select Case d.Nombre
            Case "salir"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Every button except one named salir becomes a command key for Consultar.
    ''' </summary>
    Private Sub Btwsfe_HizoClick(ByVal d As DataItem) Handles bt1.HizoClick
        Select Case d.Nombre
            Case "salir"
            Case Else
                Consultar(d.Nombre)
        End Select
    End Sub

    ''' <summary>
    ''' Changes only the label between DEV and PROD; nothing else in this form reads the mode.
    ''' </summary>
    Private Sub BtnModo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnModo.Click
        If btnModo.Checked = ButtonCheckState.Checked Then
            btnModo.Text = "DEV"
        Else
            btnModo.Text = "PROD"
        End If
    End Sub

    ''' <summary>
    ''' Raised by the helper with a command code and a payload; every control update goes through
    ''' Me.Invoke so it runs on the form's UI thread.
    ''' </summary>
    Private Sub PosNetHelper_DatosRecibidos(comando As Comunes.FuncionesComunes.ComandosPosNet, datos As Object) Handles PosNetHelper.DatosRecibidos
        Select Case comando
            ' Replies to the query and lot-close commands replace the text box, while sale and
            ' refund replies append to it.
            Case ComandosPosNet.RespuestaConsultaTransaccionPosNet
                Dim resp As RespuestaTransaccionPosNet = datos
                If Not resp Is Nothing Then
                    Me.Invoke(New Action(Sub() txtDatos.Text = resp.ToString))
                End If
            Case ComandosPosNet.RespuestaSolicitudCierreLote
                Dim resp As CierreLotePosNet = datos
                If Not resp Is Nothing Then
                    Me.Invoke(New Action(Sub() txtDatos.Text = resp.ToString))
                End If
            Case ComandosPosNet.RespuestaRegistraTransaccion, ComandosPosNet.RespuestaRegistraDevolucion
                respuestaVtaTarjeta = CType(datos, RespuestaTransaccionPosNet)
                ' Approval is checked on two levels: codigoRespuesta must be approved before
                ' codigoHost is examined, and a missing or rejected reply only appends the error
                ' line. The Venta prefix is used for refunds too.
                If Not respuestaVtaTarjeta Is Nothing AndAlso respuestaVtaTarjeta.codigoRespuesta = FuncionesComunes.CodigosRespuestaPosNet.RespuestaAprobada Then
                    Me.Invoke(New Action(Sub() txtDatos.Text &= "Venta: " & respuestaVtaTarjeta.ToString))
                    If respuestaVtaTarjeta.codigoHost = CodigoRespuestaHostPosNet.Host_Aprobada Then
                        Me.Invoke(New Action(Sub() txtDatos.Text &= "Aprobada: " & vbCrLf))
                    Else
                        Me.Invoke(New Action(Sub() txtDatos.Text &= "No autorizada por host: " & respuestaVtaTarjeta.Mensaje & vbLf))
                    End If
                Else
                    Me.Invoke(New Action(Sub() txtDatos.Text &= "Error en la transacción." & vbCrLf))
                End If
                ' This close is what ends the modal box opened in EndAsyncProcess. It is
                ' marshalled to the form's UI thread, and a reply that arrives first keeps the box
                ' from being opened.
                Me.Invoke(New Action(Sub()
                                         respuestaPosNetRecibida = True
                                         If Not frmProgresPosNet Is Nothing Then
                                             frmProgresPosNet.Close()
                                         End If
                                     End Sub))
        End Select
    End Sub

    ''' <summary>
    ''' A terminal error replaces whatever text is shown, including partial sale output.
    ''' </summary>
    Private Sub PosNetHelper_ErroresRecibidos(errores As String) Handles PosNetHelper.ErroresRecibidos
        Me.Invoke(New Action(Sub() txtDatos.Text = "Error:" & errores))
    End Sub

    ''' <summary>
    ''' Disposes the last helper built by Consultar when the form closes.
    ''' </summary>
    Private Sub FrmConsultaPosnet_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not PosNetHelper Is Nothing Then
            PosNetHelper.Dispose()
        End If
    End Sub
End Class

' Runs a two-stage truck weighing. An empty (tare) reading is saved first as a pending weighing,
' and later the loaded (gross) reading completes it and can start an export remito. Load builds
' the panels and grids, enters tare mode and lists the pending weighings. Double-clicking a
' pending row reloads it in gross mode. Each reading comes either from a serial indicator built
' from the public settings or, for the MANUAL model, from the operator's typing, which is then
' logged. Pes holds the weighing in progress, ModoBruto decides which stage PESAR and GUARDAR act
' on, and flags block repeated reads and repeated warnings.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Ventas
Imports BE_Comprobantes

Public Class FrmBalanza

#Region "Seteos para ocultar en la grilla"

    ''' <summary>
    ''' Serial settings come in pairs, one for the tare indicator and one for the gross indicator.
    ''' ConstruirBalanza copies the pair matching the current stage into a new Balanza for each
    ''' read, and DescribirIndicador writes the same values into the manual-entry log.
    ''' </summary>
    Public PuertoTara As Integer = 1
    Public PuertoBruto As Integer = 1
    ''' <summary>
    ''' Both strings go through Balanza.ParseModelo. When the result is MANUAL, no port is opened:
    ''' the matching weight field becomes editable, and saving that stage writes an audit entry.
    ''' </summary>
    Public ModeloTara As String = ""
    Public ModeloBruto As String = ""
    Public BaudTara As Integer = 9600
    Public BaudBruto As Integer = 9600
    Public ParidadTara As String = ""
    Public ParidadBruto As String = ""
    Public BitsTara As Integer = 8
    Public BitsBruto As Integer = 8
    Public StopTara As Integer = 1
    Public StopBruto As Integer = 1
    ''' <summary>
    ''' ConstruirBalanza replaces zero or negative values with 1 before passing this divisor to
    ''' Balanza.
    ''' </summary>
    Public Divide As Integer = 1
    ''' <summary>
    ''' ComproDelCaso turns this value into the code that tags new weighings and filters the pending
    ''' list. A blank value also means GrabarBruto never offers the export remito.
    ''' </summary>
    Public CodCompro As String = ""
    ''' <summary>
    ''' Export number handed to FrmExportaciones. A value of 0 or less blocks printing and skips the
    ''' print question after saving a tare.
    ''' </summary>
    Public NroTicket As Integer = 0
    ''' <summary>
    ''' Printer name for the ticket. Any non-blank value makes the ticket print directly and close
    ''' the print form when finished.
    ''' </summary>
    Public PuertoTicket As String = ""
    ''' <summary>
    ''' Fills LUGCAR as its default when positive, and is the fallback stored when no loading place
    ''' is selected.
    ''' </summary>
    Public LugarCargaDef As Integer = 0
    ''' <summary>
    ''' CodigoOcc reduces this to at most three letters or digits before it reaches the work-order
    ''' balance queries.
    ''' </summary>
    Public CodOCC As String = "OCC"

#End Region

#Region "Variables de instancia"

    Dim Sis As Sistema
    ''' <summary>
    ''' Weighing being worked on. ModoTara replaces it with an empty instance and DG_DobleClick with
    ''' the stored record. GrabarBruto and GenerarRemito read the stored tare from it, so gross mode
    ''' depends on a record loaded from the grid.
    ''' </summary>
    Dim Pes As PESAJES
    ''' <summary>
    ''' False while recording a tare, true after a pending weighing is loaded. It picks the
    ''' indicator, the editable field, the button label and whether GUARDAR adds or modifies.
    ''' </summary>
    Dim ModoBruto As Boolean = False
    Dim dtPendientes As DataTable

#End Region

#Region "Carga de datos y configuración de los controles"

    ''' <summary>
    ''' Sis and Pes are created before the controls because the search helpers use Sis.
    ''' ConfigurarControles must run before ModoTara and ConsultarPendientes, because both reach
    ''' panel items and grids by name.
    ''' </summary>
    Private Sub FrmBalanza_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Sis = New Sistema(Ent)
            Pes = New PESAJES(Ent2)

            ConfigurarControles()
            ModoTara()
            ConsultarPendientes()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "")
        End Try
    End Sub

    Private Sub ConfigurarControles()
        ' Item names added here ("NUMVEH", "CTACTE", "OBSERV", ...) are the keys every other
        ' method uses, so renaming one here breaks every lookup. OBSERV accepts at most 100
        ' characters, which matches the cut in AplicarObservacionPesaje.
        With DPDatos
            .PH = Ent.PH
            .Estado = EstadosPanel.ConEstilos
            .columnas = 2
            .items.Add("NUMVEH", "VEHÍCULO", TiposDeControl.BuscadorEditable, 0, False)
            .items.Add("NUMTRA", "TRANSPORTE", TiposDeControl.BuscadorEditable, 0, True)
            .items.Add("NUMCHO", "CHOFER", TiposDeControl.BuscadorEditable, 0, True)
            .items.Add("CTACTE", "CLIENTE", TiposDeControl.BuscadorEditable, 0, False)
            .items.Add("NUMOBR", "OBRA", TiposDeControl.BuscadorEditable, 0, False)
            .items.Add("CODART", "PRODUCTO", TiposDeControl.BuscadorEditable, 0, False)
            .items.Add("LUGCAR", "LUGAR DE CARGA", TiposDeControl.BuscadorEditable, 0, True)
            .items.Add("OBSERV", "OBSERVACIÓN (CONTROL DE SALDO)", TiposDeControl.TextBox, 100, True, Nothing, GetType(String), Nothing, Nothing, True)
            .ReCrearControles()
        End With

        With DPLectura
            .PH = Ent.PH
            .Estado = EstadosPanel.ConEstilos
            .columnas = 3
            .items.Add("TARA", "TARA", TiposDeControl.NumericTextBox, 0, True, Nothing, GetType(Decimal))
            .items.Add("BRUTO", "BRUTO", TiposDeControl.NumericTextBox, 0, True, Nothing, GetType(Decimal))
            .items.Add("CARGA", "CARGA", TiposDeControl.NumericTextBox, 0, True, Nothing, GetType(Decimal))
            ' ESTADO is a status line spanning the panel width. It is disabled right after the
            ' controls are built, so only SetEstado changes its text.
            .items.Add("ESTADO", "ESTADO", TiposDeControl.TextBox, 0, True, Nothing, GetType(String)).ColSpan = 5
            .ReCrearControles()
            .items("ESTADO").Control.MaximumSize = New Size(0, 0)
            .items("ESTADO").Control.Margin = New Padding(0, 10, 15, 2)
            .items("ESTADO").Control.Enabled = False
        End With

        ' Column names here must match the aliases returned by the query in ConsultarPendientes
        ' (NUMINT, NROCOM, CODCOM, VEHICULO, CUENTA, ...). NUMINT is also read back by
        ' DG_DobleClick.
        With DG
            .PH = Ent.PH
            .Items.Add("NUMINT", "N°INT.", 10, String.Empty, Nothing)
            .Items.Add("NROCOM", "N° COMP.", 10, String.Empty, Nothing)
            .Items.Add("CODCOM", "COMP", 8, String.Empty, Nothing)
            .Items.Add("VEHICULO", "VEHÍCULO", 10, String.Empty, Nothing)
            .Items.Add("NUMCHO", "CHOFER", 16, String.Empty, Nothing)
            .Items.Add("CUENTA", "CLIENTE", 15, String.Empty, Nothing)
            .Items.Add("FECTAR", "FECHA TARA", 15, String.Empty, Nothing)
            .Items.Add("TARA", "TARA", 8, "#,##0", Nothing)
            .Items.Add("BRUTO", "BRUTO", 8, "#,##0", Nothing)
        End With

        ' Columns match the aliases of the ConsultarEntregaObra query. SaldoDeGrillaObra later
        ' reads CODART, OCC and SALDO straight from this grid's data source.
        With DGObra
            .PH = Ent.PH
            .MostrarBuscador = False
            .MostrarBuscadorAutomaticamente = False
            .Items.Add("CODART", "ARTÍCULO", 14, String.Empty, Nothing)
            .Items.Add("DETART", "DESCRIPCIÓN", 34, String.Empty, Nothing)
            .Items.Add("OCC", "OCC", 14, "N0", Nothing)
            .Items.Add("ENTREGADO", "ENTR. OBRA", 15, "N0", Nothing)
            .Items.Add("CANTIDAD", "REMITIDO", 15, "N0", Nothing)
            .Items.Add("FACTURADO", "FACTURADO", 15, "N0", Nothing)
            .Items.Add("SALDO", "SALDO", 15, "N0", Nothing)
        End With

        ' Button names are the values tested in BTBalanza_HizoClick and BTGeneral_HizoClick.
        ' HabilitarBotonPesar finds the PESAR control by name, and ActualizarModo relabels it.
        With Me.BTBalanza
            .Items.Clear()
            .Items.Add("PESAR", "PESAR", TiposDeControl.Button, 0, True).Grupo = "A"
            .Items.Add("NUEVO", "NUEVO/LIMPIAR", TiposDeControl.Button, 0, True).Grupo = "B"
            .Items.Add("DIAGNOSTICO", "DIAGNÓSTICO", TiposDeControl.Button, 0, True)
            .ReCrearControles()
        End With

        With Me.BTGeneral
            .Items.Clear()
            .Items.Add("GUARDAR", "GUARDAR", TiposDeControl.Button, 0, True)
            .Items.Add("IMPRIMIR", "IMPRIMIR", TiposDeControl.Button, 0, True)
            .Items.Add("MODOTARA", "MODO TARA", TiposDeControl.Button, 0, True).Grupo = "C"
            .Items.Add("SALIR", "SALIR", TiposDeControl.Button, 0, True)
            .ReCrearControles()
        End With
    End Sub

#End Region

#Region "Buscadores y validaciones del panel de datos"

    ''' <summary>
    ''' Search lists depend on each other. Transports are filtered by the vehicle chosen, drivers by
    ''' the transport chosen, and work orders by the client chosen, so the lists stay consistent
    ''' only if the upstream field is filled first.
    ''' </summary>
    Private Sub DPDatos_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DPDatos.NecesitoBuscadorHelper

        Select Case d.Nombre
            Case "CTACTE"
                bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)
            Case "NUMVEH"
                bh = Sis.GetBusHelperVehiculosXTransporte(0)
            Case "NUMTRA"
                bh = BusHelperTransportesXVehiculo(FuncionesComunes.NNInt32(DPDatos.items("NUMVEH").Valor(True)))
            Case "NUMCHO"
                bh = Sis.GetBusHelperChoferesXTransporte(FuncionesComunes.NNInt32(DPDatos.items("NUMTRA").Valor(True)))
            Case "CODART"
                bh = Sis.GetBusHelperArt(False, False, Nothing, False, 0, False, False, 0, 0, False, True, 0, False, False)

            Case "LUGCAR"
                bh = Sis.GetBuscadorHelperXTabla("DEPOSITOS", "ORDEN, NUMINT", Nothing, String.Empty, 500, String.Empty, String.Empty)

            ' Without a client every work order is listed. With one, the filter becomes for
            ' example "cuenta = 120 AND ANULADO = 0", showing only that client's work orders that
            ' are not annulled.
            Case "NUMOBR"
                Dim idCta As Integer = DPDatos.items("CTACTE").ValInt32
                If idCta <= 0 Then
                    bh = Sis.GetBuscadorHelperXTabla("OBRAS", "MAYOR DESC, NUMERO", Nothing,
                                                     String.Empty,
                                                     500, String.Empty, String.Empty)
                Else
                    bh = Sis.GetBuscadorHelperXTabla("OBRAS", "MAYOR DESC, NUMERO", Nothing,
                                                     "cuenta = " & idCta.ToString & FiltroObraVigente(),
                                                      500, String.Empty, String.Empty)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Only LUGCAR gets a default, and only when LugarCargaDef is positive. Otherwise the field
    ''' stays empty and LugarCargaDeSeleccion falls back at save time.
    ''' </summary>
    Private Sub DPDatos_NecesitoValorPorDefecto(d As DataItem) Handles DPDatos.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "LUGCAR"
                If LugarCargaDef > 0 Then d.Valor(True) = LugarCargaDef
        End Select
    End Sub

    ''' <summary>
    ''' Pressing Enter in a search field triggers the dependent updates: a vehicle fills its
    ''' transport and driver, a client resets the work order, a work order loads its balance grid,
    ''' and a product is checked against that grid.
    ''' </summary>
    Private Sub DPDatos_BuscadorPresionaEnter(d As DataItem) Handles DPDatos.BuscadorPresionaEnter
        Select Case d.Nombre
            Case "NUMVEH"
                AlSeleccionarVehiculo()
            Case "NUMTRA"
                AlSeleccionarTransporte()
            Case "CTACTE"
                AlCambiarCliente()
            Case "NUMOBR"
                AlSeleccionarObra()
            Case "CODART"
                ValidarProductoContraObra(False)
        End Select
    End Sub

    Private Function BusHelperTransportesXVehiculo(idVeh As Integer) As IBuscadorHelper
        Dim bh As IBuscadorHelper
        ' Vehicle 0 means none is selected, so all transports are offered. Otherwise only the
        ' transport recorded on that vehicle row is listed.
        If idVeh = 0 Then
            bh = Sis.GetBusHelperTransportes
        Else
            bh = Sis.GetBuscadorHelperXTabla("TRANSPORTES", String.Empty, Nothing,
                                             " NUMERO IN (SELECT NUMTRA FROM VEHICULOS WHERE NUMINT = " &
                                             idVeh.ToString & ") ", 500, String.Empty, String.Empty)
        End If

        Return bh
    End Function

    Private Sub AlSeleccionarVehiculo()
        ' Transport and driver are emptied and their lists reloaded before looking up the new
        ' vehicle, so values from a previous vehicle never stay behind.
        DPDatos.items("NUMTRA").Valor() = String.Empty
        DPDatos.items("NUMCHO").Valor() = String.Empty
        DPDatos.RecargarBuscadorHelper(DPDatos.items("NUMTRA"))
        DPDatos.RecargarBuscadorHelper(DPDatos.items("NUMCHO"))

        Dim idVeh As Integer = DPDatos.items("NUMVEH").ValInt16
        If idVeh > 0 Then
            Dim dt As DataTable = Ent.Query("SELECT NUMTRA FROM VEHICULOS WHERE NUMINT = " & idVeh.ToString)
            If Not dt Is Nothing Then
                ' Auto-fills only when exactly one transport row comes back, then continues the
                ' cascade to the driver. With zero rows the fields stay empty for the operator.
                If dt.Rows.Count = 1 Then
                    DPDatos.items("NUMTRA").Valor(True) = FuncionesComunes.NNInt32(dt.Rows(0)(0))
                    AlSeleccionarTransporte()
                End If
            End If
        End If
    End Sub

    Private Sub AlSeleccionarTransporte()
        DPDatos.items("NUMCHO").Valor() = String.Empty
        DPDatos.RecargarBuscadorHelper(DPDatos.items("NUMCHO"))

        Dim idTra As Int32 = DPDatos.items("NUMTRA").ValInt32
        If idTra > 0 Then
            Dim dt As DataTable = Ent.Query("SELECT NUMERO FROM CHOFERES WHERE NUMTRA = " & idTra.ToString)
            If Not dt Is Nothing Then
                ' As with vehicles, the driver is set only when the transport has exactly one;
                ' with several the operator must choose.
                If dt.Rows.Count = 1 Then DPDatos.items("NUMCHO").Valor(True) = FuncionesComunes.NNInt16(dt.Rows(0)(0))
            End If
        End If
    End Sub

    Private Sub AlCambiarCliente()
        ' A new client invalidates the work order and hides its balance grid.
        DPDatos.items("NUMOBR").Valor() = String.Empty
        DPDatos.RecargarBuscadorHelper(DPDatos.items("NUMOBR"))
        MostrarGrillaObra(False)

        ' While a stored weighing is being reloaded, the warning key and observation are left
        ' alone, because DG_DobleClick rebuilds the observation itself once all fields are set.
        If Not cargandoPesaje Then
            claveAviso = String.Empty
            AplicarObservacionPesaje(False, False)
        End If
    End Sub

    Private Sub AlSeleccionarObra()
        Dim idObra As Int32 = DPDatos.items("NUMOBR").ValInt32

        If idObra <= 0 Then
            MostrarGrillaObra(False)
            Return
        End If

        Dim idClie As Int32 = DPDatos.items("CTACTE").ValInt32
        Dim oObr As New OBRAS(Ent) With {.NUMINT_ = idObra}
        ' The work order must pass Validar and belong to the selected client; CUENTA_ has to equal
        ' CTACTE. If it does not, or no client is chosen, the work order is cleared and its grid
        ' hidden.
        If idClie <= 0 OrElse Not oObr.Validar() OrElse oObr.CUENTA_ <> idClie Then
            FrmBase.MsgBox("La obra no corresponde al Cliente seleccionado.", MsgBoxStyle.Exclamation, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            DPDatos.items("NUMOBR").Valor() = String.Empty
            MostrarGrillaObra(False)
            Return
        End If

        ConsultarEntregaObra(idObra)
        ' Once the balance grid is loaded, a product already chosen is checked again against the
        ' new work order, except while a stored weighing is being reloaded.
        If Not cargandoPesaje AndAlso DPDatos.items("CODART").ValString <> String.Empty Then ValidarProductoContraObra(False)
    End Sub

    Private Sub DG_DobleClick(sender As Object, e As EventArgs) Handles DG.DobleClick
        Try
            Dim dr As DataRow = DG.FilaSeleccionada
            If dr Is Nothing Then Exit Sub

            ' Builds a fresh PESAJES from the row's NUMINT. If Validar rejects it (for example
            ' another station already removed it), the form stays as it was.
            Pes = New PESAJES(Ent2) With {.NUMINT_ = FuncionesComunes.NNInt32(dr("NUMINT"))}
            If Not Pes.Validar Then
                FrmBase.MsgBox("EL PESAJE SELECCIONADO YA NO EXISTE", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
                Exit Sub
            End If

            ' The mode is switched before the fields are filled, so ActualizarModo has already set
            ' up gross editing. cargandoPesaje suppresses warnings and product checks during the
            ' fill and is cleared in Finally, even if the fill throws.
            cargandoPesaje = True
            ModoBruto = True
            lecturaBrutoValida = False
            preguntoReleerBruto = False
            ActualizarModo()
            ' Vehicle comes first, then transport, then driver. Each list is reloaded after its
            ' upstream value is set, so the stored transport and driver are valid in their
            ' filtered lists.
            DPDatos.items("NUMVEH").Valor(True) = Pes.NUMVEH_
            DPDatos.RecargarBuscadorHelper(DPDatos.items("NUMTRA"))
            DPDatos.items("NUMTRA").Valor(True) = Pes.NUMTRA_
            DPDatos.RecargarBuscadorHelper(DPDatos.items("NUMCHO"))
            DPDatos.items("NUMCHO").Valor(True) = Pes.NUMCHO_
            DPDatos.items("CTACTE").Valor(True) = Pes.CTACTE_

            AlCambiarCliente()
            If Pes.NUMOBR_ > 0 Then
                DPDatos.items("NUMOBR").Valor(True) = Pes.NUMOBR_
                AlSeleccionarObra()
            End If

            DPDatos.items("CODART").Valor(True) = Pes.CODART_
            DPDatos.items("LUGCAR").Valor(True) = Pes.LUGCAR_
            ' Rebuilds the observation for the gross stage. The "no work order" mark is added only
            ' when the weighing has no work order and the client has any active one.
            AplicarObservacionPesaje(True, Pes.NUMOBR_ <= 0 AndAlso ClienteTieneObras())

            DPLectura.items("TARA").Valor() = Pes.TARA_
            DPLectura.items("BRUTO").Valor() = Pes.BRUTO_
            ' Stored tare and gross are shown, and the load is set to 0 until a new gross value
            ' recalculates it.
            DPLectura.items("CARGA").Valor() = 0D

            If ModeloEsManual(True) Then
                SetEstado("MODO BRUTO - INGRESE EL PESO BRUTO")
                DPLectura.items("BRUTO").Control.Focus()
            Else
                SetEstado("MODO BRUTO - PULSE PESAR")
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "")
        Finally
            cargandoPesaje = False
        End Try
    End Sub

    Private Sub ConsultarPendientes()
        ' Pending means CARGA is null or 0 and COMPRO equals this station's code, newest first.
        ' The left join keeps weighings that have no linked remito yet.
        Dim strQuery As String = "SELECT PES.NUMINT, P.NROCOM AS NROCOM, PES.COMPRO AS CODCOM, PES.NUMVEH AS VEHICULO, PES.NUMCHO, PES.CTACTE AS CUENTA, PES.FECTAR, PES.TARA, PES.BRUTO, PES.ANULAD " &
                                " FROM PESAJES PES LEFT JOIN PROPIOS P ON PES.NUMREM = P.NUMINT WHERE ISNULL(PES.CARGA, 0) = 0 AND PES.COMPRO = '" &
                                ComproDelCaso() & "' ORDER BY PES.NUMINT DESC "

        DG.Reset()
        dtPendientes = Ent.Query(strQuery)
        DG.DSource = dtPendientes
        DG.Pie = "PESAJES SIN LECTURA DE ROAD: " & dtPendientes.Rows.Count
        DG.SetearGrilla()
    End Sub

#End Region

#Region "Botonera de la balanza y botonera general"

    ''' <summary>
    ''' ModoBruto decides which indicator PESAR and DIAGNOSTICO use.
    ''' </summary>
    Private Sub BTBalanza_HizoClick(d As DataItem) Handles BTBalanza.HizoClick
        Try
            Select Case d.Nombre
                Case "PESAR"
                    TomarPeso(ModoBruto)
                Case "NUEVO"
                    LimpiarLectura()
                Case "DIAGNOSTICO"
                    DiagnosticoCom(ModoBruto)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "")
        End Try
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Try
            Select Case d.Nombre
                Case "GUARDAR"
                    Me.Grabar()
                Case "IMPRIMIR"
                    ImprimirTicket()
                Case "MODOTARA"
                    ModoTara()
                Case "SALIR"
                    Me.Close()
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "")
        End Try
    End Sub

    ''' <summary> Flag que evita consultar la balanza de nuevo si ya hay una lectura en curso (evita el doble click).</summary>
    Private leyendoBalanza As Boolean = False

    ''' <summary> Indican si la tara y el bruto ya se leyeron validos de la balanza en el pesaje en curso. </summary>
    Private lecturaTaraValida As Boolean = False
    Private lecturaBrutoValida As Boolean = False

    ''' <summary> Evitan volver a preguntar la relectura del mismo valor en el pesaje en curso. </summary>
    Private preguntoReleerTara As Boolean = False
    Private preguntoReleerBruto As Boolean = False

    ''' <summary> Lee el peso del indicador configurado, lo valida y lo carga. En bruto recalcula la carga. </summary>
    Private Sub TomarPeso(esBruto As Boolean)
        ' With the MANUAL model the operator types or pastes the weight, so this only enables the
        ' field and focuses it. Neither the reentry guard nor the re-read question applies.
        If ModeloEsManual(esBruto) Then
            'En manual no hay puerto: el peso se escribe/pega en el campo y el foco queda ahi.
            SetearEdicionPeso()
            Dim campoFoco As String = If(esBruto, "BRUTO", "TARA")
            DPLectura.items(campoFoco).Control.Focus()
            If esBruto Then
                RecalcularCarga()
                SetEstado("MODO BRUTO - INGRESE O PEGUE EL PESO BRUTO")
            Else
                SetEstado("MODO TARA - INGRESE O PEGUE EL PESO DE TARA")
            End If
            Return
        End If

        ' leyendoBalanza stops a second read from starting while one is still in progress;
        ' ConfirmarRelectura may cancel a repeated valid read.
        If leyendoBalanza Then Return
        If Not ConfirmarRelectura(esBruto) Then Return

        leyendoBalanza = True
        HabilitarBotonPesar(False)
        Dim cursorAnterior As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        SetEstado("LEYENDO LA BALANZA...")
        ' DoEvents repaints the status text before the read blocks the thread. It can also process
        ' a pending click, which is why the flag and the disabled button are set first.
        If IsHandleCreated Then Application.DoEvents()

        Try
            ' A new Balanza is built for each read, so changed settings take effect on the next
            ' press. A rejected result leaves the field's previous value untouched.
            Dim res As Balanza.ResultadoPeso = ConstruirBalanza(esBruto).GetPeso()
            If Not LecturaValida(res) Then
                ' Shows the indicator's own state text when present, otherwise a generic message.
                Dim estadoError As String = If(res.Estado, "NO SE PUDO LEER LA BALANZA")
                FrmBase.MsgBox("LECTURA INVALIDA: " & estadoError, MsgBoxStyle.Exclamation, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
                SetEstado(estadoError)
                Return
            End If

            ' Only a valid gross read recalculates the load. Both branches mark the value as read
            ' so a later press asks before overwriting it.
            If esBruto Then
                DPLectura.items("BRUTO").Valor() = res.Peso
                lecturaBrutoValida = True
                RecalcularCarga()
                SetEstado("LEIDO BRUTO = " & res.Estado & ". PULSE GUARDAR")
            Else
                DPLectura.items("TARA").Valor() = res.Peso
                lecturaTaraValida = True
                SetEstado("LEIDO TARA = " & res.Estado & ". PULSE GUARDAR")
            End If
        Finally
            ' Runs on every exit path, including the invalid-read Return, so the guard, cursor and
            ' button are always restored.
            leyendoBalanza = False
            Cursor.Current = cursorAnterior
            HabilitarBotonPesar(True)
        End Try
    End Sub

    ''' <summary> Si el peso ya se leyo valido de la balanza, pide confirmacion antes de releerlo (una sola vez por pesaje).</summary>
    Private Function ConfirmarRelectura(esBruto As Boolean) As Boolean
        ' Example: the first valid tare read sets lecturaTaraValida. The second press asks; No
        ' keeps the value, Yes sets preguntoReleerTara so a third press reads without asking.
        ' LimpiarLectura resets both flags.
        Dim valido As Boolean = If(esBruto, lecturaBrutoValida, lecturaTaraValida)
        Dim preguntado As Boolean = If(esBruto, preguntoReleerBruto, preguntoReleerTara)
        If Not valido OrElse preguntado Then Return True

        Dim cual As String = If(esBruto, "EL PESO BRUTO", "LA TARA")
        If FrmBase.MsgBox("¿VOLVER A LEER " & cual & " ?" & vbCrLf & "Solo relea si realmente es necesario.", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False) <> MsgBoxResult.Yes Then Return False

        If esBruto Then preguntoReleerBruto = True Else preguntoReleerTara = True
        Return True
    End Function

    ''' <summary> Valida el resultado de la lectura: nada de NULLs, 0 ni errores de conexion. </summary>
    Private Function LecturaValida(res As Balanza.ResultadoPeso) As Boolean
        ' A missing result or a weight of 0 or less is rejected. So is any state starting with
        ' "ERR" or equal to one of the listed indicator messages.
        If res Is Nothing OrElse res.Peso <= 0 Then Return False
        Dim est As String = If(res.Estado, String.Empty)
        If est.StartsWith("ERR") Then Return False
        If est = "TARA NO VALIDA" OrElse est = "BRUTO NO VALIDO" OrElse est = "INESTABLE" OrElse est = "SIN COMUNICACION" OrElse est = "NO RESPONDE" Then Return False

        Return True
    End Function

    ''' <summary> Solo se habilita una vez pasado el momento de pesar, para no disparar dos lecturas seguidas (doble click). </summary>
    Private Sub HabilitarBotonPesar(habilitar As Boolean)
        Dim btn As Control = BTBalanza.Items("PESAR").Control
        If btn Is Nothing OrElse btn.IsDisposed Then Return

        ' Disabling is immediate. Re-enabling is queued with BeginInvoke, so clicks already
        ' waiting in the message queue reach a disabled button and are ignored.
        If Not habilitar Then
            btn.Enabled = False
        ElseIf IsHandleCreated Then
            BeginInvoke(New Action(Sub() If btn IsNot Nothing AndAlso Not btn.IsDisposed Then btn.Enabled = True))
        Else
            btn.Enabled = True
        End If
    End Sub

    Private Function ConstruirBalanza(esBruto As Boolean) As Balanza
        ' A divisor of 0 or less is stored as 1.
        Dim b As New Balanza With {.Divide = If(Me.Divide <= 0, 1, Me.Divide)}
        If esBruto Then
            b.Puerto = Me.PuertoBruto
            b.Modelo = Balanza.ParseModelo(Me.ModeloBruto)
            b.BaudRate = Me.BaudBruto
            b.Paridad = Balanza.ParseParidad(Me.ParidadBruto)
            b.Bits = Me.BitsBruto
            b.BitsDeParada = Balanza.ParseStopBits(Me.StopBruto)
        Else
            b.Puerto = Me.PuertoTara
            b.Modelo = Balanza.ParseModelo(Me.ModeloTara)
            b.BaudRate = Me.BaudTara
            b.Paridad = Balanza.ParseParidad(Me.ParidadTara)
            b.Bits = Me.BitsTara
            b.BitsDeParada = Balanza.ParseStopBits(Me.StopTara)
        End If

        Return b
    End Function

    Private Sub DiagnosticoCom(esBruto As Boolean)
        Dim b As Balanza = ConstruirBalanza(esBruto)
        Cursor.Current = Cursors.WaitCursor
        ' Listens for 3000 ms and shows whatever arrived, with the port description, to help check
        ' cabling and settings. It does not touch the form's weights.
        Dim crudo As String = b.CapturarCrudo(3000)
        Cursor.Current = Cursors.Default
        FrmBase.MsgBox("DIAGNÓSTICO COM: " & b.DescribirPuerto() & vbCrLf & vbCrLf &
                          "DATOS RECIBIDOS EN 3 SEGUNDOS (vacío = sin datos):" & vbCrLf & crudo,
                          MsgBoxStyle.Information, "DIAGNÓSTICO BALANZA SIGA", FuncionesComunes.gc_titulo, String.Empty, 0, False)
    End Sub

#End Region

#Region "Grabado y remitos de exportación"

    Private Sub RecalcularCarga()
        Dim tara As Decimal = DPLectura.items("TARA").ValDecimal
        Dim bruto As Decimal = DPLectura.items("BRUTO").ValDecimal
        ' Load is gross minus tare; for example 42,300 − 14,500 = 27,800. It is negative while
        ' gross is below tare, which GrabarBruto refuses to save.
        DPLectura.items("CARGA").Valor() = bruto - tara
    End Sub

    Private Sub DPLectura_ValidarCampo(d As DataItem) Handles DPLectura.ValidarCampo
        ' Typing in either weight field keeps CARGA current.
        If d.Nombre = "TARA" OrElse d.Nombre = "BRUTO" Then RecalcularCarga()
    End Sub

    ''' <summary>
    ''' GUARDAR adds a new tare record or completes the loaded one, depending on the stage.
    ''' </summary>
    Private Sub Grabar()
        If ModoBruto Then
            GrabarBruto()
        Else
            GrabarTara()
        End If
    End Sub

    Private Sub GrabarTara()
        ' Checks run in this order: header fields first, then the work-order check, which may ask
        ' the operator and return False, then the tare weight.
        If Not ValidarCabecera() Then Exit Sub
        If Not ValidarProductoContraObra(True) Then Exit Sub

        Dim tara As Decimal = DPLectura.items("TARA").ValDecimal
        If tara <= 0 Then
            FrmBase.MsgBox("EL PESO DE LA TARA DEBE SER MAYOR A 0 KG", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If

        Dim dts As String = String.Empty
        ' A new PESAJES with NUMINT_ 0 is added, so each tare save creates a separate pending
        ' weighing.
        Pes = New PESAJES(Ent2)
        With Pes
            .NUMINT_ = 0
            .CTACTE_ = DPDatos.items("CTACTE").ValInt32
            .NUMTRA_ = DPDatos.items("NUMTRA").ValInt32
            .NUMCHO_ = DPDatos.items("NUMCHO").ValInt16
            .NUMVEH_ = DPDatos.items("NUMVEH").ValInt16
            .CODART_ = DPDatos.items("CODART").ValString
            .LUGCAR_ = LugarCargaDeSeleccion()
            .NUMOBR_ = DPDatos.items("NUMOBR").ValInt32
            ' The observation is rebuilt before it is copied, so the stored text matches the
            ' current work order, product and balance.
            AplicarObservacionPesaje(False, .NUMOBR_ <= 0 AndAlso ClienteTieneObras())
            .OBSERV_ = DPDatos.items("OBSERV").ValString
            .TARA_ = tara
            ' The date comes from the server and the time from the local clock.
            .FECTAR_ = Ent2.FechaServer.Date
            .HORTAR_ = Now.TimeOfDay
            .COMPRO_ = ComproDelCaso()
        End With

        If Not Pes.Agregar(False, dts) Then
            FrmBase.MsgBox("NO SE PUDO GRABAR LA TARA" & vbCrLf & dts, MsgBoxStyle.Critical, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If
        ' Only a manual tare writes the audit log, and only after Agregar succeeds.
        If ModeloEsManual(False) Then RegistrarAuditoriaManual(False, False, 0)

        SetEstado("TARA GRABADA. PENDIENTE DE CARGA BRUTO. N° INTERNO " & Pes.NUMINT_ & ".")

        ' The print question appears only when a ticket number is configured.
        If NroTicket > 0 Then
            If FrmBase.MsgBox("¿DESEA IMPRIMIR LOS TICKETS DE CAMIÓN?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False) = MsgBoxResult.Yes Then
                ImprimirTicket()
            End If
        End If

        ' Returns to a blank tare stage and reloads the list, where the new weighing now appears
        ' as pending.
        ModoTara()
        ConsultarPendientes()
    End Sub

    Private Sub GrabarBruto()
        ' Uses the tare stored in Pes, not the panel value. For example, with a stored tare of
        ' 14,500 a gross of 14,500 or less is refused.
        Dim bruto As Decimal = DPLectura.items("BRUTO").ValDecimal
        If bruto <= 0 Then
            FrmBase.MsgBox("EL PESO DEL BRUTO DEBE SER MAYOR A 0 KG", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If
        If bruto <= Pes.TARA_ Then
            FrmBase.MsgBox("EL BRUTO DEBE SER MAYOR QUE LA TARA YA GRABADA", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If

        Dim dts As String = String.Empty
        With Pes
            .BRUTO_ = bruto
            .FECBRU_ = Ent2.FechaServer.Date
            .HORBRU_ = Now.TimeOfDay
            ' The work order can be changed in gross mode (see HabilitarObraEnBruto), so it is
            ' taken again from the panel before modifying.
            .NUMOBR_ = DPDatos.items("NUMOBR").ValInt32
            AplicarObservacionPesaje(True, .NUMOBR_ <= 0 AndAlso ClienteTieneObras())
            .OBSERV_ = DPDatos.items("OBSERV").ValString
        End With

        If Not Pes.Modificar(String.Empty, dts) Then
            FrmBase.MsgBox("NO SE PUDO GRABAR EL BRUTO" & vbCrLf & dts, MsgBoxStyle.Critical, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If

        SetEstado("BRUTO GRABADO. VEHÍCULO PESADO COMPLETO")

        ' These three values feed the audit log and record whether the remito was offered, its
        ' number, and any linking error.
        Dim ofrecioRemito As Boolean = False
        Dim nroRemito As Integer = 0
        Dim errorVinculoRemito As String = String.Empty
        ' The remito is offered only when CodCompro is not blank and the operator answers Yes.
        If CodCompro.Trim <> String.Empty AndAlso FrmBase.MsgBox("¿DESEA GENERAR UN REMITO DE EXPORTACIÓN " & CodCompro.Trim.ToUpperInvariant & " DE LA CARGA?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False) = MsgBoxResult.Yes Then
            ofrecioRemito = True
            nroRemito = GenerarRemito()
            ' A positive number is treated as a generated remito and stored on the weighing; 0
            ' means none was produced.
            If nroRemito > 0 Then
                Pes.NUMREM_ = nroRemito
                ' The remito is linked through a second Modificar. If that fails, the error is
                ' shown to the user and passed on to the manual audit log.
                If Not Pes.Modificar(String.Empty, dts) Then
                    errorVinculoRemito = dts
                    FrmBase.MsgBox("NO SE PUDO VINCULAR EL REMITO AL PESAJE" & vbCrLf & dts, MsgBoxStyle.Critical, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
                End If
            End If
        End If

        ' Only a manual gross entry is audited, after the remito step, so its outcome is included.
        If ModeloEsManual(True) Then RegistrarAuditoriaManual(True, ofrecioRemito, nroRemito, errorVinculoRemito)

        ModoTara()
        ConsultarPendientes()
    End Sub

    Private Function GenerarRemito() As Integer
        ' Remito quantity is the net load from the stored values, for example 42,300 − 14,500 =
        ' 27,800.
        Dim cantidadCarga As Decimal = Pes.BRUTO_ - Pes.TARA_
        Dim oFrm As New FrmNoCon

        Dim ocomp As New BEComproNoCon(oFrm.Ent2)
        With ocomp
            .Codigo = CodCompro
            .UseCase = "#A.USC##A#G99" & .Codigo
            oFrm.UseCase = .UseCase
            .Cab.FECHA_ = Ent2.FechaServer
            .Cab.MONEDA_ = 1
            .NroCuenta = Pes.CTACTE_
            ' The default deposit and the transport or work-order data are copied only when the
            ' document type uses them.
            If .DepositoXDef <> 0 Then .Cab.DEPOSI_ = FuncionesComunes.NNInt16(.DepositoXDef)
            If .ConTransportes Then
                .MovTran.NUMTRA_ = Pes.NUMTRA_
                .MovTran.NUMCHO_ = Pes.NUMCHO_
                .MovTran.NUMVEH_ = Pes.NUMVEH_
            End If

            If .PideObra AndAlso DPDatos.items("NUMOBR").ValInt32 > 0 Then .MovObra.NUMOBR_ = DPDatos.items("NUMOBR").ValInt32

            ' The product line is added with the net load as quantity, then completed by
            ' SetArticulo and CalcSubTot.
            Dim dr As DataRow = .AddArt(Pes.CODART_, cantidadCarga, 0, 0, 0, String.Empty, 0, 0, 0, False, 0, -999, 0, 0, 0, 0, 0, 0, 0, String.Empty, String.Empty)
            .SetArticulo(dr, True, False)
            .CalcSubTot(dr)
        End With

        ' The remito form receives the weight-origin text, a read-only grid and the tare before
        ' being shown.
        oFrm.ObservacionForzada = TextoOrigenPeso()
        oFrm.GrillaSoloLectura = True
        oFrm.TaraRecibida = Pes.TARA_
        oFrm.MostrarDatos(0, String.Empty, ocomp)
        oFrm.Hide()
        Application.DoEvents()
        oFrm.ShowDialog(Me)

        ' The number is read from the document header after the dialog closes and is returned for
        ' GrabarBruto to link.
        Dim nroGenerado As Integer = ocomp.Cab.NUMINT_
        oFrm.Dispose()
        Return nroGenerado
    End Function

    ''' <summary> Arma el texto de procedencia del peso (ROAD o MANUAL) con el numero de pesaje interno que se carga en la operacion. </summary>
    Private Function TextoOrigenPeso() As String
        Dim modeloTaraUsado As String = If(ModeloEsManual(False), "MANUAL", "ROAD")
        Dim modeloBrutoUsado As String = If(ModeloEsManual(True), "MANUAL", "ROAD")
        ' Example: manual tare and indicator gross give "PESO DE TARA MANUAL Y DE BRUTO ROAD.
        ' ROAD: NRO DE PESAJE 315."; equal origins give a single "PESO DE ..." phrase.
        Dim texto As String = If(modeloTaraUsado = modeloBrutoUsado, "PESO DE " & modeloTaraUsado & ".", "PESO DE TARA " & modeloTaraUsado & " Y DE BRUTO " & modeloBrutoUsado & ".")

        Return texto & " ROAD: NRO DE PESAJE " & Pes.NUMINT_.ToString & "."
    End Function

    ''' <summary> Deja el rastro de quien cargo el peso a mano. </summary>
    Private Sub RegistrarAuditoriaManual(esBruto As Boolean, ofrecioRemito As Boolean, nroRemito As Integer, Optional errorVinculoRemito As String = "")
        ' Runs only after the weight is saved, so a logging failure is shown as a warning and
        ' never undoes the save.
        Try
            Dim campoPeso As String = If(esBruto, "BRUTO", "TARA")
            Dim stage As String = If(esBruto, "GRABAR BRUTO (CARGA DE PESO MANUAL)", "GRABAR TARA (CARGA DE PESO MANUAL)")

            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("PESAJE POR BALANZA, CAMPO " & campoPeso & " CON CARGA DE PESO MANUAL.")
            sb.AppendLine("EL PESO FUE INGRESADO A MANO POR EL OPERADOR (SIN CONEXION AL INDICADOR).")
            sb.AppendLine("PUNTO DE ORIGEN DEL CODIGO (USE CASE): " & FuncionesComunes.NNString(UseCase))
            sb.AppendLine("USUARIO DEL SISTEMA: " & Ent.Usuario.NUMERO_.ToString & " - " & FuncionesComunes.NNString(Ent.Usuario.LOGIN_) &
                         " - " & FuncionesComunes.NNString(Ent.Usuario.NOMBRE_))
            sb.AppendLine("SERVIDOR / BASE: " & FuncionesComunes.NNString(Ent.Server) & " / " & FuncionesComunes.NNString(Ent.Base))
            sb.AppendLine("FECHA Y HORA DE LA CARGA: " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
            sb.AppendLine("NRO INTERNO DEL PESAJE: " & Pes.NUMINT_.ToString)
            sb.AppendLine("ESTADO AL MOMENTO DE LA CARGA: " & If(Pes.ANULAD_, "ANULADO", "VIGENTE"))
            sb.AppendLine("VEHÍCULO: " & DescribirBuscador("NUMVEH"))
            sb.AppendLine("TRANSPORTE: " & DescribirBuscador("NUMTRA"))
            sb.AppendLine("CHOFER: " & DescribirBuscador("NUMCHO"))
            sb.AppendLine("CLIENTE: " & DescribirBuscador("CTACTE"))
            sb.AppendLine("OBRA: " & DescribirBuscador("NUMOBR"))
            sb.AppendLine("PRODUCTO: " & DescribirBuscador("CODART"))
            sb.AppendLine("OBSERVACIÓN INGRESADA: " & If(Pes.OBSERV_ = String.Empty, "SIN ASIGNAR", Pes.OBSERV_))
            sb.AppendLine("LUGAR DE CARGA (DEPÓSITO): " & DescribirBuscador("LUGCAR") & " (NUMINT " & Pes.LUGCAR_.ToString & ")")
            sb.AppendLine("PESO TARA: " & DescribirPeso(Pes.TARA_))
            sb.AppendLine("FECHA DE LA CARGA TARA: " & Pes.FECTAR_.ToString("yyyy-MM-dd"))
            sb.AppendLine("HORA DE LA CARGA TARA: " & Pes.HORTAR_.ToString("hh\:mm\:ss"))
            ' A tare entry logs the gross as not loaded. A gross entry adds the net load, the
            ' configured document and the remito outcome.
            If esBruto Then
                Dim carga As Decimal = Pes.BRUTO_ - Pes.TARA_
                sb.AppendLine("PESO BRUTO: " & DescribirPeso(Pes.BRUTO_))
                sb.AppendLine("FECHA DE LA CARGA BRUTO: " & Pes.FECBRU_.ToString("yyyy-MM-dd"))
                sb.AppendLine("HORA DE LA CARGA BRUTO: " & Pes.HORBRU_.ToString("hh\:mm\:ss"))
                sb.AppendLine("CARGA NETA: " & DescribirPeso(carga))
                sb.AppendLine("COMPROBANTE DE CONFIGURACIÓN GUARDADO: " & If(CodCompro.Trim = String.Empty, "SIN CONFIGURACIÓN (NO SE OFRECE REMITO)", CodCompro.Trim.ToUpperInvariant))
                sb.AppendLine("REMITO DE SALIDA DEL PESAJE: " & DescribirRemito(ofrecioRemito, nroRemito))
                If errorVinculoRemito <> String.Empty Then sb.AppendLine("OBSERVACIÓN AL VINCULAR EL REMITO: " & errorVinculoRemito)
            Else
                sb.AppendLine("PESO BRUTO: SIN CARGAR (EL PESAJE QUEDÓ PENDIENTE DE BRUTO)")
            End If
            sb.AppendLine("NUMERO DE TICKET IMPRESO: " & NroTicket.ToString)
            sb.AppendLine("FORMA DE CARGA DE " & campoPeso & ": MANUAL (TEXTBOX EDITABLE), PEGAR DESDE EL PORTAPAPELES CON CTRL+V.")
            sb.AppendLine(DescribirIndicador(esBruto))

            ' The vehicle's displayed text, cut to 20 characters, goes in the last GrabarLog
            ' argument.
            Dim usuarioDs As String = FuncionesComunes.NNString(DPDatos.items("NUMVEH").Valor(False)).Trim
            If usuarioDs.Length > 20 Then usuarioDs = usuarioDs.Substring(0, 20)
            Ent.GrabarLog(stage, sb.ToString.TrimEnd, Pes.NUMINT_, usuarioDs)
        Catch ex As Exception
            FrmBase.MsgBox("LA CARGA DE PESO MANUAL SE GRABÓ PERO NO PUDO REGISTRARSE EN EL LOG: " & ex.Message, MsgBoxStyle.Exclamation, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
        End Try
    End Sub

    Private Function DescribirBuscador(nombre As String) As String
        Dim di As DataItem = DPDatos.items(nombre)
        Dim numero As String = FuncionesComunes.NNString(di.Valor(True)).Trim
        Dim detalle As String = FuncionesComunes.NNString(di.Valor(False)).Trim
        ' Example: number 12 with detail "ABC123" gives "12 - ABC123". Number 12 with an empty
        ' detail gives "12". Number 0 with no detail gives "SIN ASIGNAR".
        If numero = String.Empty OrElse numero = "0" Then
            Return If(detalle = String.Empty, "SIN ASIGNAR", detalle)
        ElseIf detalle = String.Empty OrElse detalle = numero Then
            Return numero
        Else
            Return numero & " - " & detalle
        End If
    End Function

    Private Function DescribirPeso(valor As Decimal) As String
        ' Whole kilos with the Argentine thousands separator, so 27800 becomes "27.800".
        Return valor.ToString("N0", Globalization.CultureInfo.GetCultureInfo("es-ar"))
    End Function

    Private Function DescribirRemito(ofrecioRemito As Boolean, nroRemito As Integer) As String
        ' Conditions are checked in order: no document configured, operator declined, a positive
        ' number, and otherwise a failed generation.
        If CodCompro.Trim = String.Empty Then
            Return "NO SE GENERÓ (SIN CONFIGURACIÓN)"
        ElseIf Not ofrecioRemito Then
            Return "NO SE GENERÓ (NO OPTÓ AL CIERRE)"
        ElseIf nroRemito > 0 Then
            Return "NRO " & nroRemito.ToString
        Else
            Return "NO SE GENERÓ (ERROR AL GENERARLO)"
        End If
    End Function

    Private Function DescribirIndicador(esBruto As Boolean) As String
        If esBruto Then
            ' Writes the settings of the indicator used for the stage being logged into one line
            ' of the audit text.
            Return "INDICADOR: MODELO " & ModeloBruto & ", PUERTO COM" & PuertoBruto.ToString & ", " & BaudBruto.ToString & " BAUDIOS, PARIDAD " & ParidadBruto & ", " & BitsBruto.ToString & " BITS, " & StopBruto.ToString & " BIT DE PARADA, DIVISOR " & Divide.ToString
        Else
            Return "INDICADOR: MODELO " & ModeloTara & ", PUERTO COM" & PuertoTara.ToString & ", " & BaudTara.ToString & " BAUDIOS, PARIDAD " & ParidadTara & ", " & BitsTara.ToString & " BITS, " & StopTara.ToString & " BIT DE PARADA, DIVISOR " & Divide.ToString
        End If
    End Function

    Private Sub ImprimirTicket()
        ' Both a configured ticket number and a weighing with a NUMINT are required; a blank form
        ' has NUMINT 0.
        If NroTicket <= 0 Then
            FrmBase.MsgBox("NO HAY UN NUMERO DE TICKET CONFIGURADO PARA ESTA PC", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If

        If Pes Is Nothing OrElse Pes.NUMINT_ = 0 Then
            FrmBase.MsgBox("NO HAY UN PESAJE CARGADO PARA IMPRIMIR", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Exit Sub
        End If

        Dim prefiltros As New System.Collections.Generic.Dictionary(Of String, Object)
        ' The export form is filtered to the current weighing through this prefilter key.
        prefiltros.Add("PESAJES_NUMINT", Pes.NUMINT_)

        ' Si en la configuracion hay una impresora elegida, se toma ese nombre (que puede ser local o una compartida de red \\servidor\impresora).
        Dim imprimeDirecto As Boolean = PuertoTicket.Trim <> String.Empty

        ' With a printer configured the form prints directly to it and closes at the end;
        ' otherwise the operator chooses in the dialog.
        Dim configurePrint As New FrmExportaciones
        With configurePrint
            .NroExportacion = NroTicket
            .Prefiltros = prefiltros
            .ImprimeDirecto = imprimeDirecto
            .CerrarAlFinalizar = imprimeDirecto
            .Impresora = If(imprimeDirecto, PuertoTicket.Trim, String.Empty)
        End With

        configurePrint.ShowDialog(Me)
        configurePrint.Dispose()
    End Sub

#End Region

#Region "Validaciones del peso contra la orden de compra de la obra"

    ''' <summary>
    ''' cargandoPesaje is true only during DG_DobleClick. claveAviso holds the key of the last
    ''' warning shown, so AvisarUnaVez skips repeats.
    ''' </summary>
    Private cargandoPesaje As Boolean = False
    Private claveAviso As String = String.Empty

    ''' <summary>
    ''' These texts are part of both the warning keys and the messages shown.
    ''' </summary>
    Private Const AvisoProductoFueraOcc = "El producto no está en la OCC de la obra."
    Private Const AvisoProductoSinSaldo = "El producto no tiene saldo en la OCC de la obra."
    Private Const AvisoClienteSinObra = "El cliente tiene obras y no se seleccionó ninguna."

    Private Function ValidarProductoContraObra(Optional alGrabarTara As Boolean = False) As Boolean
        ' While a stored weighing is reloading, no check or warning runs.
        If cargandoPesaje Then Return True

        Dim codart As String = DPDatos.items("CODART").ValString.Trim
        Dim nroOb As Int32 = DPDatos.items("NUMOBR").ValInt32

        ' With a work order and a product, the product is looked up in the balance grid. Missing
        ' or exhausted lines only warn, and the result is always True, so the save continues.
        If nroOb > 0 AndAlso codart <> String.Empty Then
            Dim occ As Decimal = 0
            Dim saldo As Decimal = 0
            SaldoDeGrillaObra(codart, occ, saldo)

            AplicarObservacionPesaje(ModoBruto, False)

            If occ <= 0 Then
                AvisarUnaVez(AvisoProductoFueraOcc & " OBRA " & nroOb.ToString & " - " & codart, AvisoProductoFueraOcc & " PODÉS CONTINUAR CON EL PESAJE.")
            ElseIf saldo <= 0 Then
                AvisarUnaVez(AvisoProductoSinSaldo & " OBRA " & nroOb.ToString & " - " & codart, AvisoProductoSinSaldo & " SALDO: " & TextoCantidad(saldo) & ".")
            End If

            Return True
        End If

        AplicarObservacionPesaje(ModoBruto, False)
        ' Without a work order, the operator is asked only when saving a tare with a product for a
        ' client that has active work orders. Otherwise it returns True.
        If Not alGrabarTara OrElse codart = String.Empty OrElse Not ClienteTieneObras() Then Return True

        If FrmBase.MsgBox(AvisoClienteSinObra & vbCrLf & "¿CONTINUAR SIN SELECCIONAR UNA OBRA?",
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False) = MsgBoxResult.No Then
            DPDatos.items("NUMOBR").Control.Focus()
            Return False
        End If

        ' Yes marks the observation with the no-work-order text before GrabarTara copies it.
        AplicarObservacionPesaje(False, True)
        Return True
    End Function

    Private Sub AvisarUnaVez(clave As String, texto As String)
        ' Keys combine message, work order and product, for example product A in work order 55.
        ' The same pair warns once until the key changes or is cleared by a client change or
        ' ModoTara.
        If claveAviso = clave Then Return
        claveAviso = clave
        FrmBase.MsgBox(texto & " VERIFIQUE CON EL USUARIO QUE VA A RETIRAR EL PRODUCTO EN LA OBRA.", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
    End Sub

    Private Function ClienteTieneObras() As Boolean
        Dim idCta As Int32 = DPDatos.items("CTACTE").ValInt32
        If idCta <= 0 Then Return False

        ' True when the client has at least one work order that is not annulled; no client gives
        ' False without querying.
        Dim oObr As New OBRAS(Ent)
        oObr.Consultar(oObr.dt, "CUENTA = " & idCta.ToString & FiltroObraVigente())
        Return Not oObr.dt Is Nothing AndAlso oObr.dt.Rows.Count > 0
    End Function

    Private Sub AplicarObservacionPesaje(incluirBruto As Boolean, marcarSinObra As Boolean)
        ' The text starts with the tare origin; in gross it adds the gross origin, giving for
        ' example "PESAJE ROAD - BRUTO MANUAL".
        Dim texto As String = If(ModeloEsManual(False), "PESAJE EN MODO MANUAL", "PESAJE ROAD")
        If incluirBruto Then texto &= " - " & If(ModeloEsManual(True), "BRUTO MANUAL", "BRUTO ROAD")

        Dim nroOb As Int32 = DPDatos.items("NUMOBR").ValInt32
        Dim codart As String = DPDatos.items("CODART").ValString.Trim

        ' The no-work-order mark takes priority. Otherwise, with a work order and product, the
        ' text adds either the out-of-order mark or the remaining balance, for example " * SALDO
        ' 1.200.".
        If marcarSinObra AndAlso nroOb <= 0 Then
            texto &= " *** SIN SELECCIONAR OBRA ***"
        ElseIf nroOb > 0 AndAlso codart <> String.Empty Then
            Dim occ As Decimal = 0
            Dim saldo As Decimal = 0
            SaldoDeGrillaObra(codart, occ, saldo)
            If occ <= 0 Then
                texto &= " *** FUERA DE OCC ***"
            Else
                texto &= " * SALDO " & TextoCantidad(saldo) & "."
            End If
        End If

        ' Cut to 100 characters to fit the OBSERV field's limit.
        If texto.Length > 100 Then texto = texto.Substring(0, 100)
        DPDatos.items("OBSERV").Valor() = texto
    End Sub

    Private Function TextoCantidad(valor As Decimal) As String
        Return valor.ToString("N0", Globalization.CultureInfo.GetCultureInfo("es-ar"))
    End Function

    Private Sub SaldoDeGrillaObra(codart As String, ByRef occ As Decimal, ByRef saldo As Decimal)
        occ = 0
        saldo = 0
        ' Returns 0 for both when the grid has no table or no product, which callers treat as not
        ' in the order.
        Dim dt As DataTable = TryCast(DGObra.DSource, DataTable)
        If dt Is Nothing OrElse codart = String.Empty Then Return

        For Each dr As DataRow In dt.Rows
            ' The comparison ignores case and surrounding spaces, and only the first matching row
            ' is used.
            If String.Equals(FuncionesComunes.NNString(dr("CODART")).Trim, codart, StringComparison.OrdinalIgnoreCase) Then
                occ = FuncionesComunes.NNDecimal(dr("OCC"))
                saldo = FuncionesComunes.NNDecimal(dr("SALDO"))
                Exit Sub
            End If
        Next
    End Sub

    Private Sub LimpiarObservacionPesaje()
        DPDatos.items("OBSERV").Valor() = String.Empty
    End Sub

    Private Function FiltroObraVigente() As String
        ' Appended to the work-order filters, so annulled work orders are neither listed nor
        ' counted.
        Return " AND ANULADO = 0"
    End Function

    ''' <summary> Codigo de hasta tres letras o digitos del comprobante OCC configurado. </summary>
    Private Function CodigoOcc() As String
        Dim codigo As String = String.Empty
        ' Example: " o.c-x9 " becomes "OCX". Only letters and digits are kept, up to three, and an
        ' empty result falls back to "OCC".
        Dim entrada As String = If(CodOCC, String.Empty).Trim.ToUpperInvariant
        For Each c As Char In entrada
            If Char.IsLetterOrDigit(c) Then codigo &= c
            If codigo.Length = 3 Then Exit For
        Next

        Return If(codigo = String.Empty, "OCC", codigo)
    End Function

    ''' <summary> Arma la grilla con la entrega a obra de cada producto de la OCC y lo que falta entregar. </summary>
    Private Sub ConsultarEntregaObra(nroObra As Int32)
        Dim codigo As String = CodigoOcc()
        ' SaldoObraOcc fills the table variables @OCC, @REM and @FAC read below, and SET NOCOUNT
        ' ON keeps a single result set. SALDO = ordered − delivered − remitted; invoiced is shown
        ' but not subtracted. For example 1,000 − 200 − 300 = 500.
        Dim strQuery As String = "SET NOCOUNT ON " &
                                SaldoObraOcc.SqlOccYRemitosDeObra(nroObra, codigo, String.Empty) & " " &
                                SaldoObraOcc.SqlRenglonesFacturaDeObra(nroObra, codigo, String.Empty) &
                                " SELECT OCC.CODART, OCC.DETART, OCC.CANTIDAD AS OCC, OCC.ENTREGADO, " &
                                "ISNULL((SELECT CANTIDAD FROM @REM WHERE CODART = OCC.CODART),0) AS CANTIDAD, " &
                                "ISNULL((SELECT CANTIDAD FROM @FAC WHERE CODART = OCC.CODART),0) AS FACTURADO, " &
                                "OCC.CANTIDAD - OCC.ENTREGADO - " &
                                "ISNULL((SELECT CANTIDAD FROM @REM WHERE CODART = OCC.CODART),0) AS SALDO " &
                                "FROM @OCC OCC ORDER BY OCC.CODART"

        Dim dt As DataTable = Ent.Query(strQuery)
        ' The grid is made visible before binding and the footer counts the product lines, with 0
        ' when the query returns no table.
        MostrarGrillaObra(True)
        DGObra.DSource = dt
        DGObra.Pie = "PENDIENTE DE ENTREGA EN LA OBRA: " & If(dt Is Nothing, "0", dt.Rows.Count.ToString)
        DGObra.SetearGrilla()
    End Sub

    Private Sub MostrarGrillaObra(ver As Boolean)
        DGObra.Visible = ver
        ' The row height is set to 168 or 0, so a hidden grid leaves no empty gap; the change is
        ' skipped if the grid is not in a valid row.
        Dim fila As Integer = TableLayoutPanel1.GetRow(DGObra)
        If fila >= 0 AndAlso fila < TableLayoutPanel1.RowStyles.Count Then
            If ver Then
                TableLayoutPanel1.RowStyles(fila) = New RowStyle(SizeType.Absolute, 168)
            Else
                TableLayoutPanel1.RowStyles(fila) = New RowStyle(SizeType.Absolute, 0)
            End If
            TableLayoutPanel1.PerformLayout()
        End If
    End Sub

    ''' <summary> Mientras esta en modo bruto el codigo de obra debe quedar editable. </summary>
    Private Sub HabilitarObraEnBruto()
        If ModoBruto Then
            ' Only applies in gross mode, where the panel's selected-entity state is set by
            ' ActualizarModo just before, so the work order can still be changed.
            Dim busc As BaseForms.BuscadorTextBox = TryCast(DPDatos.items("NUMOBR").Control, BaseForms.BuscadorTextBox)
            If busc IsNot Nothing Then busc.SoloLectura = False
        End If
    End Sub

    Private Sub ModoTara()
        ' Resets everything for a new truck: mode, warning key, a fresh Pes, empty fields, cleared
        ' weights and flags, hidden grid and cleared observation.
        ModoBruto = False
        Me.claveAviso = String.Empty
        Pes = New PESAJES(Ent2)
        DPDatos.Limpiar()
        ' The panel state is set before ActualizarModo, which keeps ConErrores instead of
        ' overwriting it.
        DPDatos.Estado = EstadosPanel.ConErrores
        LimpiarLectura()
        ActualizarModo()
        MostrarGrillaObra(False)
        LimpiarObservacionPesaje()
        SetEstado(If(ModeloEsManual(False), "MODO MANUAL LISTO PARA PESAR LA TARA", "MODO TARA - PULSE PESAR"))
    End Sub

    Private Sub ActualizarModo()
        ' Manual or indicator is decided for the stage in progress, and the PESAR label becomes
        ' "INGRESAR ..." for manual entry.
        Dim manual As Boolean = ModeloEsManual(ModoBruto)

        If ModoBruto Then
            Me.Text = "PESAJES BALANZA"
            DPLectura.Caption = "LECTURA MODO BRUTO"
            BTBalanza.Items("PESAR").Etiqueta = If(manual, "INGRESAR BRUTO", "PESAR BRUTO")
            DPDatos.Estado = EstadosPanel.EntidadSeleccionada
        Else
            Me.Text = "PESAJES BALANZA"
            DPLectura.Caption = "LECTURA"
            BTBalanza.Items("PESAR").Etiqueta = If(manual, "INGRESAR TARA", "PESAR")
            If Not DPDatos.Estado = EstadosPanel.ConErrores Then DPDatos.Estado = EstadosPanel.ConEstilos
        End If

        ' Buttons are recreated so the new label shows. SetearEdicionPeso runs again because
        ' changing mode changes which field is editable.
        BTBalanza.ReCrearControles()
        SetearEdicionPeso()
        HabilitarObraEnBruto()
    End Sub

    ''' <summary> Solo se puede escribir a mano el peso del modelo manual y solo del modo en curso. El estado es informativo, siempre de solo lectura. </summary>
    Private Sub SetearEdicionPeso()
        ' A weight field is editable only when its model is MANUAL and its stage is the current
        ' one; CARGA is never editable.
        Dim tarEd As Boolean = Not ModoBruto AndAlso ModeloEsManual(False)
        Dim bruEd As Boolean = ModoBruto AndAlso ModeloEsManual(True)

        Dim tara As BaseForms.NumericTextBox = CType(DPLectura.items("TARA").Control, BaseForms.NumericTextBox)
        Dim bruto As BaseForms.NumericTextBox = CType(DPLectura.items("BRUTO").Control, BaseForms.NumericTextBox)
        Dim carga As BaseForms.NumericTextBox = CType(DPLectura.items("CARGA").Control, BaseForms.NumericTextBox)

        tara.SoloLectura = Not tarEd
        bruto.SoloLectura = Not bruEd
        carga.SoloLectura = True

        tara.PresentarComoLectura(Not ModeloEsManual(False))
        bruto.PresentarComoLectura(Not ModeloEsManual(True))
        carga.PresentarComoLectura(True)

        tara.Decimales = 0
        bruto.Decimales = 0
        carga.Decimales = 0

        tara.SeparadorMiles = True
        bruto.SeparadorMiles = True
        carga.SeparadorMiles = True

        Dim margenNumero As New Padding(0, 2, 12, 8)
        tara.Margin = margenNumero
        bruto.Margin = margenNumero
        carga.Margin = margenNumero
    End Sub

    Private Function ModeloEsManual(esBruto As Boolean) As Boolean
        ' Any model that ParseModelo does not map to MANUAL is treated as an indicator with a
        ' serial port.
        Return Balanza.ParseModelo(If(esBruto, ModeloBruto, ModeloTara)) = Balanza.ModeloBalanza.MANUAL
    End Function

    Private Sub LimpiarLectura()
        ' Clearing the weights also clears the read and asked flags, so the next read of either
        ' value does not ask for confirmation.
        DPLectura.items("TARA").Valor() = 0D
        DPLectura.items("BRUTO").Valor() = 0D
        DPLectura.items("CARGA").Valor() = 0D
        lecturaTaraValida = False
        lecturaBrutoValida = False
        preguntoReleerTara = False
        preguntoReleerBruto = False
    End Sub

    Private Sub SetEstado(texto As String)
        ' Every status message goes through ESTADO, which the operator cannot edit.
        DPLectura.items("ESTADO").Valor() = texto
    End Sub

    Private Function ComproDelCaso() As String
        ' Example: " ab'cd " becomes "AB'CD", is cut to "AB'" and then becomes "AB". The result is
        ' embedded in SQL text and stored as COMPRO.
        Dim codigo As String = CodCompro.Trim.ToUpperInvariant
        If codigo.Length > 3 Then codigo = codigo.Substring(0, 3)
        Return codigo.Replace("'", String.Empty)
    End Function

    Private Function LugarCargaDeSeleccion() As Int16
        Dim sel As Integer = DPDatos.items("LUGCAR").ValInt32
        ' A positive selection wins. Otherwise LugarCargaDef is stored, and both are converted to
        ' Int16.
        Return If(sel > 0, CType(sel, Int16), CType(LugarCargaDef, Int16))
    End Function

    Private Function ValidarCabecera() As Boolean
        ' Only the first missing field is reported, checked in the order vehicle, client, product.
        If DPDatos.items("NUMVEH").ValInt16 = 0 Then
            FrmBase.MsgBox("ELIJA EL VEHÍCULO", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Return False
        ElseIf DPDatos.items("CTACTE").ValInt32 = 0 Then
            FrmBase.MsgBox("ELIJA EL CLIENTE", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Return False
        ElseIf DPDatos.items("CODART").ValString = String.Empty Then
            FrmBase.MsgBox("ELIJA EL PRODUCTO DE LA CARGA", MsgBoxStyle.Information, "ATENCIÓN", FuncionesComunes.gc_titulo, String.Empty, 0, False)
            Return False
        End If

        Return True
    End Function

#End Region

End Class

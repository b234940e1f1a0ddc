Imports BaseForms
Imports Comunes
Imports SylaVel
Imports Krypton.Toolkit
Imports Comunes.FuncionesComunes

Partial Public Class FrmConsultaCom

    ''' <summary>
    ''' The names this form gives the general constants, with the filters, combos and texts of the
    ''' query; the ones the common library holds are taken from it.
    ''' </summary>
    Private NotInheritable Class Generales
        Public Const GENERICO As String = Comunes.Constantes.GENERICO
        Public Const COMA As String = Comunes.Constantes.COMA
        Public Const PUNTO_COMA As String = Comunes.Constantes.PUNTO_COMA
        ' Pieces of the quoted lists of tables and states (each element closes with a comma,
        ' which the list builders cut off at the end).
        Public Const COMILLA_SIMPLE As String = "',"
        ''' <summary>
        ''' Despite its name this holds a single quote, the same value as SOLO_TABLA.
        ''' </summary>
        Public Const SIGNO_PESO As String = "'"
        Public Const CODIGO As String = "CODIGO_"
        Public Const CONSULTA_COMPROBANTES As String = "Consulta de comprobantes "
        ''' <summary>
        ''' The spaces on both sides let this be placed directly between two conditions of a WHERE
        ''' clause.
        ''' </summary>
        Public Const CONTINUA_WHERE_Y As String = " AND "
        ''' <summary>
        ''' The text ends in "= " so the quoted table name can follow with no extra spacing.
        ''' </summary>
        Public Const TABLA_IGUAL As String = "TABLA_ = "
        Public Const PERMITECON_PRESU As String = "CONPRESU"
        Public Const INFORMES As String = "Informes"
        ' Items of the filter panel.
        Public Const CUENTA As String = "CUENTA_"
        Public Const TXTARTICULO As String = "ARTICULO_"
        Public Const TABLAS As String = "TABLAS_"
        Public Const CODIGOTABLA As String = "CODIGO_TABLA_"
        Public Const COMBOENTEROS As String = "COMBO_ENTEROS_"
        Public Const COMBOPAIS As String = "PAIS_"
        Public Const COMBOPROVEEDORES As String = "PROVEEDOR_"
        Public Const VENDEDOR As String = "VENDEDOR_"
        Public Const VENDVEND As String = "VENDVEND_"
        Public Const TRANSPORTE As String = "TRANSPORTE_"
        Public Const CHOFER As String = "CHOFER_"
        Public Const VEHICULO As String = "VEHICULO_"
        Public Const ESTADO As String = "ESTADO_"
        Public Const ESTADOCOM As String = "ESTADOCOM_"
        Public Const ESTILO As String = "ESTILO_"
        Public Const TABCHEQUES As String = "TIPO_CHEQUE_"
        Public Const TIPOCUOTA As String = "TIPO_CUOTA_"
        Public Const TIPOAMORTIZACION As String = "TIPO_AMORTIZACION_"
        Public Const PRIORIDAD As String = "PRIORIDAD_"
        Public Const GIRO As String = "GIRO_"
        Public Const ORIGEN As String = "ORIGEN_"
        Public Const MOTIVOS_CHECK As String = "MOTIVOS_"
        ' Texts of the combos' options.
        Public Const SIN_PRIORIDAD As String = "(Todos)"
        Public Const SIN_ORIGEN As String = "(Todos)"
        Public Const PRIORIDAD_NORMAL As String = "Normal"
        Public Const PRIORIDAD_BAJA As String = "Baja"
        Public Const GIRO_INGRESO As String = "Ingreso"
        Public Const GIRO_EGRESO As String = "Egreso"
        Public Const AM_HOMO As String = "Homogénea"
        Public Const AM_FRANCESA As String = "Francesa"
        Public Const LISTA_ACTIVO As String = "Activos"
        Public Const COM_PRESU As String = "Presupuestos"
        Public Const SINSALDO As String = "Sin saldo"
        Public Const SINTOTAL As String = "Sin total"
        Public Const SINPENDIENTES As String = "Sin pendientes"
        Public Const SINATENCOMP As String = "Sin atención"
        Public Const SINCLAVE As String = "Sin clave"
        Public Const SOLO_TABLA As String = "'"
        Public Const SOLO_CLIENTES As String = "Solo clientes"
        Public Const SOLO_PROVEEDORES As String = "Solo proveedores"
        Public Const SOLO_BANCOS As String = "Solo bancos"
    End Class

    ' Buttons of the query.
    Private Const kSalir As String = "Salir"
    ''' <summary>
    ''' This key names the page-size item in the filter panel and also the entry ArmoDiccionario
    ''' reads and repairs in DiccionarioFP.
    ''' </summary>
    Private Const kRegistros As String = "REGISTROS_"
    Private Const kVisualizar As String = "Visualizar"
    ''' <summary>
    ''' These keys index the selected grid row. The ASIENT_ column loads vouchers in
    ''' ConsultaDetalle, HacerOtro, Desaplicar and ReImprimir, and NUMINT_ is used only for the
    ''' non-accounting detail.
    ''' </summary>
    Private Const kNumeroAsiento As String = "ASIENT_"
    Private Const kNumeroInterno As String = "NUMINT_"
    Private Const kCodigo As String = "CODIGO_"

    ''' <summary>
    ''' The filter panel (account, voucher table and code, article, dates, seller, state and the
    ''' page size), the result grid and the button bars.
    ''' </summary>
    Private Sub ConfigurarControles()
        With FP
            .PH = Ent.PH
            .Columnas = 4
            .Items.Clear()
            .Items.Add(Generales.CUENTA, "Cuenta", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(Integer))
            .Items.Add(Generales.TABLAS, "Comprobantes", TiposDeControl.ComboBox, 0, True, Nothing, GetType(String))
            .Items.Add(Generales.CODIGOTABLA, "Código", TiposDeControl.ComboBox, 0, True, Nothing, GetType(String))
            .Items.Add(Generales.TXTARTICULO, "Artículo", TiposDeControl.BuscadorDescripcion, 0, True, Nothing, GetType(String))
            .Items.Add("FECHA_", "Fecha", TiposDeControl.Fecha, 0, True, Nothing, GetType(DateTime))
            .Items.Add(Generales.VENDEDOR, "Vendedor", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer))
            .Items.Add(Generales.ESTADOCOM, "Estado", TiposDeControl.ComboBox, 0, True, Nothing, GetType(Integer))
            ' This is the only item given an extra argument, Registros, the same value
            ' ArmoDiccionario falls back to.
            .Items.Add(kRegistros, "Registros", TiposDeControl.Numerico, 0, True, Nothing, GetType(Integer), Registros)
            .ReCrearControles()
            ' The account value is set only after ReCrearControles has rebuilt the controls. When
            ' FiltroCta is 0 the account filter is left empty.
            If FiltroCta <> 0 Then .Items(Generales.CUENTA).Valor(True) = CtaCte
        End With

        With DG
            .PH = Ent.PH
            .Items.Clear()
            .Tipo = TiposDeGrillas.Consulta
            ' ConPaginado also decides whether PersonalizarGrilla adds the page numbers to the
            ' footer.
            .ConPaginado = ConPaginado
        End With

        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            ' Each name serves as both the key and the caption, so changing a caption here also
            ' changes the key that click handling compares against.
            For Each nombreBoton In {"Ver Detalle", "Asientos", "Aplicaciones", "Re-Imprimir", "Imprimir", "Modificar", "Anular", "Eliminar", "Hacer"}
                .Items.Add(nombreBoton, nombreBoton, TiposDeControl.Boton)
            Next
            .ReCrearControles()
        End With

        With BTSalir
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(kSalir, "&Salir", TiposDeControl.Boton)
            .ReCrearControles()
        End With
    End Sub

    Private Sub BTSalir_Salir(d As DataItem) Handles BTSalir.HizoClick
        ' Every click on the BTSalir bar arrives here, and only the kSalir item closes the form.
        If d.Nombre = kSalir Then Close()
    End Sub

    ''' <summary>The filters of the panel, with the page size the paged query reads.</summary>
    Private Sub ArmoDiccionario()
        DiccionarioFP = FP.Filtros
        ' Both a missing page size and a value of zero or below fall back to Registros. For
        ' example, an entry of 0 becomes Registros, while an entry of 25 is kept.
        If Not DiccionarioFP.ContainsKey(kRegistros) Then DiccionarioFP.Add(kRegistros, Registros)
        If NNInt32(DiccionarioFP(kRegistros)) <= 0 Then DiccionarioFP(kRegistros) = Registros
    End Sub

    ''' <summary>Shows the current page of the query, on the worker.</summary>
    Private Sub Consultar()
        ' The dictionary is built only while DiccionarioFP is Nothing. After that, later calls
        ' reuse it as it is.
        If DiccionarioFP Is Nothing Then ArmoDiccionario()
        DG.Reset()
        ' The grid is reset before the busy check. If the worker is already running, no new query
        ' is started for this call.
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(kVisualizar)
    End Sub

    ''' <summary>The grid's footer: the rows shown, and the page when the query is paged.</summary>
    Private Sub PersonalizarGrilla()
        If dtComprobantes Is Nothing Then Exit Sub
        ' For example, 50 rows on page 2 of 7 with 320 records in total give "Registros: 50 -
        ' Página 2 de 7 (320)". Without paging, the footer is just "Registros: 50".
        DG.Pie = "Registros: " & dtComprobantes.Rows.Count.ToString &
                 If(ConPaginado, " - Página " & PaginaActual.ToString & " de " & tot_paginas.ToString & " (" & tot_registros.ToString & ")", "")
    End Sub

    ''' <summary>Opens the selected voucher in its own form, read-only.</summary>
    Private Sub ConsultaDetalle()
        Dim r = DG.FilaSeleccionada
        If r Is Nothing Then Exit Sub
        Dim nAsi As Integer = NNInt32(r(kNumeroAsiento))
        ' This voucher is loaded through Ent3, while the other methods in this form use Ent.
        Dim CC As New BE_Comprobantes.BEComproCon(Ent3)
        CC.SetearDatos(nAsi)
        ' Collections and payments are tested before EsContable, so such a voucher opens FrmCobPag
        ' even when it is also an accounting voucher.
        If CC.EsCobros OrElse CC.EsPagos Then
            Dim F As New FrmCobPag With {.UseCase = UseCase}
            F.MostrarDatos(nAsi)
        ElseIf CC.EsContable Then
            Dim F As New FrmVenCom With {.UseCase = UseCase}
            F.MostrarDatos(nAsi)
        Else
            Dim F As New FrmNoCon With {.UseCase = UseCase}
            ' The non-accounting form is opened by the NUMINT_ column, while the other two forms
            ' use ASIENT_.
            F.MostrarDatos(NNInt32(r(kNumeroInterno)))
        End If
    End Sub

    ''' <summary>Makes a new voucher from the selected one; lista names the code to make, or the same code.</summary>
    Private Sub HacerOtro(lista As String)
        Dim r = DG.FilaSeleccionada
        If r Is Nothing Then Exit Sub
        ' An empty lista reuses the row's own CODIGO_. A code such as "X" makes the new voucher
        ' with code "X" instead.
        Dim codigo As String = If(lista <> "", lista, NNString(r(kCodigo)))
        Dim F As New FrmVenCom With {.UseCase = UseCase}
        ' FrmVenCom opens whatever kind of voucher the row holds.
        F.MostrarDatos(NNInt32(r(kNumeroAsiento)), codigo)
    End Sub

    ''' <summary>Removes the applications of the selected voucher.</summary>
    Private Sub Desaplicar()
        Dim r = DG.FilaSeleccionada
        If r Is Nothing Then Exit Sub
        Dim CC As New BE_Comprobantes.BEComproCon(Ent)
        CC.SetearDatos(NNInt32(r(kNumeroAsiento)))
        ' The applications table for the voucher's ASIENT_ is emptied first, so the save that
        ' follows writes the voucher with no applications.
        CC.DtApli(0, CC.Cab.ASIENT_).Rows.Clear()
        Try
            CC.GrabarAplicaciones()
            FrmBase.MsgBox(MENSAJE_68A, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
        Catch ex As Exception
            FrmBase.MsgBox(MENSAJE_13 & " " & ex.Message, MsgBoxStyle.Exclamation, Me.Text, TTITULO_INFO, "")
        End Try
        ' This refresh runs whether the save succeeded or failed. Errors raised by SetearDatos or
        ' DtApli happen outside the Try and are not caught here.
        Consultar()
    End Sub

    ''' <summary>Prints the listing of the grid.</summary>
    Private Sub Imprimir()
        With FastReportes1
            .PH = Ent.PH
            .Items.Clear()
            For Each c As DataColumn In dtComprobantes.Columns
                ' Every column of the result table is listed under its own name, and each gets the
                ' same value 10.
                .Items.Add(c.ColumnName, c.ColumnName, 10)
            Next
            ' The report reads DefaultView, so it follows the grid's current sort and filter.
            .dv = dtComprobantes.DefaultView
            .Titulo = Me.Text
            .Filtros = FP.FiltrosAplicados
            .Fecha = "Fecha de consulta: " & Now.ToShortDateString
            ' This count comes from the table's Rows and not from the view, so it can differ from
            ' the printed rows when the view is filtered.
            .Total = "Registros: " & dtComprobantes.Rows.Count.ToString
            .PieDePagina = Ent.Empresa.NOMBRE_ & Comunes.clsGeneral.ImpresoPor & Ent.Usuario.NOMBRE_
            .Apaisada = True
            .PreView()
        End With
    End Sub

    ''' <summary>Prints the selected voucher again with its report.</summary>
    Private Sub ReImprimir()
        Dim r = DG.FilaSeleccionada
        If r Is Nothing Then Exit Sub
        Dim CC As New BE_Comprobantes.BEComproCon(Ent)
        Dim nAsi As Integer = NNInt32(r(kNumeroAsiento))
        CC.SetearDatos(nAsi)
        ' A voucher marked as not printable and one with an empty report layout both end here with
        ' MENSAJE_31.
        If Not CC.SeImprime OrElse CC.Reporte = "" Then
            FrmBase.MsgBox(MENSAJE_31, MsgBoxStyle.Information, Me.Text, TTITULO_INFO, "")
            Exit Sub
        End If
        Dim IR As New BaseForms.IntelliReport With {.PH = Ent.PH, .Titulo = CC.DescriCorta & " " & CC.NroComMostrar}
        ' The layout comes from the stored report text, and the data is fetched for this ASIENT_
        ' using the voucher's style, table and type.
        IR.Rep.LoadFromString(CC.Reporte)
        IR.Ds = Sis.GetReportData(nAsi, CC.Estilo, CC.Com.TABLA_, CC.Tipo, "")
        IR.Preview()
    End Sub

End Class

' Provides a price-list query screen: the user fills a filter panel, the query runs on a
' background worker, and the results fill a grid of articles whose selected row drives the detail
' panels. Consultar snapshots the filters into diccionarioFP, RunAsyncProcess fetches dtConsulta
' from StockHelper, and EndAsyncProcess may adjust bonus and discount values before SetearGrilla
' binds the grid. Selecting a row calls ConsultarDatosArticulo, which loads observations, image,
' stock and per-list prices for that article. The public fields are set by the caller before the
' form loads and decide which grids show, the default currency and whether the list number is
' fixed.
Imports BaseForms
Imports SylaVel.Sistema
Imports SylaVel
Imports BE_Ventas.BEVentas
Imports BE_Ventas
Imports BE_Stock.BEStock
Imports BE_Stock
Imports Comunes
Imports Comunes.FuncionesComunes
Imports System.ComponentModel


Public Class FrmConsultaListaPrecios

    ''' <summary>
    ''' Currency number to preselect in the MON filter; 0 leaves the filter unmarked.
    ''' </summary>
    Public MonXDefecto As Int32

    ''' <summary>
    ''' Deposit number passed into the query dictionary and to the committed-stock lookup for the
    ''' selected article.
    ''' </summary>
    Public FijarDeposito As Int32

    ''' <summary>
    ''' When 1, selecting an article loads its history instead of committed stock and per-list
    ''' prices.
    ''' </summary>
    Public ConHistorico As Int32

    ''' <summary>
    ''' Passed as-is to StockHelper.ConsultarStockComprometido when committed stock is loaded.
    ''' </summary>
    Public DepoSTKCompro As Boolean

    ''' <summary>
    ''' List number that, when non-zero, is written into NUMEROP on load and locks that filter.
    ''' </summary>
    Public NumLista As Int32
    ''' <summary>
    ''' 0 = No Muestra Stock
    ''' 1 = Muestra grillas de stock
    ''' </summary>
    ''' <remarks></remarks>
    Public ConGrillaStock As Int16

    Public ConGrillaPreLis As Int16

    ''' <summary>
    ''' When 1, the SOLONUL checkbox gets True as its default value.
    ''' </summary>
    Public FijaSoloLista As Int16

    ''' <summary>
    ''' Number of decimals appended to the decimal text format of the price, markup, bonus and
    ''' discount columns.
    ''' </summary>
    Public Decimales As Integer = 2

    ''' <summary>
    ''' posDesde and posHasta are only forwarded to the query through diccionarioFP under their own
    ''' names.
    ''' </summary>
    Public posDesde As Integer = 4
    Public posHasta As Integer = 6
#Region "Estructuras"

#End Region

#Region "Atributos"
    ' Mi Entorno de Sistema
    Dim Sis As Sistema
    Dim StockHelper As BEStock
    Dim VentasHelper As BEVentas

    Dim Articu As ARTICULOS
    Dim EstNoc As ESTADOSNOCON
    Dim Provee As CUENTAS
    ''' <summary>
    ''' Numeric parameter read from ESTNET on load; it is also loaded into EstNoc as an Int16.
    ''' </summary>
    Dim EstFacturar As Decimal
    ReadOnly FilCatego As String
    ReadOnly LisPre As LISTAPRECIOS
    Dim Moneda As MONEDAS
    Dim dtConsulta As DataTable
    Dim dtDeposito As DataTable
    Dim dtStkCompr As DataTable
    Dim dtListaPre As DataTable
    Dim dtHistoric As DataTable

    ''' <summary>
    ''' Filter snapshot from the last Consultar, plus the extra keys that method adds; later steps
    ''' read PROVECATP, NUMEROP and MON from it, so it must be filled before a row can be selected.
    ''' </summary>
    Dim diccionarioFP As Dictionary(Of String, Object)

    ''' <summary>
    ''' True only when the user accepted the markup question in Consultar; it is sent to the query
    ''' under the key "IncluyeMarca".
    ''' </summary>
    Dim IncluyeMarca As Boolean
    ''' <summary>
    ''' Totals for the selected article; reset on each selection and shown in the DP stock fields
    ''' when ConGrillaStock is 1.
    ''' </summary>
    Dim totStock As Decimal
    Dim totComp As Decimal
    Dim totDis As Decimal
    Dim totIng As Decimal
    ReadOnly Costo As Decimal
#End Region

#Region "Procedimientos"
    ''' <summary>
    ''' Builds the helpers and the controls, then applies the ESTNET parameter and any fixed list
    ''' number; errors go to Excepciones instead of stopping the form.
    ''' </summary>
    Private Sub FrmConsultaListaPrecios_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Helpers are created before the Try so every later handler can use them even if control
        ' setup fails.
        Sis = New Sistema(Ent)
        StockHelper = New BEStock(Ent)
        VentasHelper = New BEVentas(Ent)

        Try
            ConfigurarControles()

            Articu = New ARTICULOS(Ent)
            EstNoc = New ESTADOSNOCON(Ent)
            Provee = New CUENTAS(Ent)
            ' Starts empty so the print button sees zero rows until a query has run.
            dtConsulta = New DataTable

            ' Only when the ESTNET parameter exists and its boolean flag is on is the state loaded
            ' and validated.
            If Ent.PH.Setear("ESTNET") AndAlso Ent.PH.BOOLE1_ Then
                EstFacturar = Ent.PH.NUMER1_
                EstNoc.NUMERO_ = NNInt16(EstFacturar)
                EstNoc.Validar()
            End If

            ' A caller-fixed list is set as the filter value and its control disabled so the user
            ' cannot choose another list.
            If NumLista <> 0 Then
                FP.Items("NUMEROP").Valor(True) = NumLista
                FP.Items("NUMEROP").Control.Enabled = False
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

#Region "Procedimientos del FilterPAnel"
    ''' <summary>
    ''' Supplies the lookup source for each search field, by the field's name; some lookups are
    ''' narrowed by a parent field.
    ''' </summary>
    Protected Friend Sub FP_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Dim Filtros As New Dictionary(Of String, Object)

        Try
            Select Case d.Nombre
                Case "DEPOP"
                    bh = Sis.GetBuscadorHelperXTabla("SDEPOSI", "", Nothing, "", 500, "", "")

                Case "RUBROP"
                    bh = Sis.GetBuscadorHelperXTabla("SRUBROS", "", Nothing, "", 500, "", "")

                Case "CATP"
                    ' Categories are filtered by the selected RUBROP only when that item is both
                    ' marked and non-empty; otherwise all categories are offered.
                    If FP.Items("RUBROP").ValString <> "" AndAlso FP.Items("RUBROP").Marcado Then Filtros.Add("RUBROP", FP.Items("RUBROP").ValString)
                    bh = Sis.GetBuscadorHelperXTabla("SCATEGO", "", Filtros, "", 500, "", "")

                Case "CLICATP"
                    bh = Sis.GetBusHelperCuentas(0, Nothing, False, False)

                Case "MARCAP"
                    bh = Sis.GetBuscadorHelperXTabla("MARCAP", "", Nothing, "", 500, "", "")

                Case "PROVECATP"
                    bh = Sis.GetBusHelperCuentas(1, Nothing, False, False)

                Case "CODIGOP"
                    ' Article codes are narrowed by MARCAP under the same marked-and-non-empty
                    ' rule.
                    If FP.Items("MARCAP").ValString <> "" AndAlso FP.Items("MARCAP").Marcado Then Filtros.Add("MARCAP", FP.Items("MARCAP").ValString)
                    bh = Sis.GetBuscadorHelperXTabla("CODIGOP", "NOMBRE_", Filtros, "", 500, "", "")

                Case "CODSIMP"
                    bh = Sis.GetBusHelperArt(False, True, Nothing, False, 0, False, False, 0, 0, False, True, 0, False, False)

                Case "MON"
                    bh = Sis.GetBuscadorHelperXTabla("MONEDAS", "", Nothing, "", 500, "", "")

                Case "NUMEROP"
                    ' Lists are filtered by deposit only when DEPOP holds a non-zero value.
                    If FP.Items("DEPOP").ValInt16 <> 0 Then Filtros.Add("DEPOP", FP.Items("DEPOP").ValInt16)
                    bh = Sis.GetBuscadorHelper("AREAS", Filtros)

            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub
    ''' <summary>
    ''' When Enter is pressed in a parent lookup, its dependent lookup is rebuilt so it picks up the
    ''' new filter from FP_NecesitoBuscadorHelper.
    ''' </summary>
    Protected Friend Sub FP_BuscadorPresionaEnter(d As BaseForms.DataItem) Handles FP.BuscadorPresionaEnter

        Try
            Select Case d.Nombre
                Case "MARCAP"
                    FP.RecargarBuscadorHelper(FP.Items("CODIGOP"))
                Case "RUBROP"
                    FP.RecargarBuscadorHelper(FP.Items("CATP"))
                Case "DEPOP"
                    FP.RecargarBuscadorHelper(FP.Items("NUMEROP"))
            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the two combo filters: MON from the currency table, MONA from a fixed list of voucher
    ''' kinds keyed 0 to 5.
    ''' </summary>
    Protected Friend Sub FP_NecesitoComboBox(d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Dim dt As New DataTable
        Select Case d.Nombre
            Case "MON"
                Moneda = New MONEDAS(Ent)
                Moneda.Consultar(dt)
                cbo.DataSource = dt
                cbo.ValueMember = "NUMERO_"
                cbo.DisplayMember = "NOMBRE_"

            Case "MONA"
                Dim vtComprob As New List(Of KeyValuePair(Of Integer, String)) From
                    {New KeyValuePair(Of Integer, String)(0, "Borradores"),
                     New KeyValuePair(Of Integer, String)(1, "Presupuestos"),
                     New KeyValuePair(Of Integer, String)(2, "Pedidos"),
                     New KeyValuePair(Of Integer, String)(3, "Notas de Venta"),
                     New KeyValuePair(Of Integer, String)(4, "Facturas de Venta"),
                     New KeyValuePair(Of Integer, String)(5, "Notas de Crédito")}
                ' ValueMember is "Key", so the selected value is the integer key, not the text.
                cbo.DataSource = vtComprob
                cbo.DisplayMember = "Value"
                cbo.ValueMember = "Key"

        End Select
    End Sub


    ''' <summary>
    ''' Default values for filter items; MON gets none here because ConfigurarControles sets it.
    ''' </summary>
    Protected Friend Sub FP_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto

        Select Case d.Nombre
            Case "SOLONUL"
                If FijaSoloLista = 1 Then d.Valor(False) = True
            Case "MON"

        End Select

    End Sub
    ''' <summary>
    ''' Marking MONA enables both MONA and its companion number MONACOM, and unmarking disables
    ''' both; both start disabled in ConfigurarControles.
    ''' </summary>
    Protected Friend Sub FP_HabilitoCampo(d As BaseForms.DataItem) Handles FP.HabilitoCampo
        Select Case d.Nombre
            Case "MONA"
                If d.Marcado Then
                    FP.Items("MONA").Control.Enabled = True
                    FP.Items("MONACOM").Control.Enabled = True
                Else
                    FP.Items("MONA").Control.Enabled = False
                    FP.Items("MONACOM").Control.Enabled = False
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The filter values passed in are not used; Consultar reads FP.Filtros again itself.
    ''' </summary>
    Protected Friend Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub
#End Region

#Region "Procedimientos de la Grilla"
    ''' <summary>
    ''' Article details are loaded only for a real row; a Nothing row leaves the detail panels as
    ''' they are.
    ''' </summary>
    Protected Friend Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        Try
            If r IsNot Nothing Then
                ConsultarDatosArticulo()
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
#End Region

#Region "Procedimientos de la Dialogos"
    ''' <summary>
    ''' On BTOK the print runs with agrupado set to whether the dialog has an AGRUPADO item, which
    ''' is added only when the dialog was opened from BTVERIMAGEN; the checkbox value itself is read
    ''' inside ImprimirListado.
    ''' </summary>
    Protected Friend Sub Dialog_BTOpcionesHizoClick(d As BaseForms.DataItem) Handles Dialog.BTOpciones_HizoClick
        Select Case d.Nombre
            Case "BTOK"
                ImprimirListado(Dialog.DP.items("AGRUPADO") IsNot Nothing)
                Dialog.Cerrar()
        End Select
    End Sub
#End Region

#Region "Procedimientos de la Botonera"
    ''' <summary>
    ''' Both option buttons open the same print dialog; with no query rows it only shows a message
    ''' and returns.
    ''' </summary>
    Protected Friend Sub BTOpciones_HizoClick(d As BaseForms.DataItem) Handles BTOpciones.HizoClick

        If dtConsulta.Rows.Count <= 0 Then
            BaseForms.FrmBase.MsgBox("No Hay Datos Para Imprimir", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dialog = New Dialogos
        With Dialog
            .DPColspan = 1

            .Titulo = "Opciones de Impresión"
            ' Only the BTVERIMAGEN button adds the grouping checkbox to the dialog.
            If d.Nombre = "BTVERIMAGEN" Then
                .ItemsDP.Add("AGRUPADO", "Listado Agrupado por Cátegorías", BaseForms.TiposDeControl.CheckBox)
            End If
            .ItemsDP.Add("NOMOSTRARPR", "Sin Columna de Precio Final", BaseForms.TiposDeControl.CheckBox)
            .ItemsDP.Add("NOMOSTRARMON", "Sin Columna de Alícuota de Iva", BaseForms.TiposDeControl.CheckBox)

            .ItemsBT.Add("BTOK", "Imprimir", BaseForms.TiposDeControl.Boton)
            .ItemsBT.Add("BTCANCEL", "Volver", BaseForms.TiposDeControl.Boton)
            .Tipo = TiposDeDialogos.SinGrillaSinConsulta
            .DPTipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroupTab
            .Estado = EstadosPanel.Buscando
            .Mostrar(, 380, 220)
        End With

    End Sub
#End Region

#Region "Procedimientos de la Llamada General"
    ''' <summary>
    ''' Cancelling disposes the form directly.
    ''' </summary>
    Protected Friend Sub BTGeneral_HizoClick(d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "BTCANCELAR"
                Me.Dispose()
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Runs on the background worker; the argument string, NameOf(Consultar) for the only case,
    ''' selects the work, and the result is stored in dtConsulta for EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        ' The worker and its event args are handed to Ent so the data layer can reach them during
        ' the query.
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "DatosCargados")

        Dim arg As String = e.Argument.ToString()
        Select Case arg

            Case NameOf(Consultar)
                dtConsulta = StockHelper.ConsultarListaPrecios(diccionarioFP)


        End Select

    End Sub

    ''' <summary>
    ''' Runs after the worker finishes; the grid is only rebuilt when the query returned rows, and
    ''' the cursor is reset in every case.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)

        Select Case CurrentAsyncProcess

            Case NameOf(Consultar)
                ' Bonus and discount are adjusted only when the MUEDES parameter flag is on, there
                ' are rows, a PROVECATP filter was used and that account validates.
                If Ent.PH.Setear("MUEDES") AndAlso Ent.PH.BOOLE1_ Then
                    If dtConsulta.Rows.Count > 0 Then
                        If diccionarioFP.ContainsKey("PROVECATP") Then
                            Dim prov As New CUENTAS(Ent)
                            prov.NUMINT_ = NNInt32(diccionarioFP("PROVECATP"))
                            If prov.Validar Then
                                For Each r As DataRow In dtConsulta.Rows

                                    ' Additional values are fetched per row from its category,
                                    ' code and list, plus the account's number, category, zone and
                                    ' seller taken from prov.
                                    Dim dtActuales As DataTable = StockHelper.ObtenerValoresAdicionales(NNInt16(r("CATP")), NNInt16(r("CODIGOP")), NNString(r("CODIGO_")), NNInt16(diccionarioFP("NUMEROP")), NNInt16(r("LISTA")), prov.NUMINT_, prov.CATEGO_, prov.ZONA_, prov.VENDED_)
                                    ' Rows are changed only when exactly one matching record comes
                                    ' back; zero or several leave BONI and DESC untouched.
                                    If dtActuales.Rows.Count = 1 Then

                                        Dim Coto As Decimal = NNDecimal(dtActuales.Rows(0)("COSTO_"))

                                        Dim DifBoni As Decimal = 0
                                        Dim DifDesc As Decimal = 0
                                        ' Each percentage is applied to the cost and added to
                                        ' itself: BONI 10 with COSTO_ 200 gives 0.10 × 200 = 20,
                                        ' so BONI becomes 30; a zero cost adds nothing.
                                        If Coto <> 0 Then
                                            DifBoni = Math.Round((NNDecimal(r("BONI")) / 100) * Coto, 4)
                                            DifDesc = Math.Round((NNDecimal(r("DESC")) / 100) * Coto, 4)
                                        End If

                                        r("BONI") = NNDecimal(r("BONI")) + DifBoni
                                        r("DESC") = NNDecimal(r("DESC")) + DifDesc
                                    End If

                                Next
                            End If
                        End If
                    End If
                End If
                If dtConsulta.Rows.Count > 0 Then

                    SetearGrilla()
                End If

        End Select
        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region "Funciones"
    ''' <summary>
    ''' Builds every panel and grid once on load; defaults are set after each ReCrearControles
    ''' because they go through each item's Control.
    ''' </summary>
    Private Sub ConfigurarControles()

#Region "Botonera General"
        With BTGeneral
            .PH = Ent.PH


            'ELEMENTOS
            .Items.Clear()

            'Lista de Elementos
            .Items.Add("BTCANCELAR", "Cancelar",
                         BaseForms.TiposDeControl.Boton)

            .ReCrearControles()

        End With
#End Region


#Region "Panel de Filtros"
        With FP
            .Columnas = 4
            .PH = Ent.PH


            .Height = 205

            ' Each filter item is registered with its name, label, control kind and value type;
            ' the names here are the keys read elsewhere through FP.Items and FP.Filtros.
            .Items.Add("NUMEROP", "Lista", BaseForms.TiposDeControl.BuscadorHelper, , False, , Type.GetType("System.Int32"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("DEPOP", "Código Depósito", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("", "", BaseForms.TiposDeControl.Separador).Grupo = "Filtro Principal"

            .Items.Add("SOLONUL", "Solo Columna de Precio", BaseForms.TiposDeControl.CheckBox, , False, , Type.GetType("System.Boolean"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("CLICATP", "Categoría de Cliente", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("PROVECATP", "Categoria de Proveedor", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.Int32"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("", "", BaseForms.TiposDeControl.Separador).Grupo = "Filtro Principal"

            .Items.Add("SOLOMAY", "Sólo Precios Mayoristas", BaseForms.TiposDeControl.CheckBox, , False, , Type.GetType("System.Boolean"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("CODSIMP", "Codigo Simil", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("MARCAP", "Precio Unitario", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("CODIGOP", "Código Artículo", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"

            .Items.Add("SINPREUNI", "Sin Columna de Precio Unitario", BaseForms.TiposDeControl.CheckBox, , False, , Type.GetType("System.Boolean"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("NOMBREP", "Nombre", BaseForms.TiposDeControl.TextBox, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("RUBROP", "Nombre de Categoria", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("CATP", "Rubro", BaseForms.TiposDeControl.BuscadorHelper, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"

            .Items.Add("SINPREFOT", "Sin Columna de Precio Final", BaseForms.TiposDeControl.CheckBox, , False, , Type.GetType("System.Boolean"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("MEDIDAP", "Medida", BaseForms.TiposDeControl.TextBox, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("COLORP", "Código de Color", BaseForms.TiposDeControl.TextBox, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("CODBARR", "Código de Barras", BaseForms.TiposDeControl.TextBox, , True, , Type.GetType("System.String"), , , , , , , , , ).Grupo = "Filtro Principal"

            .Items.Add("MON", "Listar precios expresados en", BaseForms.TiposDeControl.ComboBox, , True, , Type.GetType("System.Int32"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("OBSSIM", "Observación de Similares", BaseForms.TiposDeControl.CheckBox, , False, , Type.GetType("System.Boolean"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("MONA", "Precios Relativos a Moneda", BaseForms.TiposDeControl.ComboBox, , True, , Type.GetType("System.Int32"), , , , , , , , , ).Grupo = "Filtro Principal"
            .Items.Add("MONACOM", "", BaseForms.TiposDeControl.Numerico, , False, , Type.GetType("System.Decimal"), , , , , , , , , ).Grupo = "Filtro Principal"

            .ReCrearControles()

            ' A caller-supplied currency is written into MON and marked so it takes part in the
            ' query.
            If MonXDefecto <> 0 Then
                .Items("MON").Valor(False) = MonXDefecto
                .MarcarItem(.Items("MON"), True)
            End If

            .Items("OBSSIM").Valor(False) = True
            ' SINPREUNI and SINPREFOT start checked, so the unit-price and final-price columns
            ' stay hidden in the grid until the user unchecks them.
            .Items("SINPREUNI").Valor(False) = True
            .Items("SINPREFOT").Valor(False) = True
            .Items("MONA").Control.Enabled = False
            .Items("MONACOM").Control.Enabled = False
            .Items("MONACOM").Valor(False) = 0
            .Items("MON").Valor(True) = 1

        End With

#End Region

#Region "Grilla de Stock"
        With DGStockDepo
            .PH = Ent.PH
            .Titulo = "Disponibilidad por Depósitos"

            .Items.Add("DEPOSITO", "Nombre de Depósito", 50, "")
            .Items.Add("CANTIDAD", "Cantidad en Stock", 50, "")

            .Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
            ' Both stock grids are shown only when ConGrillaStock is 1.
            .Visible = ConGrillaStock = 1

        End With

        With DGStockComp
            .PH = Ent.PH
            .Titulo = "Stock Comprometido"

            .Items.Add("NOMDEPO", "Depósito", 30, "")
            .Items.Add("TIPO", "Tipo", 20, "")
            .Items.Add("NOMBRE_", "Comprobante", 30, "")
            .Items.Add("CANTCOMP", "Cantidad", 20, "")

            .Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
            .Visible = ConGrillaStock = 1

        End With

        With DGPrecios
            .PH = Ent.PH
            .Titulo = "Listas de Precios"

            .Items.Add("LISTA_", "Código de Lista", 30, "")
            .Items.Add("DESCRIP", "Descripción de la Lista", 20, Ent.TipoTextoEnteros)
            .Items.Add("PRECIO_", "Precio de Lista", 30, Ent.TipoTextoDecimales & Decimales.ToString.Trim)
            .Items.Add("DESC_", "Mark Up", 20, Ent.TipoTextoDecimales & Decimales.ToString.Trim)

            .Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar

            ' Without stock grids the price grid takes three layout columns to fill the freed
            ' space.
            If ConGrillaStock = 0 Then
                Me.TableLayoutPanel1.SetColumnSpan(DGPrecios, 3)
            End If

        End With
#End Region

#Region "DP"

        With DP

            .PH = Ent.PH

            .Height = 70

            .TipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroup
            .columnas = 4


            ' The four stock total fields exist only with stock grids; ConsultarDatosArticulo
            ' writes them under the same condition.
            If ConGrillaStock = 1 Then
                .items.Add("STOCKD", "Total Stock Disponible", BaseForms.TiposDeControl.TextBox, , , , Type.GetType("System.Decimal"), , , , , , , , , ).Formato = "NUMERO_"
                .items.Add("STOCKR", "Total Reservado", BaseForms.TiposDeControl.TextBox, , , , Type.GetType("System.Decimal"), , , , , , , , , ).Formato = "NUMERO_"
                .items.Add("STOCKP", "Total Stock Pendiente", BaseForms.TiposDeControl.TextBox, , , , Type.GetType("System.Decimal"), , , , , , , , , ).Formato = "NUMERO_"
                .items.Add("PEDIDOSP", "Pedidos Pendientes", BaseForms.TiposDeControl.TextBox, , , , Type.GetType("System.Decimal"), , , , , , , , , ).Formato = "NUMERO_"
            End If

            .items.Add("OBSERV", "Observaciones", BaseForms.TiposDeControl.TextArea, , , , Type.GetType("System.String"), , , , 5).SoloLectura = False
            .items.Add("PROVEEDORES", "Proveedores", BaseForms.TiposDeControl.TextBox, , , , Type.GetType("System.String"), , , , , , , , , ).SoloLectura = True

            .ReCrearControles()
            ' With stock grids the detail panel is read-only; otherwise it is in searching state.
            If ConGrillaStock = 1 Then .Estado = BaseForms.EstadosPanel.SoloLectura Else .Estado = BaseForms.EstadosPanel.Buscando

            .Visible = True

        End With
#End Region

#Region "Botonera Opciones"
        With BTOpciones
            .PH = Ent.PH


            'ELEMENTOS
            .Items.Clear()

            'Lista de Elementos
            .Items.Add("BTIMPRIMIR", "Imprimir Listado", BaseForms.TiposDeControl.Boton).Grupo = "GRUPO1"
            .Items.Add("BTVERIMAGEN", "Ver Imagen del Artículo", BaseForms.TiposDeControl.Boton).Grupo = "GRUPO1"

            .ReCrearControles()

        End With

#End Region

    End Sub
    ''' <summary>
    ''' Rebuilds the result grid's columns for each query from the current filter checkboxes, then
    ''' binds dtConsulta and shows the row count in the footer.
    ''' </summary>
    Private Sub SetearGrilla()
        Try

            With DG
                .PH = Ent.PH


                ' Columns are cleared first so repeated queries do not stack duplicate columns.
                .Items.Clear()

                .Items.Add("CODIGO_", "Código de Artículos", 10)
                .Items.Add("DETALLE_", "Nombre del Artículo", 20)

                If FP.Items("SINPREFOT").ValBoolean = False Then
                    .Items.Add("PRECIO", "Precio Final", 20, "")
                End If
                If FP.Items("SINPREUNI").ValBoolean = False Then
                    .Items.Add("NETO", "Precio Unitario", 20)
                End If
                .Items.Add("MONA", "Iva", 10, "", Nothing)
                ' The PROVEEDORES column is added only when the query used a PROVECATP filter,
                ' matching the case in which EndAsyncProcess may adjust values.
                If diccionarioFP.ContainsKey("PROVECATP") Then .Items.Add("PROVEEDORES", "MarkUp", 7, "", Nothing)
                .Items.Add("BONI_", "% Bonificación", 10, Ent.TipoTextoDecimales & Decimales.ToString.Trim, Nothing)
                .Items.Add("DESC_", "% Descuento", 10, Ent.TipoTextoDecimales & Decimales.ToString.Trim, Nothing)

                .Tipo = BaseForms.TiposDeGrillas.MantenimientoSinAgregarEliminar
                .DSource = dtConsulta
                .Pie = dtConsulta.Rows.Count & " Items"
                .SetearGrilla()

            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the grids, snapshots the filters with extra keys and starts the background query; the
    ''' grid is filled later in EndAsyncProcess.
    ''' </summary>
    Private Sub Consultar()
        Try

            Me.DG.Reset()
            DGPrecios.DSource = Nothing
            DGPrecios.SetearGrilla()

            diccionarioFP = FP.Filtros

            IncluyeMarca = False

            ' The markup question is asked only when MARCAP is both marked and non-empty;
            ' otherwise IncluyeMarca stays False.
            If FP.Items("MARCAP").Marcado And FP.Items("MARCAP").ValString <> "" Then
                IncluyeMarca = FrmBase.MsgBox("¿Desea Incluir los Markup %?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
            End If
            diccionarioFP.Add(NameOf(IncluyeMarca), IncluyeMarca)
            diccionarioFP.Add(NameOf(posDesde), posDesde)
            diccionarioFP.Add(NameOf(posHasta), posHasta)
            diccionarioFP.Add(NameOf(FijarDeposito), FijarDeposito)

            ' If the worker is still busy, no second query is started and the click has no further
            ' effect.
            If Not BW1.IsBusy Then
                BW1.RunWorkerAsync(NameOf(Consultar))
            End If


        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads everything shown for the selected article: observations, account discounts, image,
    ''' stock and per-list prices; totals start at zero each time.
    ''' </summary>
    Private Sub ConsultarDatosArticulo()
        Cursor.Current = Cursors.WaitCursor
        Try
            totStock = 0
            totComp = 0
            totDis = 0
            totIng = 0
            Articu = New ARTICULOS(Ent) With {.CODIGO_ = NNString(DG.FilaSeleccionada("CODIGO_"))}
            ' Nothing is loaded if the code in the selected row does not validate, though the
            ' detail grids below are still rebound.
            If Articu.Validar Then
                DP.items("OBSERV").Valor(False) = Articu.OBSERV_
                Dim codCliente As Integer = 0
                ' The PROVECATP filter value is used as the account code, or 0 when that filter is
                ' not set.
                If FP.Filtros.ContainsKey("PROVECATP") Then codCliente = NNInt32(FP.Filtros("PROVECATP"))
                DP.items("PROVEEDORES").Valor(False) = VentasHelper.GetDtos_Clientes(codCliente, Articu.CODIGO_, -1)

                Dim img As Image = BaseForms.FuncionesFront.ByteToImage(StockHelper.ObtenerImagenArticulo(Articu.CODIGO_))
                ' An article without image bytes gets the resource placeholder image.
                If img Is Nothing Then
                    PB.Image = My.Resources.sin_imagen
                Else
                    PB.Image = img
                End If
                If ConGrillaStock = 1 Then dtDeposito = StockHelper.ConsultarStockPorDepositos(Articu.CODIGO_, totStock)
                If ConHistorico <> 1 Then
                    If ConGrillaStock = 1 Then dtStkCompr = StockHelper.ConsultarStockComprometido(Articu.CODIGO_, totComp, DepoSTKCompro, FijarDeposito, 0, True)

                    Moneda = New MONEDAS(Ent)
                    ' The price currency comes from the MON filter of the last query; when it is
                    ' absent or 0, currency 1 is used.
                    If diccionarioFP.ContainsKey("MON") Then
                        Moneda.NUMERO_ = NNInt16(diccionarioFP("MON"))
                    End If
                    If Moneda.NUMERO_ = 0 Then Moneda.NUMERO_ = 1
                    Moneda.Validar()

                    dtListaPre = StockHelper.ConsultarListaPreciosArticulo(Articu.CODIGO_, Moneda.NUMERO_, FilCatego)

                    ' Pending stock is stock minus committed: 120 in stock and 20 committed shows
                    ' 100.
                    totDis = totStock - totComp
                    ' Pending orders come from the PEDIDOSP column of the selected result row.
                    totIng = NNDecimal(DG.FilaSeleccionada("PEDIDOSP"))
                Else
                    ' The CLICATP value is parsed as an integer only when it is non-empty.
                    dtHistoric = StockHelper.ConsultarHistoricoArticulo(Articu.CODIGO_, NNInt32(IIf(FP.Items("CLICATP").ValString <> "", NNInt32(FP.Items("CLICATP").ValString), Nothing)), 1, 50)
                End If

            End If

            With DGStockDepo
                .DSource = dtDeposito
                .SetearGrilla()
                .Titulo = "Disponibilidad por Depósitos"
            End With

            With DGStockComp
                .DSource = dtStkCompr
                .SetearGrilla()
                .Titulo = "Stock Comprometido"
            End With

            With DGPrecios
                .DSource = dtListaPre
                .SetearGrilla()
                ' The price grid title includes the currency name when a currency object exists.
                If Moneda Is Nothing Then
                    .Titulo = "Listas de Precios"
                Else
                    .Titulo = "Listas de Precios en " & NNString(IIf(Moneda IsNot Nothing, NNString(Moneda.NOMBRE_), ""))
                End If
            End With

            If ConGrillaStock = 1 Then
                DP.items("STOCKD").Valor(False) = totStock
                DP.items("STOCKR").Valor(False) = totComp
                DP.items("STOCKP").Valor(False) = totDis
                DP.items("PEDIDOSP").Valor(False) = totIng
            End If


        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Builds and previews the report from the grid's rows; which columns appear depends on the
    ''' grouping flag, the filter checkboxes and the dialog's two hide options.
    ''' </summary>
    Private Sub ImprimirListado(Optional agrupado As Boolean = False)
        Try

            With FastReportes1
                .PH = Ent.PH
                If agrupado Then
                    .Tipo = BaseForms.TiposDeReportes.AgrupadoConTotales
                Else
                    .Tipo = BaseForms.TiposDeReportes.SinAgrupar
                End If

                .Items.Clear()

                ' In grouped mode the checkbox picks the grouping column: checked groups by CATP,
                ' unchecked by RUBRODESCR.
                If agrupado Then
                    If Dialog.DP.items("AGRUPADO").ValBoolean Then
                        .Items.Add("CATP", "Rubro", 8, "").Grupo = "Rubro"
                    Else
                        .Items.Add("RUBRODESCR", "Nombre de Categoria", 8, "").Grupo = "Nombre de Categoria"
                    End If
                End If
                .Items.Add("CODIGO_", "Código de Artículos", 14, "")
                .Items.Add("DETALLE_", "Descripcion", 31, "")

                ' With the unit-price column hidden in the grid, the report shows MONA and
                ' CANTIDAD unless the dialog hides them, and PRECIO only if final price is shown.
                If FP.Items("SINPREUNI").ValBoolean Then
                    If Not Dialog.DP.items("NOMOSTRARMON").ValBoolean Then
                        .Items.Add("MONA", "PU Mon. Act.", 10, "MONEDA")
                    Else
                        .Items.Add("RUBRODESCR", "Nombre de Categoria", 18, "")
                    End If
                    If Not Dialog.DP.items("NOMOSTRARPR").ValBoolean Then
                        .Items.Add("CANTIDAD", "Proveedor", 10, "MONEDA")
                    End If
                    If FP.Items("SINPREFOT").ValBoolean = False Then
                        .Items.Add("PRECIO", "Precio Final", 18, "")
                    End If
                Else
                    ' Otherwise NETO is always printed, and PRECIO replaces MONA when the
                    ' final-price column is shown.
                    If FP.Items("SINPREFOT").ValBoolean Then
                        If Not Dialog.DP.items("NOMOSTRARMON").ValBoolean Then
                            .Items.Add("MONA", "PU Mon. Act.", 10, "MONEDA")
                        End If
                    Else
                        .Items.Add("PRECIO", "Precio Final", 10, "")
                    End If
                    If Not Dialog.DP.items("NOMOSTRARPR").ValBoolean Then
                        .Items.Add("CANTIDAD", "Proveedor", 10, "MONEDA")
                    End If
                    .Items.Add("NETO", "Precio Unitario", 10, "")
                End If


                .Items.Add("BONI_", "% Iva", 15, "").Formato = Ent.TipoTextoDecimales & Decimales.ToString.Trim
                .Items.Add("DESC_", "Bon / Desc", 15, "").Formato = Ent.TipoTextoDecimales & Decimales.ToString.Trim

                ' The report reads the rows through the grid table's default view.
                .dv = DG.GetDataTable.DefaultView
                .SinTotales = True
                ' Landscape is used above six columns: with the default checkboxes and no dialog
                ' options, CODIGO_, DETALLE_, MONA, CANTIDAD, BONI_ and DESC_ make six and print
                ' upright, while grouping adds one and turns the page.
                .Apaisada = .Items.Count > 6
                .Imagen = BaseForms.FuncionesFront.ByteToImage(Ent.Logo)
                .Titulo = "Lista de Precios para " & FP.Items("NUMEROP").ValString
                .Filtros = FP.FiltrosAplicados
                .Fecha = "Impreso: " & Date.Now.ToShortDateString
                .PieDePagina = Ent.Empresa.NOMBRE_ & " - " & Ent.Usuario.NOMBRE_

                .PreView()

            End With

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
#End Region

#Region "Eventos de Controles"
    Private Sub DG_DockChanged(sender As Object, e As EventArgs) Handles DG.DockChanged

    End Sub
    Private Sub DG_ClientSizeChanged(sender As Object, e As EventArgs) Handles DG.ClientSizeChanged

    End Sub
    ''' <summary>
    ''' When the observation text differs from the loaded article's, the user is asked to save it;
    ''' yes writes it to the article, no restores the stored text.
    ''' </summary>
    Private Sub DP_ValidarCampo(d As BaseForms.DataItem) Handles DP.ValidarCampo
        If d.Nombre = "OBSERV" Then
            If d.ValString <> Articu.OBSERV_ Then
                If FrmBase.MsgBox("Se Modificaron las Observaciones?. Desea Guardarlas?.", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Articu.OBSERV_ = d.ValString
                    Articu.Modificar()
                Else
                    d.Valor(False) = Articu.OBSERV_
                End If
            End If
        End If
    End Sub
#End Region

End Class

' Windows form that bills a spreadsheet of client, article and quantity rows in bulk. It imports
' the sheet into a DataTable, checks and prices every row, previews the invoice number range, then
' creates one invoice per client account on a background worker. Load builds the business helpers
' from Ent, fills the column and flag defaults, reads the voucher settings and starts a background
' lookup of the open cash shift; importing needs that shift. ImportarExcel fills dtDatosExcel
' through CrearTablaExcel, runs ValidarDatos (which uses ControlarStock and the mArt tally) and
' binds the sorted view to the grid. The Facturar button runs GenerarFacturacionMasiva on the
' worker, which saves an invoice each time the account changes in that view; Imprimir previews the
' grid as a report.
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Cuentas
Imports BE_Stock
Imports BE_Tesoreria
Imports SylaVel
Imports Comunes
Imports ExcelLibrary.SpreadSheet
Imports Environment = MelvaZa.Environment
Imports System.ComponentModel

Public Class FrmFacMasiva
    Inherits FrmBaseConsultas

    ''' <summary>
    ''' Voucher code to bill with. Load assigns it to ComproHelper.Codigo before reading settings,
    ''' and the window title, the booklet lookup and every invoice header built in
    ''' GenerarFacturacionMasiva also use it.
    ''' </summary>
    Public Compro As String
    ''' <summary>
    ''' Sheet column letters for the client number and the article code. A blank value falls back to
    ''' a default in Load, and ImportarExcel turns each letter into a column index by its position
    ''' in LetrasCol.
    ''' </summary>
    Public OrdCli As String, OrdCod As String
    ''' <summary>
    ''' Sheet column letters for quantity and observations. ImportarExcel reads the observations
    ''' column twice: once as text and once, converted to a decimal, as the line's discount
    ''' percentage.
    ''' </summary>
    Public OrdCan As String, OrdObs As String
    ''' <summary>
    ''' First sheet row to read, counted from 1. The import loop starts at FilaDes - 1 because the
    ''' spreadsheet library indexes cell rows from 0.
    ''' </summary>
    Public FilaDes As Integer
    ''' <summary>
    ''' Point of sale. Zero stops the import before a file is chosen; otherwise it selects the
    ''' booklets for the numbering preview and becomes PtoVta on each invoice.
    ''' </summary>
    Public Boca As Short
    ''' <summary>
    ''' Account type used when ValidarDatos looks clients up; Load turns 0 into 1.
    ''' </summary>
    Public TipoCta As Integer
    Public CtaCaja As String
    ''' <summary>
    ''' Currency written to every invoice header, always with rate 1; Load turns 0 into 1.
    ''' </summary>
    Public Moneda As Integer
    ''' <summary>
    ''' When either flag is 0, ValidarDatos rejects rows whose final price is 0 (SinPrecio) or whose
    ''' commission percentage is 0 (SinComision); any other value lets such rows pass.
    ''' </summary>
    Public SinPrecio As Integer, SinComision As Integer
    ''' <summary>
    ''' Number of the tax record that ValidarDatos loads to decide and compute the perception of
    ''' each row; defaults to 1.
    ''' </summary>
    Public NroPercep As Integer = 1

    Dim Sis As Sistema

    ''' <summary>
    ''' Business helpers built from Ent in Load. GenerarFacturacionMasiva replaces ComproHelper with
    ''' a fresh instance for each invoice, so after a billing run it holds the last invoice's state
    ''' rather than the one read in Load.
    ''' </summary>
    Dim VentasHelper As BE_Ventas.BEVentas
    Dim TesoreriaHelper As BE_Tesoreria.BETesoreria
    Dim ComproHelper As BE_Comprobantes.BEComproCon
    Dim StockHelper As BE_Stock.BEStock
    Dim CuentasHelper As BE_Cuentas.BECuentas
    ''' <summary>
    ''' A single CAE helper is shared by every voucher helper; each new ComproHelper is wired to it
    ''' in both directions (CCon and CAEHelper) before use.
    ''' </summary>
    Dim CAEHelper As BE_Comprobantes.ICAE

    Dim Cliente As CUENTAS
    Dim Articu As ARTICULOS
    Dim OfertaArt As OFERTA
    Dim SubRub As SUBRUBROS_ART
    Dim Moned As MONEDAS
    Dim LisPre As LISTAPRECIOS
    Dim PreXLis As PRECIOS_X_LISTAPRE
    Dim Negoci As NEGOCIACIONES
    Dim MovCon As MOVCONTABLES
    Dim Deposi As DEPOSITOS
    Dim Locali As LOCALIDADES
    Dim RegIngBrutos As REGIBR

    Private MaxLin As Integer
    ''' <summary>
    ''' Voucher setting read in Load. When it is nonzero, each invoice's due date is the emission
    ''' date plus the client's days and the FechaDeVto field is disabled. A value of 1 takes the
    ''' days from NUMER1_ and a value of 2 from NUMER2_.
    ''' </summary>
    Private SumaFecVen As Integer
    ''' <summary>
    ''' Voucher setting converted to Boolean, so any nonzero value turns off the stock check in
    ''' ValidarDatos.
    ''' </summary>
    Private SinCtrlStk As Boolean
    ''' <summary>
    ''' Deposit used for stock lookups. It is 0 when the setting is unset or the deposit does not
    ''' validate, and ControlarStock then uses the user's deposit.
    ''' </summary>
    Private DepositoXDef As Short
    ''' <summary>
    ''' Password needed to accept negative stock. It is loaded only when stock is checked; while it
    ''' is empty, ValidarDatos shows no password prompt.
    ''' </summary>
    Private ClaStkNega As String

    ''' <summary>
    ''' Load sets this to True. While it is True, list and subrubro factors and per-list prices take
    ''' part in ValidarDatos pricing.
    ''' </summary>
    Private Lista As Boolean
    ''' <summary>
    ''' Stock tally for one validation run. Row 1 holds the article code, row 2 the quantity
    ''' accepted so far and row 3 the physical stock, with one column per article.
    ''' </summary>
    Dim mArt(3, 1) As String
    ''' <summary>
    ''' Bare name of the imported file. It is appended to each invoice's observations, passed to
    ''' ControlarFacMasiva, written to the log and shown on the report subtitle.
    ''' </summary>
    Private NombreArch As String
    ''' <summary>
    ''' Valid and rejected row counts from the last ValidarDatos run; they are copied into DP at the
    ''' end of that run.
    ''' </summary>
    Private CantidOk As Integer
    Private CantidErr As Integer
    ''' <summary>
    ''' Imported rows, plus a view of them sorted for billing. GenerarFacturacionMasiva closes an
    ''' invoice whenever NumeroInterno changes, so the sort must keep each account's rows next to
    ''' each other.
    ''' </summary>
    Private dtDatosExcel As DataTable
    Private dvDatosExcel As DataView
    ''' <summary>
    ''' Open cash shift found by the background job started in Load. A value of 0 disables the
    ''' import button; any other value is copied to each invoice's TurnoCaja.
    ''' </summary>
    Private nroTurnoCaja As Integer = 0
    Private dtArticu As DataTable
    Private dtEfe As DataTable


    ''' <summary>
    ''' Becomes True only when GenerarFacturacionMasiva reaches its end without an exception.
    ''' EndAsyncProcess then clears the grid and disables Facturar.
    ''' </summary>
    Private GenOk As Boolean

    ''' <summary>
    ''' String of column letters; the position of a letter within it is the zero-based column index
    ''' used when reading cells.
    ''' </summary>
    Private LetrasCol As String = Environment.Strings.Item(1)
    ''' <summary>
    ''' Collects the events the current invoice's helper raises through HayErrorCAE. It is cleared
    ''' before each invoice and appended to the message shown when that invoice fails to save.
    ''' </summary>
    Private eventos As String = Environment.Strings.Empty

    ''' <summary>
    ''' Runs once when the form loads. The public fields (Compro, Boca, column letters and flags)
    ''' must be set before the form is shown, because this method reads them to build the title,
    ''' defaults and voucher settings.
    ''' </summary>
    Private Sub FrmFacMasiva_Load(sender As Object, e As EventArgs) Handles Me.Load

        Ent.UseCase = UseCase
        Sis = New Sistema(Ent)
        VentasHelper = New BE_Ventas.BEVentas(Ent)
        TesoreriaHelper = New BE_Tesoreria.BETesoreria(Ent)
        ComproHelper = New BE_Comprobantes.BEComproCon(Ent)
        StockHelper = New BE_Stock.BEStock(Ent)
        CuentasHelper = New BE_Cuentas.BECuentas(Ent)
        ' The CAE helper and the voucher helper reference each other; GenerarFacturacionMasiva
        ' repeats this pairing for every new voucher helper.
        CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CCon = ComproHelper}
        ComproHelper.CAEHelper = CAEHelper


        ' Blank column letters fall back to fixed defaults, so ImportarExcel always has a letter
        ' to look up in LetrasCol.
        If FuncionesComunes.Trim(OrdCli) = Environment.Strings.Empty Then
            OrdCli = Environment.Strings.A
        End If

        If FuncionesComunes.Trim(OrdCod) = Environment.Strings.Empty Then
            OrdCod = Environment.Strings.B
        End If

        If FuncionesComunes.Trim(OrdCan) = Environment.Strings.Empty Then
            OrdCan = Environment.Strings.D
        End If

        If FuncionesComunes.Trim(OrdObs) = Environment.Strings.Empty Then
            OrdObs = Environment.Strings.L
        End If

        If TipoCta = 0 Then
            TipoCta = 1
        End If

        If Moneda = 0 Then
            Moneda = 1
        End If

        Text = Environment.Strings.FacturaMasiva & Compro & Environment.Strings.Nro2 & Boca

        ' Codigo must be set before the Compor calls below, because they read settings of this
        ' voucher.
        ComproHelper.Codigo = Compro

        MaxLin = FuncionesComunes.NNInt32(ComproHelper.Compor(Environment.Strings.MaxLin))
        SumaFecVen = FuncionesComunes.NNInt32(ComproHelper.Compor(Environment.Strings.SumaFV))
        ' The setting arrives as an integer and is stored as Boolean, so 1, 2 or any other nonzero
        ' value all turn the check off.
        SinCtrlStk = FuncionesComunes.NNInt32(ComproHelper.Compor(Environment.Strings.SinCtrlStk))

        DepositoXDef = FuncionesComunes.NNInt16(ComproHelper.Compor(Environment.Strings.DepositoXDefecto))

        ' A configured deposit that fails validation is reset to 0, so stock queries fall back to
        ' the user's deposit instead of an unknown one.
        If DepositoXDef <> 0 Then
            Deposi = New DEPOSITOS(Ent)
            Deposi.NUMERO_ = DepositoXDef
            If Not Deposi.Validar Then
                DepositoXDef = 0
            End If
        End If

        ' The negative-stock password is read only when stock is checked and the voucher affects
        ' stock with sign Environment.Strings.RestarTasa. In every other case ClaStkNega stays
        ' empty and ValidarDatos never prompts.
        If Not SinCtrlStk And ComproHelper.AfectaStock And ComproHelper.Com.SIGSTK_ = Environment.Strings.RestarTasa Then
            If Ent.PH.Setear(Environment.Strings.ClaveStockNegativo) Then
                If Ent.PH.TEXTO1_ <> Environment.Strings.Empty Then
                    ClaStkNega = Ent.PH.TEXTO1_
                End If
            End If
        End If

        ' This form always sets the flag, so list factors and per-list prices always apply during
        ' pricing.
        Lista = True

        ' Controls must exist before the background job ends, because EndAsyncProcess disables the
        ' import button when no shift is open.
        ConfigurarControles()

        ' The lookup runs off the UI thread; RunAsyncProcess stores its result in nroTurnoCaja and
        ' EndAsyncProcess reacts to it.
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(Environment.Strings.FP)

    End Sub

    ''' <summary>
    ''' Handler for the voucher helper's HayEvento. Each event appends its code and description to
    ''' eventos, which GenerarFacturacionMasiva adds to the message for an invoice that did not
    ''' save.
    ''' </summary>
    Public Sub HayErrorCAE(cod As String, descri As String)
        eventos &= cod & Environment.Strings.RestarTasa & descri & Environment.Strings.CierraParentesis
    End Sub
    ''' <summary>
    ''' The base class handles the click first. The item's name then selects one of three actions:
    ''' importing a sheet, billing on the worker, or printing the grid.
    ''' </summary>
    Protected Friend Overrides Sub BTOpciones_HizoClick(Elem As BaseForms.DataItem)

        MyBase.BTOpciones_HizoClick(Elem)

        Select Case Elem.Nombre

            Case Environment.Strings.ImpExel

                ImportarExcel()

            Case Environment.Strings.Facturar

                ' Billing is ignored while the worker is busy, so it cannot overlap the shift
                ' lookup or another billing run.
                If Not BW1.IsBusy Then
                    ProgessContinuous = True
                    BW1.RunWorkerAsync(Environment.Strings.FacturarProceso)
                End If


            Case Environment.Strings.Imprimir

                ' Printing requires an import that produced rows; otherwise only a notice is
                ' shown.
                If dtDatosExcel IsNot Nothing AndAlso dtDatosExcel.Rows.Count > 0 Then
                    Imprimir()
                Else
                    FrmBase.MsgBox(Environment.Strings.No_Hay_Datos_Para_Imprimir, MsgBoxStyle.Information)
                End If


        End Select

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The argument given to RunWorkerAsync selects the job: the
    ''' cash-shift lookup started in Load or the billing run started by Facturar.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The worker is stored in Ent so GenerarFacturacionMasiva can report progress through
        ' Ent.Worker.
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, Environment.Strings.E)

        Dim valor = e.Argument.ToString

        Select Case valor

            Case Environment.Strings.FP

                ' The result is only stored here; EndAsyncProcess decides what a 0 means for the
                ' user interface.
                nroTurnoCaja = TesoreriaHelper.ObtenerTurnoCajaAbierta(0, True)

            Case Environment.Strings.FacturarProceso

                GenerarFacturacionMasiva()

        End Select


    End Sub
    ''' <summary>
    ''' Runs after the worker finishes and branches on the job that just ran.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)

        Select Case CurrentAsyncProcess

            Case Environment.Strings.FP

                ' With no open shift the import button is disabled, so nothing can be imported or
                ' billed from this form.
                If nroTurnoCaja = 0 Then

                    FrmBase.MsgBox(Environment.Strings.NoHayTurnoCajaAbierto, MsgBoxStyle.Critical)
                    BTOpciones.Items(Environment.Strings.ImpExel).Control.Enabled = False

                End If


            Case Environment.Strings.FacturarProceso

                ' After a complete run the grid is cleared and Facturar disabled, so the same rows
                ' cannot be billed twice; a run that ended in an exception leaves both unchanged.
                If GenOk Then
                    FrmBase.MsgBox(Environment.Strings.GenerOK, MsgBoxStyle.Information)
                    DG.Limpiar()
                    BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                End If

            Case Environment.Strings.TituloImprimir

        End Select

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Builds the date panel, the grid columns, the numbering panel and the buttons. Grid column
    ''' keys match the dtDatosExcel column names, so binding the table fills them.
    ''' </summary>
    Private Sub ConfigurarControles()

        With FP

            .Columnas = 4
            .PH = Ent.PH
            .Height = 80

            .SinBoton = True

            Dim label3 = Environment.Strings.FechaVto

            ' With per-client due days the field only gets a different label, and it is disabled
            ' below because each invoice computes its own due date.
            If SumaFecVen Then
                label3 = Environment.Strings.FechaVtoCalculada
            End If

            .Items.Add(Environment.Strings.FechaDeEmision, Environment.Strings.Emision, TiposDeControl.tFecha, 0, False, Nothing, Type.GetType(Environment.Strings.TipoFecha))
            .Items.Add(Environment.Strings.FechaDeVto, label3, TiposDeControl.tFecha, 0, False, Nothing, Type.GetType(Environment.Strings.TipoFecha))
            .ReCrearControles()

            .Items.Item(Environment.Strings.FechaDeEmision).Valor() = Ent.FechaServer
            ' Defaults: emission on the server date and due date 30 days later. This field is used
            ' only when SumaFecVen is 0.
            .Items.Item(Environment.Strings.FechaDeVto).Valor() = Ent.FechaServer.AddDays(30)

            If SumaFecVen Then .Items.Item(Environment.Strings.FechaDeVto).Control.Enabled = False

        End With

        With DG

            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(Environment.Strings.NumeroCliente, Environment.Strings.Cliente, 6, Environment.Strings.Empty, Nothing)
            .Items.Add(Environment.Strings.NombreCliente, Environment.Strings.Articulo, 14, Environment.Strings.Empty, Nothing)
            .Items.Add(Environment.Strings.Cantidad, Environment.Strings.TituloCantidad, 6, Environment.Strings.Empty, Nothing)
            .Items.Add(Environment.Strings.Codigo3, Environment.Strings.TituloCodigo, 7, Environment.Strings.Empty, Nothing)
            .Items.Add(Environment.Strings.Descripcion, Environment.Strings.TituloDescripcion, 14, Environment.Strings.Empty, Nothing)
            .Items.Add(Environment.Strings.PrecioUnitario, Environment.Strings.TituloPrecio, 8, Environment.Strings.FormatoNumero, Nothing)
            .Items.Add(Environment.Strings.Observaciones, Environment.Strings.TituloObservaciones, 12, Environment.Strings.Empty, Nothing)
            .Items.Add(Environment.Strings.Valido, Environment.Strings.TituloValido, 4, Environment.Strings.Empty, Nothing).TipoControl = TiposDeControl.tCheck

            .Items.Add(Environment.Strings.MensajeError, Environment.Strings.TituloMensaje, 20, Environment.Strings.Empty, Nothing)

            .Items.Add(Environment.Strings.TotPercepIngBrutos, Environment.Strings.TituloPercepcion, 7, Environment.Strings.FormatoNumero, Nothing)
            ' Hidden columns hold values that ValidarDatos computes and GenerarFacturacionMasiva
            ' reads back from each row when adding lines.
            .Items.Add(Environment.Strings.CUITCliente, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.PorcComision, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.Descuentos, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.MaximaBonificacion, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.PercepECompra, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.PercepECompraIva, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.Categoria, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.NumListaNegoci, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.CostoRepos, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.PorcUtilidad, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.PrecioConIva, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.ImpInterno, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.SubTotal, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True

            .Items.Add(Environment.Strings.SubTotalConIva, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.NumeroLista, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.RegIva, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True


            .Items.Add(Environment.Strings.TasaIva, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.StockReal, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.ArticuloDato2, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.ArticuloDato3, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.Letra, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.DiasVencimiento, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True
            .Items.Add(Environment.Strings.NumeroInterno, Environment.Strings.Empty, TiposDeControl.tTexto, 0, True).Oculto = True

            .Tipo = TiposDeGrillas.tNormal

        End With

        With DP

            .PH = Ent.PH
            .columnas = 5
            .Height = 90

            .items.Add(Environment.Strings.TotalCabeceras, Environment.Strings.TituloTotalCabeceras, TiposDeControl.tTexto, 0, True, Nothing, Type.GetType(Environment.Strings.TipoEntero)).Formato = Environment.Strings.Codigo2
            .items.Add(Environment.Strings.Empty, Environment.Strings.Empty, TiposDeControl.tEspacio, 0, True)

            .items.Add(Environment.Strings.PrimerNumero, Environment.Strings.Numero1, TiposDeControl.tTexto, 0, True)
            .items.Add(Environment.Strings.IntervaloNum1, Environment.Strings.Intervalo1, TiposDeControl.tTexto, 0, True)
            .items.Add(Environment.Strings.CabecerasFactu, Environment.Strings.Facturas1, TiposDeControl.tTexto, 0, True)

            .items.Add(Environment.Strings.TotalCabeceras2, Environment.Strings.TituloTotalCabeceras2, TiposDeControl.tTexto, 0, True, Nothing, Type.GetType(Environment.Strings.TipoEntero)).Formato = Environment.Strings.Codigo2
            .items.Add(Environment.Strings.Empty, Environment.Strings.Empty, TiposDeControl.tEspacio, 0, True)

            .items.Add(Environment.Strings.PrimerNumero2, Environment.Strings.Numero2, TiposDeControl.tTexto, 0, True)
            .items.Add(Environment.Strings.IntervaloNum2, Environment.Strings.Intervalo1, TiposDeControl.tTexto, 0, True)
            .items.Add(Environment.Strings.CabecerasFactu2, Environment.Strings.Facturas1, TiposDeControl.tTexto, 0, True)

            .ReCrearControles()


            ' The numbering preview fields stay hidden until ImportarExcel fills them for an
            ' import that can be billed.
            .Ocultar(.items(Environment.Strings.PrimerNumero), True)
            .Ocultar(.items(Environment.Strings.IntervaloNum1), True)
            .Ocultar(.items(Environment.Strings.CabecerasFactu), True)

            .Ocultar(.items(Environment.Strings.PrimerNumero2), True)
            .Ocultar(.items(Environment.Strings.IntervaloNum2), True)
            .Ocultar(.items(Environment.Strings.CabecerasFactu2), True)

        End With

        With BTGeneral

            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(Environment.Strings.cmdHacerClick, Environment.Strings.Eventos, TiposDeControl.tBoton, 0, True)
            .ReCrearControles()

        End With

        With BTOpciones

            .PH = Ent.PH
            .Items.Clear()
            ' Three actions, dispatched by name in BTOpciones_HizoClick.
            .Items.Add(Environment.Strings.ImpExel, Environment.Strings.Importar, TiposDeControl.tBoton, 0, True).Grupo = Environment.Strings.Principales
            .Items.Add(Environment.Strings.Facturar, Environment.Strings.TituloFacturar, TiposDeControl.tBoton, 0, True).Grupo = Environment.Strings.GrupoFacturar
            .Items.Add(Environment.Strings.Imprimir, Environment.Strings.TituloImprimir, TiposDeControl.tBoton, 0, True)
            .ReCrearControles()

        End With

    End Sub

    ''' <summary>
    ''' Reads the chosen workbook into a new dtDatosExcel, validates and prices it, binds it to the
    ''' grid and, if billing is allowed, shows the number range each booklet will use.
    ''' </summary>
    Private Sub ImportarExcel()

        Try

            ' Booklets are looked up by point of sale, so without one the import stops before any
            ' file is opened.
            If Boca = 0 Then
                FrmBase.MsgBox(Environment.Strings.Punto_de_venta_Error_Talonario, MsgBoxStyle.Exclamation)
                Return
            End If

            Dim filtro = New OpenFileDialog With {.Filter = Environment.Strings.ExcelText, .FilterIndex = 1}

            If filtro.ShowDialog() = DialogResult.OK Then

                Me.Cursor = Cursors.WaitCursor

                Dim libro As Workbook = New Workbook

                NombreArch = filtro.SafeFileName

                libro = Workbook.Load(filtro.FileName)

                ' Each import builds a fresh table, so rows from an earlier file never mix with
                ' this one.
                CrearTablaExcel()


                Dim cells As CellCollection

                Dim colCodCli As Integer = 0
                Dim colCodArt As Integer = 0
                Dim ColCanArt As Integer = 0
                Dim colDesArt As Integer = 0


                ' Each letter's position in LetrasCol becomes a zero-based column index; for
                ' example, a letter at position 3 reads cells in column index 3.
                colCodCli = LetrasCol.LastIndexOf(OrdCli)
                colCodArt = LetrasCol.LastIndexOf(OrdCod)
                ColCanArt = LetrasCol.LastIndexOf(OrdCan)
                colDesArt = LetrasCol.LastIndexOf(OrdObs)

                Dim fils As Long = 0

                Dim cantHojas As Integer = 0

                ' Only the first worksheet is read, from FilaDes through row index 50000. Rows
                ' with an empty client cell are skipped, so blank lines inside the data do not end
                ' the read. The counter fils includes skipped rows.
                For RowInd As Integer = FilaDes - 1 To 50000

                    fils = fils + 1

                    cells = libro.Worksheets(cantHojas).Cells

                    If FuncionesComunes.Trim(FuncionesComunes.NNString(cells(RowInd, colCodCli).Value)) <> Environment.Strings.Empty Then

                        Dim NRow = dtDatosExcel.NewRow

                        NRow(Environment.Strings.NumeroCliente) = FuncionesComunes.NNInt64(FuncionesComunes.Trim(FuncionesComunes.NNString(cells(RowInd, colCodCli).Value)))

                        NRow(Environment.Strings.Codigo3) = FuncionesComunes.Trim(FuncionesComunes.NNString(cells(RowInd, colCodArt).Value))
                        NRow(Environment.Strings.Cantidad) = FuncionesComunes.NNDouble(FuncionesComunes.Trim(FuncionesComunes.NNString(cells(RowInd, ColCanArt).Value)))
                        NRow(Environment.Strings.Observaciones) = FuncionesComunes.Trim(FuncionesComunes.NNString(cells(RowInd, colDesArt).Value))

                        ' The discount is taken from the same cell as the observations, converted
                        ' to a decimal. ValidarDatos later compares it with the allowed bonus.
                        NRow(Environment.Strings.Descuentos) = FuncionesComunes.NNDecimal(FuncionesComunes.Trim(FuncionesComunes.NNString(cells(RowInd, colDesArt).Value)))

                        dtDatosExcel.Rows.Add(NRow)

                    End If

                Next

                ' Validation, sorting and grid binding happen only when at least one row was read;
                ' an empty sheet leaves the grid as it was.
                If dtDatosExcel.Rows.Count > 0 Then

                    ValidarDatos(fils)

                    dvDatosExcel = dtDatosExcel.DefaultView
                    ' Sorting the view groups rows by client, which is how
                    ' GenerarFacturacionMasiva knows where one invoice ends and the next begins.
                    dvDatosExcel.Sort = Environment.Strings.NumeroCliente2

                    With DG
                        .DSource = dtDatosExcel
                        .SetearGrilla()
                    End With

                    ' ValidarDatos disables Facturar for any rejected row, so the numbering
                    ' preview appears only when every row passed.
                    If BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled Then

                        ' Booklets for this voucher and point of sale. The first row fills the
                        ' first group of DP fields and a second row, if present, fills the second
                        ' group.
                        Dim dtTalo = ComproHelper.ConsultarTalonarios(Compro, Environment.Strings.Empty, Boca, 0)

                        If dtTalo IsNot Nothing AndAlso dtTalo.Rows.Count > 0 Then

                            Dim tal = dtTalo.Rows(0)

                            ' GetProximoNro leaves the booklet's next number in
                            ' ComproHelper.Numero, which is read right after.
                            ComproHelper.GetProximoNro(0, FuncionesComunes.NNInt16(tal(Environment.Strings.Codigo2)), False)

                            With DP
                                .items.Item(Environment.Strings.PrimerNumero).CambiarEtiqueta(Environment.Strings.EtiquetaNumero & FuncionesComunes.NNString(tal(Environment.Strings.Letra)))
                                .items.Item(Environment.Strings.PrimerNumero).Valor = ComproHelper.Numero

                                ' Rows are picked with a filter expression built around the
                                ' booklet's letter, so only accounts billed with that letter are
                                ' counted.
                                Dim GenPrim = dtDatosExcel.Select(Environment.Strings.NumCLi1 & FuncionesComunes.NNString(tal(Environment.Strings.Letra)) & Environment.Strings.ComillaComa)

                                If GenPrim.Count > 0 Then
                                    ' One number per invoiced account. Example: next number
                                    ' 120 and 5 accounts give 120 to 124.
                                    Dim cantCab = GenPrim.Select(Function(r) FuncionesComunes.NNInt32(r(Environment.Strings.NumeroInterno))).Distinct().Count()
                                    .items.Item(Environment.Strings.IntervaloNum1).Valor = cantCab + ComproHelper.Numero - 1
                                    .items.Item(Environment.Strings.CabecerasFactu).Valor = cantCab
                                Else
                                    .items.Item(Environment.Strings.PrimerNumero).Valor = 0
                                    .items.Item(Environment.Strings.IntervaloNum1).Valor = 0
                                    .items.Item(Environment.Strings.CabecerasFactu).Valor = 0
                                End If

                                ' A second booklet is handled exactly like the first, using the
                                ' same numbering formula.
                                If dtTalo.Rows.Count > 1 Then

                                    tal = dtTalo.Rows(1)
                                    ComproHelper.GetProximoNro(0, FuncionesComunes.NNInt16(tal(Environment.Strings.Codigo2)), False)

                                    .items.Item(Environment.Strings.PrimerNumero2).CambiarEtiqueta(Environment.Strings.EtiquetaNumero & FuncionesComunes.NNString(tal(Environment.Strings.Letra)))
                                    .items.Item(Environment.Strings.PrimerNumero2).Valor = ComproHelper.Numero

                                    Dim GenPrim2 = dtDatosExcel.Select(Environment.Strings.NumCLi1 & FuncionesComunes.NNString(tal(Environment.Strings.Letra)) & Environment.Strings.ComillaComa)
                                    If GenPrim2.Count > 0 Then
                                        Dim cantCab2 = GenPrim2.Select(Function(r) FuncionesComunes.NNInt32(r(Environment.Strings.NumeroInterno))).Distinct().Count()
                                        .items.Item(Environment.Strings.IntervaloNum2).Valor = cantCab2 + ComproHelper.Numero - 1
                                        .items.Item(Environment.Strings.CabecerasFactu2).Valor = cantCab2
                                    Else
                                        .items.Item(Environment.Strings.PrimerNumero2).Valor = 0
                                        .items.Item(Environment.Strings.IntervaloNum2).Valor = 0
                                        .items.Item(Environment.Strings.CabecerasFactu2).Valor = 0
                                    End If

                                End If


                                ' Both groups are shown after the calculation, including the
                                ' second group when there is no second booklet.
                                .Ocultar(.items(Environment.Strings.PrimerNumero), False)
                                .Ocultar(.items(Environment.Strings.IntervaloNum1), False)
                                .Ocultar(.items(Environment.Strings.CabecerasFactu), False)

                                .Ocultar(.items(Environment.Strings.PrimerNumero2), False)
                                .Ocultar(.items(Environment.Strings.IntervaloNum2), False)
                                .Ocultar(.items(Environment.Strings.CabecerasFactu2), False)


                            End With

                        Else

                            ' Without a booklet no number can be assigned, so both the billing and
                            ' the import buttons are hidden.
                            FrmBase.MsgBox(Environment.Strings.Alert_No_Talonario_Para_Facturacio, MsgBoxStyle.Critical)
                            BTOpciones.Items(Environment.Strings.Facturar).Control.Visible = False
                            BTOpciones.Items(Environment.Strings.ImpExel).Control.Visible = False

                        End If

                    End If

                End If

                Me.Cursor = Cursors.Default

            End If

        Catch ex As Exception

            ' Any failure while reading or validating restores both cursors before the error
            ' message is shown.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Me.Cursor = Cursors.Default

            FrmBase.MsgBox(Environment.Strings.Error_Al_Generar_Importacio & ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker. It walks dvDatosExcel in sort order, adds each row as an article line to
    ''' the open invoice, and saves that invoice when NumeroInterno changes and at the last row.
    ''' Every branch of ValidarDatos that clears Valido also disables Facturar, so this loop bills
    ''' all rows without filtering them.
    ''' </summary>
    Private Sub GenerarFacturacionMasiva()

        ' Cleared first, so an early return or an exception leaves GenOk False and EndAsyncProcess
        ' keeps the grid and its rows.
        GenOk = False

        Try

            If dtDatosExcel Is Nothing OrElse dtDatosExcel.Rows.Count = 0 Then
                FrmBase.MsgBox(Environment.Strings.No_Hay_Datos_Para_Generar_Facturas, MsgBoxStyle.Information)
                Return
            End If

            ' A filter over the imported rows must match at least one row, or billing stops with a
            ' notice.
            If dtDatosExcel.Select(Environment.Strings.ControlHayCliSinNom).Count <= 0 Then
                FrmBase.MsgBox(Environment.Strings.No_Hay_Datos_OK_Para_Generar_Facturas, MsgBoxStyle.Information)
                Return
            End If

            Dim dtControl As DataTable

            ' Checks the file name against earlier bulk runs. If any row comes back, its values
            ' are shown and the user must answer Yes to continue.
            dtControl = ComproHelper.ControlarFacMasiva(UseCase, NombreArch)
            Dim control As DataRow

            If dtControl IsNot Nothing AndAlso dtControl.Rows.Count > 0 Then

                control = dtControl.Rows(0)

                If FrmBase.MsgBox(Environment.Strings.ControlarComprobaEI & NombreArch & Environment.Strings.ComcontErrConAfip & FuncionesComunes.NNString(control(Environment.Strings.ErrorAfip)) & Environment.Strings.ComprobachaColClie & FuncionesComunes.NNString(control(Environment.Strings.ClienteControl)) & Environment.Strings.ComprochaColNumeinte & FuncionesComunes.NNString(control(Environment.Strings.NumInternoControl)) & Environment.Strings.CierreControl, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                    Return
                End If

            End If

            Dim nroCteCte As Integer = 0
            ' The first row of the sorted view opens the first invoice; its account, letter and
            ' due days set up the header.
            Dim actualCtacte As Integer = FuncionesComunes.NNInt32(dvDatosExcel.Item(0)(Environment.Strings.NumeroInterno))
            ' A new helper for each invoice keeps the lines and totals of one account out of the
            ' next.
            ComproHelper = New BE_Comprobantes.BEComproCon(Ent)

            ' Removing the handler before adding it leaves exactly one HayErrorCAE subscription on
            ' this helper.
            RemoveHandler ComproHelper.HayEvento, AddressOf HayErrorCAE
            AddHandler ComproHelper.HayEvento, AddressOf HayErrorCAE

            ' Cleared so that a failure message lists only the events of this invoice.
            eventos = Environment.Strings.Empty

            With ComproHelper

                .Codigo = Compro
                .UseCase = Environment.Strings.ComproConsAsiento & Compro
                .NroCtaCte = actualCtacte
                .Letra = FuncionesComunes.NNString(dvDatosExcel.Item(0)(Environment.Strings.Letra))
                .PtoVta = Boca
                ' The emission date comes from the panel. With SumaFecVen set, the due date is
                ' emission plus the row's DiasVencimiento (for example, 30 days give emission +
                ' 30); otherwise it is the panel's due date.
                .Cab.FECHA_ = FP.Items(Environment.Strings.FechaDeEmision).ValDateTime

                If SumaFecVen Then
                    .Cab.FECVEN_ = .Cab.FECHA_.AddDays(FuncionesComunes.NNInt32(dvDatosExcel.Item(0)(Environment.Strings.DiasVencimiento)))
                Else
                    .Cab.FECVEN_ = FP.Items(Environment.Strings.FechaDeVto).ValDateTime
                End If

                ' Payment form is 1 when the due date is on or before emission, otherwise 2. For
                ' example, emission and due date on the same day give 1, and form 1 later adds a
                ' cash entry for the whole total.
                .Cab.FORPAG_ = FuncionesComunes.NNInt16(FuncionesComunes.IIf(.Cab.FECHA_ >= .Cab.FECVEN_, 1, 2))

                .TurnoCaja = nroTurnoCaja

                .Cab.MONEDA_ = FuncionesComunes.NNInt16(Moneda)
                .Cab.TASA_ = 1

            End With

            CAEHelper.CCon = ComproHelper
            ComproHelper.CAEHelper = CAEHelper

            ' The fiscal driver is set after the helper is fully configured, once for each
            ' invoice.
            ControladorFiscal.SetDriverFiscal(ComproHelper)

            For inda = 0 To dvDatosExcel.Count - 1

                ' Progress is the share of rows processed, at least 1; for example, 11 rows at
                ' index 5 give 100 / 10 * 5 = 50.
                Dim Porc = FuncionesComunes.NNInt32(100 / (dvDatosExcel.Count - 1) * inda)
                If Porc < 1 Then
                    Porc = 1
                End If

                Ent.Worker.ReportProgress(Porc, Environment.Strings.GeneFacItems)

                Dim rowView As DataRowView = dvDatosExcel.Item(inda)

                ' A change of account closes the open invoice before this row is added to a new
                ' one.
                If actualCtacte <> FuncionesComunes.NNInt32(rowView(Environment.Strings.NumeroInterno)) Then

                    ' Totals must be computed before the cash entry, because AddEfe takes
                    ' Cab.TOTAL_.
                    ComproHelper.CalcTot()

                    If ComproHelper.Cab.FORPAG_ = 1 Then
                        ComproHelper.AddEfe(Environment.Strings.Empty, ComproHelper.Cab.TOTAL_, 1, 1, 0, ComproHelper.TurnoCaja, Environment.Strings.Empty)
                    End If

                    Dim emission As String = Environment.Strings.Empty
                    ' Grabar returns the new voucher number, or 0 or less on failure with the
                    ' reason in emission. A failure is shown together with the collected events,
                    ' and billing continues with the next account.
                    nroCteCte = ComproHelper.Grabar(emission)

                    If nroCteCte > 0 Then

                        ' Only vouchers set to print that are not fiscal are printed here.
                        If ComproHelper.SeImprime And Not ComproHelper.EsFiscal Then

                            ' Printing goes ahead unless the user is asked and declines.
                            Dim res As Integer = MsgBoxResult.Yes

                            If ComproHelper.PreguntaSiImprime Then
                                res = FrmBase.MsgBox(Environment.Strings.ImprimeComprobant, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                            End If

                            ' Printing also needs a report layout. With preview the user sees it
                            ' on screen; otherwise it goes to the booklet's port with the
                            ' booklet's copy count.
                            If res = MsgBoxResult.Yes And ComproHelper.Reporte <> Environment.Strings.Empty Then

                                Dim IntelliReporte As New BaseForms.IntelliReport With {.PH = Ent.PH}

                                IntelliReporte.Rep.LoadFromString(ComproHelper.Reporte)

                                IntelliReporte.Ds = Sis.GetReportData(nroCteCte, ComproHelper.Estilo, Environment.Strings.TablaComprobantes, ComproHelper.Tipo, Environment.Strings.Empty)

                                If ComproHelper.ConVistaPrevia Then
                                    IntelliReporte.Preview(False)
                                Else
                                    IntelliReporte.Print(ComproHelper.Tal.PUERTO_, ComproHelper.Tal.COPIAS_, False)
                                End If

                            End If

                        End If

                    Else

                        FrmBase.MsgBox(Environment.Strings.NOGeneroFatura & ComproHelper.Cta.NOMBRE_ & Environment.Strings.CierraParentesis & emission & Environment.Strings.CierraParentesis & eventos, MsgBoxStyle.Information)

                    End If

                    ' The new invoice is built like the first one, but its account, letter and due
                    ' days come from the current row.
                    actualCtacte = FuncionesComunes.NNInt32(rowView(Environment.Strings.NumeroInterno))

                    nroCteCte = 0

                    actualCtacte = FuncionesComunes.NNInt32(rowView(Environment.Strings.NumeroInterno))

                    ComproHelper = New BE_Comprobantes.BEComproCon(Ent)

                    RemoveHandler ComproHelper.HayEvento, AddressOf HayErrorCAE
                    AddHandler ComproHelper.HayEvento, AddressOf HayErrorCAE

                    eventos = Environment.Strings.Empty

                    With ComproHelper

                        .Codigo = Compro
                        .UseCase = Environment.Strings.ComproConsAsiento & Compro
                        .NroCtaCte = actualCtacte
                        .Letra = FuncionesComunes.NNString(rowView(Environment.Strings.Letra))
                        .PtoVta = Boca
                        .Cab.FECHA_ = FP.Items(Environment.Strings.FechaDeEmision).ValDateTime

                        If SumaFecVen Then
                            .Cab.FECVEN_ = .Cab.FECHA_.AddDays(FuncionesComunes.NNInt32(rowView(Environment.Strings.DiasVencimiento)))
                        Else
                            .Cab.FECVEN_ = FP.Items(Environment.Strings.FechaDeVto).ValDateTime
                        End If

                        .Cab.FORPAG_ = FuncionesComunes.NNInt16(FuncionesComunes.IIf(.Cab.FECHA_ >= .Cab.FECVEN_, 1, 2))

                        .TurnoCaja = nroTurnoCaja

                        .Cab.MONEDA_ = FuncionesComunes.NNInt16(Moneda)
                        .Cab.TASA_ = 1

                    End With

                    CAEHelper.CCon = ComproHelper
                    ComproHelper.CAEHelper = CAEHelper

                    ControladorFiscal.SetDriverFiscal(ComproHelper)

                End If

                With ComproHelper

                    ' Price list and article come from the validated row. If SetArticulo rejects
                    ' the line, the exception ends the whole run and GenOk stays False.
                    .LIS.NUMERO_ = FuncionesComunes.NNInt16(rowView(Environment.Strings.NumeroLista))
                    .Cab.LISPRE_ = FuncionesComunes.NNInt16(rowView(Environment.Strings.NumeroLista))
                    .StockHelper.Art.CODIGO_ = FuncionesComunes.NNString(rowView(Environment.Strings.Codigo3))
                    .StockHelper.Art.Validar()
                    ' Each line overwrites the header observations, so the saved invoice keeps the
                    ' last line's text followed by the file name.
                    .Cab.OBSERV_ = FuncionesComunes.NNString(rowView(Environment.Strings.Observaciones)) & Environment.Strings.MasivaComa & NombreArch


                    ' AddArt receives the quantity, price, IVA rate, discount, internal tax, list,
                    ' commission and maximum bonus that ValidarDatos stored in the row.
                    Dim Fa As DataRow = .AddArt(.StockHelper.Art.CODIGO_, FuncionesComunes.NNDecimal(rowView(Environment.Strings.Cantidad)), FuncionesComunes.NNDecimal(rowView(Environment.Strings.PrecioUnitario)), FuncionesComunes.NNDecimal(rowView(Environment.Strings.TasaIva)), FuncionesComunes.NNDecimal(rowView(Environment.Strings.Descuentos)), .StockHelper.Art.DESCRI_, FuncionesComunes.NNDecimal(rowView(Environment.Strings.ImpInterno)), .StockHelper.Art.UNIDAD_, 0, 0, Environment.Strings.Empty, 0, Environment.Strings.Empty, FuncionesComunes.NNInt16(rowView(Environment.Strings.NumeroLista)), FuncionesComunes.NNDecimal(rowView(Environment.Strings.PorcComision)), FuncionesComunes.NNDecimal(rowView(Environment.Strings.MaximaBonificacion)), .StockHelper.Art.TIPPRO_, 0, False, 0, 0, 1, Environment.Strings.Empty)

                    If Not .SetArticulo(Fa) Then
                        Throw New Exception(Environment.Strings.NoArticulo & .StockHelper.Art.CODIGO_)
                    End If

                    ' Both legend fields receive the row's discount, the first as a number and the
                    ' second as text.
                    Fa.Item(Environment.Strings.Leyenda) = FuncionesComunes.NNDecimal(rowView(Environment.Strings.Descuentos))
                    Fa.Item(Environment.Strings.Leyenda2) = FuncionesComunes.NNDecimal(rowView(Environment.Strings.Descuentos)).ToString

                    ' The line subtotal is computed as soon as the line is added, so the next
                    ' CalcTot includes it.
                    .CalcSubTot(Fa)

                End With

                ' The last row closes the open invoice, because no later change of account will.
                If inda = dvDatosExcel.Count - 1 Then 'ultima linea de comprobante grabo

                    ComproHelper.CalcTot()

                    If ComproHelper.Cab.FORPAG_ = 1 Then
                        ComproHelper.AddEfe(Environment.Strings.Empty, ComproHelper.Cab.TOTAL_, 1, 1, 0, ComproHelper.TurnoCaja, Environment.Strings.Empty)
                    End If

                    Dim emission As String = Environment.Strings.Empty
                    nroCteCte = ComproHelper.Grabar(emission)

                    If nroCteCte > 0 Then

                        If ComproHelper.SeImprime And Not ComproHelper.EsFiscal Then

                            Dim res As Integer = MsgBoxResult.Yes

                            If ComproHelper.PreguntaSiImprime Then
                                res = FrmBase.MsgBox(Environment.Strings.ImprimeComprobant, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                            End If

                            If res = MsgBoxResult.Yes And ComproHelper.Reporte <> Environment.Strings.Empty Then

                                Dim IntelliReporte As New BaseForms.IntelliReport With {.PH = Ent.PH}

                                IntelliReporte.Rep.LoadFromString(ComproHelper.Reporte)

                                IntelliReporte.Ds = Sis.GetReportData(nroCteCte, ComproHelper.Estilo, Environment.Strings.TablaComprobantes, ComproHelper.Tipo, Environment.Strings.Empty)

                                If ComproHelper.ConVistaPrevia Then
                                    IntelliReporte.Preview(False)
                                Else
                                    IntelliReporte.Print(ComproHelper.Tal.PUERTO_, ComproHelper.Tal.COPIAS_, False)
                                End If

                            End If

                        End If

                    Else

                        FrmBase.MsgBox(Environment.Strings.NOGeneroFatura & ComproHelper.Cta.NOMBRE_ & Environment.Strings.CierraParentesis & emission & Environment.Strings.CierraParentesis & eventos, MsgBoxStyle.Information)

                    End If

                End If

            Next

            ' The run is logged under the file name only when the loop finishes, and then GenOk is
            ' set.
            Ent.GrabarLog(UseCase, NombreArch, 0, Environment.Strings.Empty)

            GenOk = True

        Catch ex As Exception

            ' An exception without an inner cause shows a short message with its text; any other
            ' goes to the shared exception handler.
            If ex.InnerException Is Nothing Then
                FrmBase.MsgBox(Environment.Strings.Proceso_Finalizado_Con_Errores & ex.Message, MsgBoxStyle.Information)
            Else
                Excepciones.ProcesarExcepciones(ex, Environment.Strings.Empty, Environment.Strings.Empty, Nothing)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Previews a portrait report of the grid's current table with a subset of its columns. The
    ''' report carries the company logo, the voucher and point of sale in the title, the file name
    ''' as subtitle and the number of imported rows as total.
    ''' </summary>
    Private Sub Imprimir()

        Try

            With FastReportes1

                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(Environment.Strings.NumeroCliente, Environment.Strings.ClienteReporte, 10, Environment.Strings.Empty, Nothing)
                .Items.Add(Environment.Strings.NombreCliente, Environment.Strings.Articulo, 14, Environment.Strings.Empty, Nothing)
                .Items.Add(Environment.Strings.Cantidad, Environment.Strings.TituloCantidadReporte, 10, Environment.Strings.Empty, Nothing)
                .Items.Add(Environment.Strings.Codigo3, Environment.Strings.TituloCodigo, 10, Environment.Strings.Empty, Nothing)
                .Items.Add(Environment.Strings.Descripcion, Environment.Strings.TituloDescripcion, 18, Environment.Strings.Empty, Nothing)
                .Items.Add(Environment.Strings.PrecioUnitario, Environment.Strings.TituloPrecio, 10, Environment.Strings.FormatoNumero, Nothing)
                .Items.Add(Environment.Strings.Observaciones, Environment.Strings.TituloObservaciones, 14, Environment.Strings.Empty, Nothing)
                .Items.Add(Environment.Strings.MensajeError, Environment.Strings.TituloMensaje, 14, Environment.Strings.Empty, Nothing)

                .dv = DG.GetDataTable.DefaultView

                .Imagen = FuncionesFront.ByteToImage(Ent.Logo)

                .Titulo = Environment.Strings.FacturasMasivas & Compro & Environment.Strings.Nro2 & Boca
                .Subtitulo = Environment.Strings.Planilla & NombreArch
                .Fecha = Environment.Strings.Fecha & System.DateTime.Now.ToShortDateString()
                ' The total counts every imported row, valid or not.
                .Total = Environment.Strings.TotalItems & FuncionesComunes.NNString(dtDatosExcel.Rows.Count)
                .PieDePagina = Ent.Empresa.NOMBRE_ & Environment.Strings.PieDePagina & Ent.Usuario.NOMBRE_

                .FontSize = 8
                .Apaisada = False

                .PreView()

            End With

        Catch ex As Exception
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub
    ''' <summary>
    ''' Defines every column that import, validation, grid and billing read or write. Rows are
    ''' indexed by these names throughout the form, so renaming one requires the same change in each
    ''' of those methods.
    ''' </summary>
    Private Sub CrearTablaExcel()

        dtDatosExcel = New DataTable

        ' Add Columns to the DataTable.
        dtDatosExcel.Columns.Add(Environment.Strings.NumeroCliente, Type.GetType(Environment.Strings.System_Int32))
        dtDatosExcel.Columns.Add(Environment.Strings.NombreCliente, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.CUITCliente, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.Cantidad, Type.GetType(Environment.Strings.System_Double))
        dtDatosExcel.Columns.Add(Environment.Strings.Codigo3, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.Descripcion, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.PrecioUnitario, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.PorcComision, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.Descuentos, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.MaximaBonificacion, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.Observaciones, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.Valido, Type.GetType(Environment.Strings.TipoEntero))
        dtDatosExcel.Columns.Add(Environment.Strings.MensajeError, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.Categoria, Type.GetType(Environment.Strings.TipoEnteroCorto))
        dtDatosExcel.Columns.Add(Environment.Strings.RegIva, Type.GetType(Environment.Strings.TipoEnteroCorto))
        dtDatosExcel.Columns.Add(Environment.Strings.TasaIva, Type.GetType(Environment.Strings.TipoDoble))
        dtDatosExcel.Columns.Add(Environment.Strings.StockReal, Type.GetType(Environment.Strings.TipoEnteroCorto))
        dtDatosExcel.Columns.Add(Environment.Strings.ArticuloDato2, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.ArticuloDato3, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.Letra, Type.GetType(Environment.Strings.System_String))
        dtDatosExcel.Columns.Add(Environment.Strings.DiasVencimiento, Type.GetType(Environment.Strings.TipoEntero))
        dtDatosExcel.Columns.Add(Environment.Strings.NumeroLista, Type.GetType(Environment.Strings.TipoEnteroCorto))
        dtDatosExcel.Columns.Add(Environment.Strings.NumListaNegoci, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.CostoRepos, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.PorcUtilidad, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.PrecioConIva, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.ImpInterno, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.SubTotal, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.SubTotalConIva, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.NumeroInterno, Type.GetType(Environment.Strings.TipoEntero))
        dtDatosExcel.Columns.Add(Environment.Strings.PercepECompra, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.PercepECompraIva, Type.GetType(Environment.Strings.System_Decimal))
        dtDatosExcel.Columns.Add(Environment.Strings.TotPercepIngBrutos, Type.GetType(Environment.Strings.System_Decimal))


    End Sub

    ''' <summary>
    ''' Checks and prices every imported row. It resolves the client and the article, checks
    ''' quantity, stock, price list, bonus, price and commission, then computes the unit price with
    ''' and without IVA, internal tax, subtotals and perception. Each row ends with Valido 1 or 0
    ''' and a message.
    ''' </summary>
    Private Sub ValidarDatos(ByVal CantFinal As Long)

        Dim dtTemp = New DataTable
        Dim LetImp As New LETRAS(Ent)

        Dim clavestkneg = ClaStkNega

        Dim prec As Decimal = 0.0
        CantidOk = 0
        CantidErr = 0

        ' mArt shrinks back to columns 0 and 1, keeping what they held, before the stock tally for
        ' this run starts.
        ReDim Preserve mArt(3, 1)

        ' Enabled here and disabled by any rejected row, so after the loop it reflects the whole
        ' file.
        BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = True

        Try

            For Each row As DataRow In dtDatosExcel.Rows

                '''''''''''''''''''''''''''
                'DETALLE
                '''''''''''''''''''''''''''

                row(Environment.Strings.Valido) = 1

                ' The client is looked up by account type and the sheet's number. Without a match
                ' NUMINT_ is 0 before Validar, so the client is validated with that value.
                Cliente = New CUENTAS(Ent)
                Cliente.Consultar(dtTemp, Environment.Strings.TIPO & TipoCta & Environment.Strings.AndNumInt & FuncionesComunes.NNInt32(row(Environment.Strings.NumeroCliente)))

                If dtTemp.Rows.Count > 0 Then
                    Cliente.NUMINT_ = FuncionesComunes.NNInt32(dtTemp.Rows(0)(Environment.Strings.NumeroCliente))
                Else
                    Cliente.NUMINT_ = 0
                End If

                If Cliente.Validar Then

                    row(Environment.Strings.NumeroInterno) = Cliente.NUMINT_
                    row(Environment.Strings.NombreCliente) = Cliente.NOMBRE_
                    row(Environment.Strings.CUITCliente) = Cliente.CUIT_
                    row(Environment.Strings.Categoria) = Cliente.CATEGO_
                    row(Environment.Strings.RegIva) = Cliente.REGIVA_

                    Dim letraTest As String = Environment.Strings.Empty

                    ' When the voucher has no fixed letter, the letter comes from the company's
                    ' and the client's IVA regimes; a client regime of 0 leaves it empty.
                    If FuncionesComunes.Trim(ComproHelper.Com.LETRA_) = Environment.Strings.Empty Then

                        Dim reg As Integer = FuncionesComunes.NNInt32(row(Environment.Strings.RegIva))

                        If reg > 0 Then letraTest = ComproHelper.ConsultarLetra(Ent.Empresa.REGIVA_, reg)

                    Else

                        letraTest = FuncionesComunes.Trim(ComproHelper.Letra)

                    End If

                    row(Environment.Strings.Letra) = letraTest

                    ' Due days are copied only for the two known SumaFecVen values; any other
                    ' value leaves the column empty.
                    If SumaFecVen = 1 Then row(Environment.Strings.DiasVencimiento) = Cliente.NUMER1_
                    If SumaFecVen = 2 Then row(Environment.Strings.DiasVencimiento) = Cliente.NUMER2_
                Else

                    BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                    row(Environment.Strings.NombreCliente) = Environment.Strings.Invalido
                    row(Environment.Strings.CUITCliente) = Environment.Strings.NumeroCero
                    row(Environment.Strings.Categoria) = 0
                    row(Environment.Strings.MensajeError) = Environment.Strings.ErrorCliente
                    row(Environment.Strings.RegIva) = 0
                    row(Environment.Strings.Valido) = 0

                End If

                ' The article is resolved from the sheet's code. A valid one supplies description,
                ' IVA rate and the stock columns returned by ConsultarArticuloFacMasiva.
                Articu = New ARTICULOS(Ent) With {.CODIGO_ = FuncionesComunes.NNString(row(Environment.Strings.Codigo3))}

                If Articu.Validar Then

                    row(Environment.Strings.Descripcion) = Articu.DESCRI_
                    row(Environment.Strings.TasaIva) = Articu.IVA_

                    dtArticu = StockHelper.ConsultarArticuloFacMasiva(Articu.CODIGO_)

                    If dtArticu.Rows.Count > 0 Then
                        row(Environment.Strings.StockReal) = dtArticu.Rows(0)(Environment.Strings.StockReal)
                        row(Environment.Strings.ArticuloDato2) = dtArticu.Rows(0)(Environment.Strings.ArticuloDato2)
                        row(Environment.Strings.ArticuloDato3) = dtArticu.Rows(0)(Environment.Strings.ArticuloDato3)
                    End If

                Else

                    BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                    row(Environment.Strings.Descripcion) = Environment.Strings.Invalido
                    row(Environment.Strings.MensajeError) = Environment.Strings.DescUnidad
                    row(Environment.Strings.TasaIva) = 0
                    row(Environment.Strings.Valido) = 0

                End If

                ' A zero or negative quantity rejects the row even when client and article are
                ' valid.
                If FuncionesComunes.NNDouble(row(Environment.Strings.Cantidad)) <= 0 Then
                    BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                    row(Environment.Strings.Descripcion) = Environment.Strings.Invalido
                    row(Environment.Strings.MensajeError) = Environment.Strings.CantInvalid
                    row(Environment.Strings.Valido) = 0
                End If


                'VALIDAR STOCK
                If FuncionesComunes.NNInt32(row(Environment.Strings.Valido)) = 1 Then

                    ' Stock is checked only for rows still valid, when the check is on and the
                    ' voucher affects stock with sign Environment.Strings.RestarTasa.
                    If Not SinCtrlStk And ComproHelper.Com.AFESTK_ And ComproHelper.Com.SIGSTK_ = Environment.Strings.RestarTasa Then


                        ' A negative result means this row, together with earlier rows of the same
                        ' article, exceeds stock. The row stays valid unless the password dialog
                        ' below is not confirmed.
                        If ControlarStock(Articu.CODIGO_, FuncionesComunes.NNDouble(row(Environment.Strings.Cantidad))) < 0.00 Then

                            row(Environment.Strings.MensajeError) = Environment.Strings.StockNegativo

                            ' The password is asked at most once per run, because clavestkneg is
                            ' cleared first; later rows with negative stock only get the message.
                            If clavestkneg <> Environment.Strings.Empty Then

                                clavestkneg = Environment.Strings.Empty

                                FrmBase.MsgBox(Environment.Strings.ComproStNeg, MsgBoxStyle.Exclamation)

                                Dim frm As FrmPideClave

                                frm = New FrmPideClave With {.Password = ClaStkNega}
                                frm.Mostrar(Environment.Strings.Empty)

                                If frm.DialogResult <> DialogResult.OK Then
                                    FrmBase.MsgBox(Environment.Strings.AnaconeEnvioOragr, MsgBoxStyle.Exclamation)
                                    BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                                    row(Environment.Strings.Valido) = 0
                                End If

                            End If

                        End If

                    End If

                End If

                ' The price list is chosen by the client's category and is filled for every row,
                ' valid or not.
                row(Environment.Strings.NumeroLista) = ComproHelper.ConsultarListaPrecios(FuncionesComunes.NNInt32(row(Environment.Strings.Categoria)))

                If FuncionesComunes.NNInt32(row(Environment.Strings.Valido)) = 1 Then

                    ' '' ''''''''''''''''''
                    ' '' ''Consulto Ofertas
                    ' '' ''''''''''''''''''
                    Dim dtOf As DataTable
                    ' When exactly one offer row exists, its cost replaces the article's cost and
                    ' list price before list factors apply.
                    dtOf = StockHelper.ConsultarOferta(Articu.CODIGO_, Nothing)

                    If dtOf.Rows.Count = 1 Then

                        Dim dr As DataRow = dtOf.Rows(0)

                        ' For a voucher of type Etvcliente, cost 100 with PORUTI_ 20 gives PRELIS_
                        ' 120. For any other type with BONIFI_ 10, the cost becomes 90 and PRELIS_
                        ' becomes 100 * (1 + 0.2 * 0.9) = 118.
                        If ComproHelper.Tipo = FuncionesComunes.ETipo.Etvcliente Then
                            Articu.COSREP_ = FuncionesComunes.NNDecimal(dr(Environment.Strings.CostoRepos))
                            Articu.PRELIS_ = FuncionesComunes.NNDecimal(dr(Environment.Strings.CostoRepos)) * (1 + (Articu.PORUTI_ / 100))
                        Else
                            Articu.COSREP_ = FuncionesComunes.NNDecimal(dr(Environment.Strings.CostoRepos)) * (1 - (Articu.BONIFI_ / 100))
                            Articu.PRELIS_ = FuncionesComunes.NNDecimal(dr(Environment.Strings.CostoRepos)) * (1 + (Articu.PORUTI_ / 100) * (1 - (Articu.BONIFI_ / 100)))
                        End If

                    End If

                    SubRub = New SUBRUBROS_ART(Ent) With {.NUMERO_ = Articu.SUBRUB_}

                    If Not SubRub.Validar() Then FrmBase.MsgBox(Environment.Strings.NoExisteSubRu, MsgBoxStyle.Critical)

                    Dim factorCambio As Decimal = 1.0
                    ' Articles priced in another currency are converted to currency 1 with the
                    ' current rate; currency 1 keeps a factor of 1.
                    If Articu.MONEDA_ <> 1 Then
                        factorCambio = TesoreriaHelper.ObtenerTasa(Articu.MONEDA_, 1, FuncionesComunes.Now())
                    End If

                    LisPre = New LISTAPRECIOS(Ent) With {.NUMERO_ = FuncionesComunes.NNInt16(row(Environment.Strings.NumeroLista))}

                    ' An invalid price list marks the row invalid, blocks Facturar and moves on
                    ' to the next row.
                    If Not LisPre.Validar() Then
                        FrmBase.MsgBox(Environment.Strings.NoExisteLiPreci, MsgBoxStyle.Critical)
                        BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                        row(Environment.Strings.MensajeError) = Environment.Strings.NoExisteLiPreci
                        row(Environment.Strings.Valido) = 0
                        CantidErr += 1
                        Continue For
                    End If


                    prec = Articu.PRELIS_ * factorCambio
                    ' The list factor always applies (Lista is True), and the subrubro factor also
                    ' applies when the list has FACSUB_. For example, PRELIS_ 120 at rate 1, list
                    ' factor 1.1 and subrubro factor 0.9 give 118.8, rounded to 4 places.
                    prec = Math.Round(prec * FuncionesComunes.NNDecimal(FuncionesComunes.IIf(Lista, LisPre.FACTOR_, 1)) * FuncionesComunes.NNDecimal(FuncionesComunes.IIf(Lista And LisPre.FACSUB_, SubRub.FACTOR_, 1)), 4)

                    row(Environment.Strings.NumListaNegoci) = 0

                    'BUSCAR NEGOCIACIONES SI HAY BONIFICACION O COMISION
                    Negoci = New NEGOCIACIONES(Ent)
                    ' A current negotiation replaces the computed price and supplies the
                    ' commission, the maximum bonus and its number.
                    Negoci = StockHelper.ObtenerNegociacionVigente(0, Articu.CODIGO_, False)

                    If Negoci IsNot Nothing Then

                        prec = Math.Round(Negoci.PRECIO_ * factorCambio, 4)
                        row(Environment.Strings.PorcComision) = Negoci.COMISI_
                        row(Environment.Strings.MaximaBonificacion) = Negoci.MAXBON_
                        row(Environment.Strings.NumListaNegoci) = Negoci.NUMERO_

                    End If


                    ' A discount from the sheet is compared with the bonus allowed by the list or,
                    ' with a negotiation, by that negotiation. A discount above that limit rejects
                    ' the row and is reset to 0.
                    If FuncionesComunes.NNDecimal(row(Environment.Strings.Descuentos)) > 0 Then

                        Dim bon As Decimal = 0.0

                        If FuncionesComunes.NNInt32(row(Environment.Strings.NumListaNegoci)) = 0 Then

                            bon = StockHelper.ConsultarBonificacion(Articu.CODIGO_, LisPre.NUMERO_, 0)

                        Else

                            bon = StockHelper.ConsultarBonificacion(Environment.Strings.Empty, 0, FuncionesComunes.NNInt32(row(Environment.Strings.NumListaNegoci)))

                        End If

                        row(Environment.Strings.MaximaBonificacion) = bon

                        If bon < FuncionesComunes.NNDecimal(row(Environment.Strings.Descuentos)) Then

                            row(Environment.Strings.MensajeError) = Environment.Strings.BonifExcedida & FuncionesComunes.NNString(row(Environment.Strings.Descuentos)) & Environment.Strings.ErrProdmas & bon & Environment.Strings.Unida
                            row(Environment.Strings.Valido) = 0

                            row(Environment.Strings.Descuentos) = 0
                            BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False

                        End If

                    End If

                    ' Without a negotiation, a single per-list price applies when the server date
                    ' falls between the FechaDevoluc and LimiteCredito bounds, a null bound
                    ' counting as open. It then replaces the price and sets the commission.
                    If Negoci Is Nothing AndAlso Lista Then

                        Dim dtp As DataTable = StockHelper.ConsultarPreciosPorLista(Articu.CODIGO_, LisPre.NUMERO_)

                        If dtp IsNot Nothing AndAlso dtp.Rows.Count = 1 Then

                            Dim rec As DataRow = dtp.Rows(0)

                            If (FuncionesComunes.NNDateTime(rec(Environment.Strings.FechaDevoluc)) <= Ent.FechaServer() Or IsDBNull(rec(Environment.Strings.FechaDevoluc))) And (FuncionesComunes.NNDateTime(rec(Environment.Strings.LimiteCredito)) >= Ent.FechaServer() Or IsDBNull(rec(Environment.Strings.LimiteCredito))) Then

                                prec = Math.Round(FuncionesComunes.NNDecimal(rec(Environment.Strings.Credito)) * factorCambio, 4)
                                row(Environment.Strings.PorcComision) = FuncionesComunes.NNDecimal(rec(Environment.Strings.PorcComision))

                            End If

                        End If

                    End If


                    ' The price check comes after every source of price was tried, so only a row
                    ' with no price from any source is rejected here.
                    If prec = 0 And SinPrecio = 0 Then
                        row(Environment.Strings.MensajeError) = Environment.Strings.PrecioCero
                        row(Environment.Strings.Valido) = 0
                        BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False
                    End If

                    If SinComision = 0 And FuncionesComunes.NNDecimal(row(Environment.Strings.PorcComision)) = 0 Then
                        row(Environment.Strings.MensajeError) = Environment.Strings.SinComision
                        row(Environment.Strings.Valido) = 0
                        BTOpciones.Items(Environment.Strings.Facturar).Control.Enabled = False

                    End If

                    row(Environment.Strings.PrecioUnitario) = prec
                    ' Cost net of the article's bonus, converted by currency; for example, cost
                    ' 100, BONIFI_ 10 and rate 1 give 90.
                    row(Environment.Strings.CostoRepos) = (Articu.COSREP_ - ((Articu.COSREP_ / 100) * Articu.BONIFI_)) * factorCambio

                    If FuncionesComunes.NNDecimal(row(Environment.Strings.CostoRepos)) <> 0 And prec <> 0 Then
                        ' Margin is measured against the gross cost, not the net cost above; for
                        ' example, price 132 on cost 100 gives 32.00.
                        row(Environment.Strings.PorcUtilidad) = Math.Round(((prec / (Articu.COSREP_ * factorCambio)) - 1) * 100, 2)
                    Else
                        row(Environment.Strings.PorcUtilidad) = 0
                    End If

                    ' Clients that discriminate IVA, and vouchers with LIBIVA_ 3, keep a net unit
                    ' price. All other clients get IVA included in both price columns; for
                    ' example, 100 at 21 percent becomes 121.
                    If CuentasHelper.DiscriminaIVA(Cliente.REGIVA_) Or ComproHelper.Com.LIBIVA_ = 3 Then

                        row(Environment.Strings.PrecioUnitario) = Math.Round(FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario)), 4)
                        row(Environment.Strings.PrecioConIva) = Math.Round(FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario)) * (1 + (Articu.IVA_ / 100)), 4)

                    Else

                        row(Environment.Strings.PrecioUnitario) = Math.Round(FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario)) * (1 + (Articu.IVA_ / 100)), 4)
                        row(Environment.Strings.PrecioConIva) = FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario))

                    End If

                    ' Internal tax adds a percentage of the net cost to the price with IVA; for
                    ' example, cost 90 with IMPINT_ 10 adds 9.
                    If Articu.IMPINT_ <> 0 Then

                        row(Environment.Strings.PrecioConIva) = FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioConIva)) + (FuncionesComunes.NNDecimal(row(Environment.Strings.CostoRepos)) / 100) * Articu.IMPINT_

                    End If

                    row(Environment.Strings.ImpInterno) = Math.Round((FuncionesComunes.NNDecimal(row(Environment.Strings.CostoRepos)) / 100) * Articu.IMPINT_, 4)
                    ' Subtotals apply the discount percentage; for example, 2 units at 121 with 10
                    ' percent give 242 - 24.2 = 217.8.
                    row(Environment.Strings.SubTotal) = FuncionesComunes.NNDecimal(row(Environment.Strings.Cantidad)) * FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario)) - ((FuncionesComunes.NNDecimal(row(Environment.Strings.Cantidad)) * FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario))) * (FuncionesComunes.NNDecimal(row(Environment.Strings.Descuentos)) / 100))
                    row(Environment.Strings.SubTotalConIva) = FuncionesComunes.NNDecimal(row(Environment.Strings.Cantidad)) * FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioConIva)) - ((FuncionesComunes.NNDecimal(row(Environment.Strings.Cantidad)) * FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioConIva))) * (FuncionesComunes.NNDecimal(row(Environment.Strings.Descuentos)) / 100))

                End If

                ' Perception is computed only for valid rows with a positive price whose product
                ' type matches the tax record. Its columns are zeroed first, so a row that fails
                ' the later checks shows 0.
                Dim percep As New IMPUESTOS(Ent) With {.NUMERO_ = NroPercep}
                If (percep.Validar() AndAlso
                    FuncionesComunes.NNInt32(row(Environment.Strings.Valido)) = 1) And
                    FuncionesComunes.NNDecimal(row(Environment.Strings.PrecioUnitario)) > 0 And
                    ComproHelper.EsProductoDePercepcion(Articu.TIPPRO_, percep.TIPPRO_) Then

                    row(Environment.Strings.PercepECompra) = 0
                    row(Environment.Strings.PercepECompraIva) = 0
                    row(Environment.Strings.TotPercepIngBrutos) = 0

                    Locali = New LOCALIDADES(Ent) With {.NUMERO_ = Cliente.LOCALI_}

                    ' The tax must be active and cover all provinces or the client's province, and
                    ' the client's IVA regime must not be 3.
                    If percep.ACTIVO_ AndAlso Locali.Validar() AndAlso (percep.PTODOS_ Or percep.PROVIN_ = Locali.PROVIN_) AndAlso Cliente.REGIVA_ <> 3 Then

                        RegIngBrutos = New REGIBR(Ent) With {.NUMERO_ = Cliente.REGIBR_}

                        If RegIngBrutos.Validar() Then

                            ' The base uses the net price prec and the discount, with IVA added
                            ' when the client does not discriminate IVA and VALSUJ_ is 2. For
                            ' example, 2 units at 100 with no discount and rate 3 give 6.
                            Dim total As Decimal = FuncionesComunes.NNDecimal(row(Environment.Strings.Cantidad)) * prec * (1 - (FuncionesComunes.NNDecimal(row(Environment.Strings.Descuentos)) / 100))

                            If Not CuentasHelper.DiscriminaIVA(Cliente.REGIVA_) And percep.VALSUJ_ = 2 Then

                                total = total * (1 + (Articu.IVA_ / 100))

                            End If

                            row(Environment.Strings.TotPercepIngBrutos) = (RegIngBrutos.ALIPER_ * total) / 100


                            row(Environment.Strings.PercepECompra) = RegIngBrutos.ALIPER_
                            row(Environment.Strings.PercepECompraIva) = total

                        End If

                    End If

                End If

                ' Rows that skipped pricing through the list check were already counted and never
                ' reach this point.
                If FuncionesComunes.NNInt32(row(Environment.Strings.Valido)) = 1 Then
                    CantidOk += 1
                Else
                    CantidErr += 1
                End If

            Next

            ' Valid and rejected counts go into DP for display.
            DP.items(Environment.Strings.TotalCabeceras2).Valor = CantidOk
            DP.items(Environment.Strings.TotalCabeceras).Valor = CantidErr

        Catch ex As Exception

            ' An exception ends validation of the remaining rows and goes to the shared handler;
            ' the counters in DP are then not updated.
            Excepciones.ProcesarExcepciones(ex, Environment.Strings.Empty, Environment.Strings.Empty, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Returns the stock left for an article after this row's quantity is added to the quantities
    ''' earlier rows of the run already took. A negative result means the row does not fit.
    ''' </summary>
    Private Function ControlarStock(ByVal codArt As String, ByVal canArt As Double) As Double

        Dim stockfinal As Double = 0
        Dim Repetida As Integer = 0

        Try
            ' The loop scans columns 1 up to the current upper bound of mArt, looking for the
            ' article code in row 1.
            Dim valor As Integer = UBound(mArt, 2)
            Dim i As Integer = 1

            While i <= valor

                If codArt = mArt(1, i) Then

                    ' For a known article the quantity is recorded only when it fits. With stock
                    ' 10 and 6 already taken, 3 more give 1; 5 more give -1 and the taken total
                    ' stays 6.
                    If FuncionesComunes.NNDouble(mArt(2, i)) + canArt <= FuncionesComunes.NNDouble(mArt(3, i)) Then
                        mArt(2, i) = FuncionesComunes.NNString(FuncionesComunes.NNDouble(mArt(2, i)) + canArt)
                        stockfinal = FuncionesComunes.NNDouble(mArt(3, i)) - FuncionesComunes.NNDouble(mArt(2, i))

                    Else

                        stockfinal = FuncionesComunes.NNDouble(mArt(3, i)) - (FuncionesComunes.NNDouble(mArt(2, i)) + canArt)

                    End If

                    Return stockfinal
                End If

                i += 1

            End While

            ' A new article goes into the column after the one where the loop stopped. On the
            ' first call the bound is 1, the loop ends with i = 2, and the entry lands in column
            ' 3.
            ReDim Preserve mArt(3, i + 1)
            mArt(1, i + 1) = codArt
            mArt(2, i + 1) = Environment.Strings.NumeroCero

            ' Physical stock is read from the default deposit, or from the user's deposit when
            ' there is none.
            Dim deposito As Integer = FuncionesComunes.NNInt32(FuncionesComunes.IIf(DepositoXDef = 0, Ent.Usuario.DEPOSI_, DepositoXDef))
            stockfinal = StockHelper.ObtenerStockFisico(codArt, deposito, 0)

            mArt(3, i + 1) = FuncionesComunes.NNString(stockfinal)

            ' The quantity counts as taken only if it fits, but the result is stock minus quantity
            ' either way; for example, stock 4 and quantity 5 give -1.
            If stockfinal >= canArt Then
                mArt(2, i + 1) = FuncionesComunes.NNString(canArt)
            End If

            stockfinal = stockfinal - canArt

        Catch ex As Exception
            ' A failure returns -1, which the caller treats as negative stock.
            Return -1.0
        End Try

        Return stockfinal

    End Function


End Class

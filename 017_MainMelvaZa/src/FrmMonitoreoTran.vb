' Shows, page by page, the transaction files of six kinds (products, stock remittances, value
' remittances, prices, settlements, orders) stored locally next to the files on their FTP server,
' and lets the user inspect one of each. Choosing a page sets tipoArchivoSel and starts a chain of
' background jobs on BW1: "ARCHIVOS_TRANSAC" loads the local list, then "FTP" lists the remote
' folder, then, for products and prices, "ARCHIVO_FTP" downloads and parses the newest remote
' file. Each job's result is kept in form fields by RunAsyncProcess and bound to grids or pages in
' EndAsyncProcess. The selected local record (archSel) and its FTP data (datosFtpArchivoSel) must
' be set before a listing or download can run. A job request made while BW1 is busy is dropped,
' not queued.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports BaseForms
Imports SylaVel

Public Class FrmMonitoreoTran
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Lists remote folders and downloads files; used only from background jobs.
    ''' </summary>
    Private ftpHelper As JaldaVan.FuncionesFTP
    Private archTransacHelper As SylaVel.BEArchivosTransacc
    Private stockHelper As BE_Stock.BEStock
    Private bwHelper As JaldaVan.FuncionesBW
    ''' <summary>
    ''' FTP connection data of the selected local record, reloaded on each local row change;
    ''' ObtenerDatosArchivoFtp rewrites its Url in place, so those edits last until the next reload.
    ''' </summary>
    Private datosFtpArchivoSel As ModelObjects.DatosFTP
    ''' <summary>
    ''' Kind of file for the active page; every grid, panel and parse branch below is chosen from
    ''' it.
    ''' </summary>
    Private tipoArchivoSel As Comunes.FuncionesComunes.ETiposArchivoTransac
    ''' <summary>
    ''' Local record selected in the active page's archive grid, or Nothing when no row is selected
    ''' or the page was just reset.
    ''' </summary>
    Private archSel As ARCHIVOS_TRANSAC
    ''' <summary>
    ''' Shared by every page's archive grid; the "ARCHIVOS_TRANSAC" job replaces it with the fetched
    ''' list.
    ''' </summary>
    Private dtArchivosTransac As DataTable
    ''' <summary>
    ''' Remote folder listing with columns Archivo, TIMEST and FECLIM; each listing swaps in an
    ''' empty clone, so grids see new rows only after SetGrillaArchivosFtp rebinds them.
    ''' </summary>
    Private dtArchivosFtp As DataTable
    ''' <summary>
    ''' Detached copy of the chosen remote row; its Archivo value names the file the "ARCHIVO_FTP"
    ''' job downloads.
    ''' </summary>
    Private drArchivoFtpSel As DataRow
    ''' <summary>
    ''' Local path of the last downloaded remote file; EndAsyncProcess deletes it after the
    ''' "ARCHIVO_FTP" results are shown.
    ''' </summary>
    Private archTemp As String
    ''' <summary>
    ''' Local article list, read once at construction and bound to the products page.
    ''' </summary>
    Private dtArticulosProdLocal As DataTable
    ''' <summary>
    ''' Articles parsed from a remote products file, or Nothing when the selected file is not a
    ''' .CSV.
    ''' </summary>
    Private dtArticulosProdFtp As DataTable
    Private dsListaPreLocal As DataSet
    ''' <summary>
    ''' Table "ARTICUL" from a decrypted prices file; each of its rows becomes one page in
    ''' SetPagerPreciosLocal.
    ''' </summary>
    Private dtListasFtp As DataTable
    ''' <summary>
    ''' Raw XML text of the last decrypted prices file, shown as is in the prices text box.
    ''' </summary>
    Private xmlPreciosFtp As String
    ''' <summary>
    ''' Every table read from a settlements or orders file; each non-empty table becomes one page.
    ''' </summary>
    Private dsDatosExportFtp As DataSet

#Region "Constructor/Load/Init"

    ''' <summary>
    ''' InicializarForm runs before InitializeComponent and touches only fields and helpers; the
    ''' grids are configured later in Load, once the designer has created them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InicializarForm()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Grids, panels and buttons are built here rather than in the constructor because they must
    ''' already exist.
    ''' </summary>
    Private Sub FrmMonitoreoTran_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfigurarControles()
    End Sub

    ''' <summary>
    ''' Creates the helpers bound to Ent and the empty tables the grids bind to, so the first page
    ''' change never finds them Nothing.
    ''' </summary>
    Private Sub InicializarForm()
        Cursor.Current = Cursors.WaitCursor

        archTransacHelper = New BEArchivosTransacc(Ent)
        ftpHelper = New JaldaVan.FuncionesFTP
        stockHelper = New BE_Stock.BEStock(Ent)
        bwHelper = New JaldaVan.FuncionesBW(String.Empty)

        ' Starts with no columns; the first "ARCHIVOS_TRANSAC" job replaces it with a filled
        ' table.
        dtArchivosTransac = New DataTable
        dtArchivosFtp = New DataTable
        ' These three columns must match ObtenerItemsGrillaArchivosFtp and the copy made in
        ' SeleccionarArchivoFTP.
        dtArchivosFtp.Columns.Add("Archivo", GetType(String))
        dtArchivosFtp.Columns.Add("TIMEST", GetType(Date))
        dtArchivosFtp.Columns.Add("FECLIM", GetType(TimeSpan))

        ' Read on the UI thread while the wait cursor shows, so opening the form blocks until the
        ' articles are loaded.
        dtArticulosProdLocal = stockHelper.ConsultarArticulos(Nothing, 0, False, False)
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region "Navigator"

    ''' <summary>
    ''' Clears the previous page's data, maps the page to a file kind and starts the
    ''' "ARCHIVOS_TRANSAC" job that opens the load chain; errors here are dropped silently.
    ''' </summary>
    Private Sub Nav_SelectedPageChanged(sender As Object, e As EventArgs) Handles nav.SelectedPageChanged
        Try
            ReiniciarValores()
            SeleccionarTipoArchivo()

            ' SeleccionarTipoArchivo maps unknown pages to PRODUCTOS, so the NONE check only
            ' matters if that mapping changes; a busy worker means the reload is skipped, not
            ' delayed.
            If tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.NONE OrElse BW1.IsBusy Then
                Exit Sub
            End If

            BW1.RunWorkerAsync("ARCHIVOS_TRANSAC")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Blocks page switches during a job, because the running job and its end handler read
    ''' tipoArchivoSel and would otherwise fill the new page's grids with the old page's data.
    ''' </summary>
    Private Sub Nav_Selecting(sender As Object, e As Krypton.Navigator.KryptonPageCancelEventArgs) Handles nav.Selecting
        If BW1.IsBusy Then
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' Passes sinFtp True so choosing a local products file does not relist the FTP folder; the
    ''' listing comes only from the page-load chain.
    ''' </summary>
    Protected Friend Sub DgProdArchivosTran_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgProdArchivosTran.CambioFilaSeleccionada


        SeleccionarArchivo(r, True)
        If r Is Nothing Then Exit Sub

        SetDataPanelDetalleArchivo(r)

    End Sub

    ''' <summary>
    ''' Starts the download of the chosen remote file unless another job is running, in which case
    ''' the click only records the selection.
    ''' </summary>
    Protected Friend Sub DgProdFtp_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgProdFtp.CambioFilaSeleccionada

        If r Is Nothing Then
            drArchivoFtpSel = Nothing
            Exit Sub
        End If


        SeleccionarArchivoFTP(r)

        If BW1.IsBusy Then Exit Sub

        BW1.RunWorkerAsync("ARCHIVO_FTP")


    End Sub

    ''' <summary>
    ''' Selecting a stock remittance also relists the FTP folder, since sinFtp is left False.
    ''' </summary>
    Protected Friend Sub DgRemStkArchivosTran_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgRemStkArchivosTran.CambioFilaSeleccionada
        SeleccionarArchivo(r)
    End Sub

    ''' <summary>
    ''' Opens the document behind the selected stock file, whose number comes from the file name
    ''' split on underscores.
    ''' </summary>
    Protected Friend Sub DgRemStkArchivosTran_DobleClick(sender As Object, e As EventArgs) Handles dgRemStkArchivosTran.DobleClick
        Cursor.Current = Cursors.WaitCursor
        Try

            Dim nar() As String
            ' Example: "R_0001_00012345.csv" splits into "R", "0001" and "00012345.csv".
            nar = archSel.NOMBRE_.Split("_"c)

            ' A name with fewer than three parts has no document number to look up.
            If nar.Length < 3 Then
                FrmBase.MsgBox("Archivo sin detalle", MsgBoxStyle.Exclamation, "Aviso",,, 0)
                Exit Sub
            End If

            ' Continuing the example, the third part becomes "00012345", so numDoc is
            ' "000100012345".
            If nar(2).EndsWith(".csv") Then nar(2) = nar(2).Substring(0, nar(2).LastIndexOf(".csv"))

            Dim numDoc As String = $"{nar(1)}{nar(2)}"
            Dim mov As New MOVNOCONTABLES(Ent)
            ' Single quotes are doubled before the number goes into the filter text.
            mov.Consultar(mov.dt, "NUMER_ ='" & numDoc.Replace("'", "''") & "'")

            If mov.dt Is Nothing OrElse mov.dt.Rows.Count = 0 Then
                FrmBase.MsgBox("Entrega inexistente para el n°" & numDoc, MsgBoxStyle.Exclamation, "Aviso",,, 0)
                Exit Sub
            End If

            Dim frmNC As New FrmNoCon()
            ' The first matching record's internal number is what the detail form shows.
            Dim inc As Int32 = Comunes.FuncionesComunes.NNInt32(mov.dt.Rows(0)("NUMINT_"))
            Dim _CurrentFilter As String = String.Empty
            Dim _ComprobanteActual As BE_Comprobantes.BEComproNoCon = Nothing

            frmNC.MostrarDatos(inc, _CurrentFilter, _ComprobanteActual)

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Protected Friend Sub DgRemValArchivosTran_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgRemValArchivosTran.CambioFilaSeleccionada
        ' Every page's archive grid is bound to the same dtArchivosTransac, so this check limits
        ' the parse to when the value-remittances page is active.
        If tipoArchivoSel <> Comunes.FuncionesComunes.ETiposArchivoTransac.REMVAL_ARCHIV Then Exit Sub

        ' Also relists the FTP folder, because sinFtp is left False.
        SeleccionarArchivo(r)

        If r Is Nothing Then Exit Sub

        ' Parses the selected record's stored content into the remittance lines grid.
        SetRemValArchivo()

    End Sub

    Protected Friend Sub DgRemValArchivosTran_DobleClick(sender As Object, e As EventArgs) Handles dgRemValArchivosTran.DobleClick
        Cursor.Current = Cursors.WaitCursor
        Try


        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Protected Friend Sub DgPreciosArchivosTran_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgPreciosArchivosTran.CambioFilaSeleccionada

        ' Like the products page, does not relist the FTP folder on selection.
        SeleccionarArchivo(r, True)
        If r Is Nothing Then Exit Sub
        SetDataPanelDetalleArchivo(r)


    End Sub

    ''' <summary>
    ''' Clears the shown XML first so text from a previous file never stays next to a new selection.
    ''' </summary>
    Protected Friend Sub DgPreciosFtp_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgPreciosFtp.CambioFilaSeleccionada
        If r Is Nothing Then
            drArchivoFtpSel = Nothing
            Exit Sub
        End If
        SeleccionarArchivoFTP(r)
        tbmPreciosXmlFtp.Texto = String.Empty
        ' Only non-CSV files are downloaded; the download branch for prices then acts only on .ZIP
        ' files.
        If Not IO.Path.GetExtension(Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))).ToUpper = ".CSV" AndAlso Not BW1.IsBusy Then
            BW1.RunWorkerAsync("ARCHIVO_FTP")
        End If

    End Sub

    Protected Friend Sub DgLiquiArchivosTran_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgLiquiArchivosTran.CambioFilaSeleccionada
        ' Only records the selection and its FTP data; this page shows no detail panel.
        SeleccionarArchivo(r, True)

    End Sub

    ''' <summary>
    ''' Downloads the chosen settlements file unless a job is running.
    ''' </summary>
    Protected Friend Sub DgLiquiFtp_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgLiquiFtp.CambioFilaSeleccionada
        If r Is Nothing Then
            drArchivoFtpSel = Nothing
            Exit Sub
        End If
        SeleccionarArchivoFTP(r)

        If BW1.IsBusy Then Exit Sub

        BW1.RunWorkerAsync("ARCHIVO_FTP")
    End Sub

    ''' <summary>
    ''' Records the selection and relists the FTP folder.
    ''' </summary>
    Protected Friend Sub DgPedidosArchivosTran_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgPedidosArchivosTran.CambioFilaSeleccionada
        SeleccionarArchivo(r)
    End Sub

    ''' <summary>
    ''' Downloads the chosen orders file unless a job is running.
    ''' </summary>
    Protected Friend Sub DgPedidosFtp_CambioFilaSeleccionada(r As DataGridViewRow) Handles dgPedidosFtp.CambioFilaSeleccionada
        If r Is Nothing Then
            drArchivoFtpSel = Nothing
            Exit Sub
        End If
        SeleccionarArchivoFTP(r)

        If BW1.IsBusy Then Exit Sub

        BW1.RunWorkerAsync("ARCHIVO_FTP")
    End Sub

#End Region

#Region "Botoneras"

    ''' <summary>
    ''' The only button here, "Reestablecer", reloads the current page as if it had just been
    ''' selected.
    ''' </summary>
    Private Sub BtOpciones_HizoClick(d As DataItem) Handles btOpciones.HizoClick
        Nav_SelectedPageChanged(nav, New EventArgs)
    End Sub

    ''' <summary>
    ''' Only "btCerrar" is handled; other button names do nothing.
    ''' </summary>
    Protected Friend Sub BtGeneral_HizoClick(d As DataItem) Handles btGeneral.HizoClick
        Select Case d.Nombre
            Case "btCerrar"
                Close()
        End Select
    End Sub

#End Region

#Region "Asincronico"

    ''' <summary>
    ''' Runs on the worker thread; the argument string chosen by the caller picks the step, and
    ''' results are left in form fields for EndAsyncProcess to bind on completion.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        ' Hands the worker and its event to Ent, so code reached through Ent can see the running
        ' job.
        Ent.Worker = Worker
        Ent.WEvent = e

        Select Case e.Argument.ToString
            Case "ARCHIVOS_TRANSAC"
                Worker.ReportProgress(0, "Obteniendo archivos transacc...")
                ' Replaces the shared table; grids still hold the old one until
                ' SetGrillaArchivosTransac rebinds them.
                dtArchivosTransac = archTransacHelper.ObtenerArchivosTransac(tipoArchivoSel)

            Case "FTP"
                Worker.ReportProgress(0, "Listando archivos Ftp...")
                ObtenerListadoArchivosFtp()

            Case "ARCHIVO_FTP"
                Worker.ReportProgress(0, "Obteniendo datos de archivo Ftp...")
                ObtenerDatosArchivoFtp()

        End Select
    End Sub

    ''' <summary>
    ''' Binds each job's results and starts the next step of the chain, keyed on the job that just
    ''' ended.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case "ARCHIVOS_TRANSAC"
                    SetGrillaArchivosTransac()
                    ' If the worker is still busy, the folder listing is skipped rather than
                    ' queued.
                    If BW1.IsBusy Then Exit Select

                    BW1.RunWorkerAsync("FTP")

                Case "FTP"
                    SetGrillaArchivosFtp()
                    ' An empty listing ends the chain here, so no file is downloaded.
                    If dtArchivosFtp Is Nothing OrElse dtArchivosFtp.Rows.Count = 0 Then Exit Sub

                    ' Only products and prices auto-download the newest remote file;
                    ' SetGrillaArchivosFtp has already set drArchivoFtpSel to it.
                    If tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS OrElse
                            tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV Then
                        If BW1.IsBusy Then Exit Select

                        BW1.RunWorkerAsync("ARCHIVO_FTP")
                    End If

                Case "ARCHIVO_FTP"
                    Select Case tipoArchivoSel
                        Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
                            With dgProdArticulosFtp
                                .DSource = dtArticulosProdFtp
                                .SetearGrilla()
                            End With

                        Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
                            SetPagerPreciosLocal()

                        Case Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES,
                            Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
                            SetPagerExportaciones()
                    End Select

                    ' The downloaded file is only needed while parsing, so it is deleted once its
                    ' data is bound.
                    If IO.File.Exists(archTemp) Then IO.File.Delete(archTemp)

            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

#End Region

#Region "Inicialización de controles"

    ''' <summary>
    ''' Columns for the products archive grid: most fields are hidden, leaving the number, creation
    ''' date, elapsed column and a status image; the hidden keys still let the detail panel bind to
    ''' the row.
    ''' </summary>
    Private Function ObtenerItemsGrillaArchivosTransacResumida() As BaseForms.DataItems
        Dim lista As New DataItems

        lista.Clear()

        lista.Add("NUMINT_", "Numint", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("empres_", "Empresa", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("estado_", "Estado", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("NOMBRE_", "Nombre", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("formul_", "Formulario", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("archiv_", "Contenido", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("config_", "Config", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("comput", "Comput", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("EMAIL", "Email", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("IDENTIFCADOR", "Identif", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("FECHA_EXPORTACION", "Exportado", BaseForms.TiposDeControl.Numerico_10).Oculto = True

        lista.Add("NUMER_", "DOG", 40)
        lista.Add("TIMEST", "creado", 20)
        lista.Add("FECLIM", "hace", 20)
        lista.Add("ESTADOARCHIV", "Estado", 20).TipoControl = BaseForms.TiposDeControl.Imagen_230

        Return lista
    End Function

    ''' <summary>
    ''' Shorter column set used by the stock, value, settlement and order pages; hidden empres_ and
    ''' estado_ stay available for status display.
    ''' </summary>
    Private Function ObtenerItemsGrillaArchivosTransac() As BaseForms.DataItems

        Dim lista As New DataItems

        lista.Clear()

        lista.Add("NUMER_", "DOG", 15)

        lista.Add("NOMBRE_", "Doc", 25)

        lista.Add("FECHA_EXPORTACION", "Exportado", 36)
        lista.Add("TIMEST", "creado", 8)

        lista.Add("FECLIM", "hace", 8)

        lista.Add("ESTADOARCHIV", "Estado", 8).TipoControl = BaseForms.TiposDeControl.Imagen_230

        lista.Add("empres_", "Empresa", BaseForms.TiposDeControl.Numerico_10).Oculto = True
        lista.Add("estado_", "Estado", BaseForms.TiposDeControl.Numerico_10).Oculto = True

        Return lista
    End Function

    ''' <summary>
    ''' Columns for every remote listing grid; keys and types match dtArchivosFtp.
    ''' </summary>
    Private Function ObtenerItemsGrillaArchivosFtp() As BaseForms.DataItems

        Dim lista As New DataItems

        lista.Clear()

        lista.Add("Archivo", "Doc", 60)
        lista.Add("TIMEST", "creado", 20, tipoDeDato:=GetType(Date))
        lista.Add("FECLIM", "hace", 20, tipoDeDato:=GetType(TimeSpan))

        Return lista
    End Function

    ''' <summary>
    ''' Detail panel items; several keys are reused as slots that SetDataPanelDetalleArchivo fills
    ''' with FTP data, e.g. config_ shows the user and EMAIL the Url, so the keys here and there
    ''' must stay in step.
    ''' </summary>
    Private Function ObtenerItemsDataPanelDetArchivosTransac() As BaseForms.DataItems
        'ARCHIVOS_TRANSAC

        Dim lista As New DataItems

        lista.Clear()

        lista.Add("NUMINT_", "Numint", TiposDeControl.Imagen_20, caracteresLongitudMinimaRequerida:=3)

        lista.Add("NOMBRE_", "Nombre", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=3)

        lista.Add("formul_", "Formulario", TiposDeControl.Fecha_30, caracteresLongitudMinimaRequerida:=3)

        lista.Add("archiv_", "Contenido", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=3)
        lista.Add("Archivo", "Doc", TiposDeControl.Cadena_15, caracteresLongitudMinimaRequerida:=3)

        lista.Add("EMAIL", "Url", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=3)

        lista.Add("HOST", "Host", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=0)

        lista.Add("PUERTO", "Puerto", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=0)

        lista.Add("PATH", "Path", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=3)

        lista.Add("config_", "Usuario", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=0)

        lista.Add("comput", "Password", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=0)

        lista.Add("SERVIDOR", "Servidor", TiposDeControl.Cadena_60, caracteresLongitudMinimaRequerida:=0)

        lista.Add("IDENTIFCADOR", "Pasivo", TiposDeControl.Cadena_60, caracteresLongitudMinimaRequerida:=0)

        lista.Add("empres_", "Estado", TiposDeControl.Numerico_10, caracteresLongitudMinimaRequerida:=0)

        ' Blank key and caption add an empty memo slot to the layout.
        lista.Add("", "", TiposDeControl.Memo_130, caracteresLongitudMinimaRequerida:=0)

        lista.Add("FECHA_EXPORTACION", "Exportado", TiposDeControl.Cadena_15, caracteresLongitudMinimaRequerida:=3)
        Return lista
    End Function


#End Region

#Region "Grillas/DataPanels"

    ''' <summary>
    ''' Empties the shared tables in place and drops every page of downloaded data, so no old rows
    ''' stay visible while the new page loads.
    ''' </summary>
    Private Sub ReiniciarValores()

        dtArchivosTransac.Rows.Clear()
        dtArchivosFtp.Rows.Clear()
        archSel = Nothing

        navPreciosGrillas.Pages.Clear()
        navLiquiFtpGrillas.Pages.Clear()
        navPedidosFtpGrillas.Pages.Clear()
    End Sub

    ''' <summary>
    ''' Builds every page once; the grids bind to dtArchivosTransac, which jobs later replace and
    ''' rebind.
    ''' </summary>
    Private Sub ConfigurarControles()
        ConfigurarPagProductos()
        ConfigurarPagRemStock()
        ConfigurarPagRemVal()
        ConfigurarPagPrecios()
        ConfigurarPagLiquidaciones()
        ConfigurarPagPedidos()

        With btOpciones
            .Items.Clear()
            ' Placing the button in a group makes its clicks reach BtOpciones_HizoClick.
            .Items.Add("btReestablecer", "Reestablecer", BaseForms.TiposDeControl.Boton_70).Grupo = "btGrupoGeneral"
            .ReCrearControles()
        End With

        With btGeneral
            .Items.Clear()
            .Items.Add("btCerrar", "Cerrar", BaseForms.TiposDeControl.Boton_70)
            .ReCrearControles()
        End With
    End Sub

    ''' <summary>
    ''' The detail panel follows dgProdArchivosTran through GrillaEnlazada and shows the row
    ''' read-only.
    ''' </summary>
    Private Sub ConfigurarPagProductos()

        With dpProdDetalleArchivo
            .Estado = EstadosPanel.Consulta
            .columnas = 2
            .GrillaEnlazada = dgProdArchivosTran
            .items = ObtenerItemsDataPanelDetArchivosTransac()
            .ReCrearControles()
        End With

        With dgProdArchivosTran
            .Items = ObtenerItemsGrillaArchivosTransacResumida()
            .DSource = dtArchivosTransac
            .SetearGrilla()
        End With

        With dgProdFtp
            .MostrarBuscador = False
            .Items = ObtenerItemsGrillaArchivosFtp()
            .SetearGrilla()
        End With

        ' Columns are added, not replaced, so this must run only once per form.
        With dgProdArticulosLocal
            .Items.Add("CODIGO_", "Cod", 8)
            .Items.Add("DESCRI_", "Descripción", 20)
            .Items.Add("UNIMED_", "UM", 8)
            .Items.Add("ESTOCK_", "stck", 12)
            .Items.Add("FRACCI_", "fracc", 8)
            .Items.Add("PARTES_", "Form.proc", 12)
            .Items.Add("CODGEN_", "Gen", 8)
            .Items.Add("GENCOM_", "comp", 8)
            .Items.Add("GENADU_", "adu", 8)
            .Items.Add("PASAJE_", "pasaj", 8)
            .DSource = dtArticulosProdLocal
            .SetearGrilla()
        End With

        ' Bound to Nothing at first; EndAsyncProcess rebinds it after each products download.
        With dgProdArticulosFtp
            .Items.Add("CODIGO_", "Cod", 10)
            .Items.Add("LISTA_", "Descripción", 20)
            .Items.Add("UNIMED", "UM", 10)
            .Items.Add("ESTOCK", "Stock", 10)
            .Items.Add("FRACCI", "fracc", 10)
            .Items.Add("PARTES", "Gen", 10)
            .Items.Add("GRUPO_", "pasaj", 10)
            .Items.Add("SITUAC_", "Situac", 10)

            .Items.Add("PROVEE_", "Proveedor", 10)
            .DSource = dtArticulosProdFtp
            .SetearGrilla()
        End With
    End Sub

    ''' <summary>
    ''' Local and remote grids for stock remittances; the remote grid has no search box.
    ''' </summary>
    Private Sub ConfigurarPagRemStock()
        With dgRemStkArchivosTran
            .Items = ObtenerItemsGrillaArchivosTransac()
            .DSource = dtArchivosTransac
            .SetearGrilla()
        End With

        With dgRemStkFtp
            .MostrarBuscador = False
            .Items = ObtenerItemsGrillaArchivosFtp()
            .SetearGrilla()
        End With
    End Sub

    ''' <summary>
    ''' Local and remote grids plus the parsed-lines grid for value remittances.
    ''' </summary>
    Private Sub ConfigurarPagRemVal()
        With dgRemValArchivosTran
            .Items = ObtenerItemsGrillaArchivosTransac()
            .DSource = dtArchivosTransac
            .SetearGrilla()
        End With

        With dgRemValFtp
            .MostrarBuscador = False
            .Items = ObtenerItemsGrillaArchivosFtp()
            .SetearGrilla()
        End With

        With dgRemValRemitos
            ' The first column is a zero-width grouping column marked with an icon, grouping lines
            ' under "Remito".
            Dim di As DataItem = .Items.Add("MODULO_", "Cod", 0)
            di.Grupo = "Remito"
            di.Imagen = My.Resources.doc16

            .Items.Add("NOMCLI_", "Codigo", 7)
            .Items.Add("DESCRI_", "Descripción", 23)
            .Items.Add("CODGEN_", "Cantidad", 7)
            .Items.Add("EQUIV1_", "Precio", 7)
            .Items.Add("ALICUI_", "Descuento", 7)
            .Items.Add("IMPUES_", "bult.kg", 7)
            .Items.Add("TOTAL_", "TOTAL", 7)
            .Items.Add("CODRUB_", "Prod.", 7)
            .Items.Add("DESRUB_", "Descripción", 7)
            .Items.Add("NUMPRO_", "Nro", 7)
            .Items.Add("DESNUM_", "pro", 7)
            .Items.Add("TIMEST", "creado", 7)
        End With

    End Sub

    ''' <summary>
    ''' Same detail panel layout as products, bound to the prices archive grid.
    ''' </summary>
    Private Sub ConfigurarPagPrecios()
        With dpPreciosDetalleArchivo
            .Estado = EstadosPanel.Consulta
            .columnas = 2
            .GrillaEnlazada = dgPreciosArchivosTran
            .items = ObtenerItemsDataPanelDetArchivosTransac()
            .ReCrearControles()
        End With

        With dgPreciosArchivosTran
            .Items.Clear()
            .Items.Add("NUMINT_", "Numint", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("empres_", "Empresa", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("estado_", "Estado", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("NOMBRE_", "Nombre", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("formul_", "Formulario", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("archiv_", "Contenido", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("config_", "Config", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("comput", "Comput", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("EMAIL", "Email", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("IDENTIFCADOR", "Identif", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("FECHA_EXPORTACION", "Exportado", BaseForms.TiposDeControl.Numerico_10).Oculto = True
            .Items.Add("NUMER_", "DOG", 40)
            .Items.Add("TIMEST", "creado", 20)
            .Items.Add("FECLIM", "hace", 20)
            .Items.Add("ESTADOARCHIV", "Estado", 20).TipoControl = BaseForms.TiposDeControl.Imagen_230
            .DSource = dtArchivosTransac
            .SetearGrilla()
        End With

        With dgPreciosFtp
            .MostrarBuscador = False
            .Items = ObtenerItemsGrillaArchivosFtp()
            .SetearGrilla()
        End With

        ' Multi-line scrollable box that shows the decrypted prices XML.
        With tbmPreciosXmlFtp
            .MultiLine = True
            .MuestraBoton = False
            .Scrolleable = True
        End With
    End Sub

    ''' <summary>
    ''' Local and remote grids for settlements.
    ''' </summary>
    Private Sub ConfigurarPagLiquidaciones()
        With dgLiquiArchivosTran
            .Items = ObtenerItemsGrillaArchivosTransac()
            .DSource = dtArchivosTransac
            .SetearGrilla()
        End With

        With dgLiquiFtp
            .MostrarBuscador = False
            .Items = ObtenerItemsGrillaArchivosFtp()
            .SetearGrilla()
        End With
    End Sub

    ''' <summary>
    ''' Local and remote grids for orders.
    ''' </summary>
    Private Sub ConfigurarPagPedidos()
        With dgPedidosArchivosTran
            .Items = ObtenerItemsGrillaArchivosTransac()
            .DSource = dtArchivosTransac
            .SetearGrilla()
        End With

        With dgPedidosFtp
            .MostrarBuscador = False
            .Items = ObtenerItemsGrillaArchivosFtp()
            .SetearGrilla()
        End With
    End Sub

    ''' <summary>
    ''' Maps the active page's control name to a file kind; a renamed page silently falls back to
    ''' PRODUCTOS.
    ''' </summary>
    Private Sub SeleccionarTipoArchivo()
        Dim nam = nav.SelectedPage.Name

        Select Case nam
            Case "pagProductos"
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
            Case "pagRemStock"
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.ARTICUL_STOCK
            Case "pagRemVal"
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.REMVAL_ARCHIV
            Case "pagPrecios"
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
            Case "pagLiquidaciones"
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES
            Case "pagPedidos"
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
            Case Else
                tipoArchivoSel = Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
        End Select
    End Sub

    ''' <summary>
    ''' Sets archSel and its FTP data from the row's NUMINT_; a Nothing row clears both, so later
    ''' listing and download steps see no selection.
    ''' </summary>
    Private Sub SeleccionarArchivo(r As DataGridViewRow, Optional sinFtp As Boolean = False)
        Try
            If r Is Nothing Then
                archSel = Nothing
                datosFtpArchivoSel = Nothing
                Exit Sub
            End If

            ' Only NUMINT_ is set here; the members read later (NOMBRE_, ARCHIV_, CONFIG_) are
            ' read after Validar has run on it.
            archSel = New ARCHIVOS_TRANSAC(Ent) With {
                .NUMINT_ = Comunes.FuncionesComunes.NNInt32(r.Cells("NUMINT_").Value)
            }
            archSel.Validar()

            ' Loaded on the UI thread, so a slow lookup holds the form until it returns.
            datosFtpArchivoSel = archTransacHelper.ObtenerDatosFtp(archSel.NUMINT_)

            ' Relisting is skipped when asked by the caller or when a job is already running.
            If Not sinFtp AndAlso Not BW1.IsBusy Then
                BW1.RunWorkerAsync("FTP")
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(New Exception("Error al seleccionar el archivo", ex))
        End Try
    End Sub

    ''' <summary>
    ''' Picks the remote grid of the active page and copies the chosen row's three values into a new
    ''' row of dtArchivosFtp's schema.
    ''' </summary>
    Private Sub SeleccionarArchivoFTP(r As DataGridViewRow)
        Dim drFtp As DataRow = Nothing
        Try
            Select Case tipoArchivoSel
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
                    drFtp = dgProdFtp.GetDataRow(r)
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
                    drFtp = dgPreciosFtp.GetDataRow(r)
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES
                    drFtp = dgLiquiFtp.GetDataRow(r)
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
                    drFtp = dgPedidosFtp.GetDataRow(r)
            End Select

            ' The copy is never added to the table, so the selection survives the next listing,
            ' which swaps dtArchivosFtp for an empty clone.
            drArchivoFtpSel = dtArchivosFtp.NewRow
            drArchivoFtpSel("Archivo") = drFtp("Archivo")
            drArchivoFtpSel("TIMEST") = drFtp("TIMEST")
            drArchivoFtpSel("FECLIM") = drFtp("FECLIM")

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the folder holding the selected record's file and fills dtArchivosFtp with one row per
    ''' listed name that has an extension, giving its date and time.
    ''' </summary>
    Private Sub ObtenerListadoArchivosFtp()
        Try
            ' Starts from an empty table with the same columns, dropping the previous listing even
            ' if the guard below exits.
            dtArchivosFtp = dtArchivosFtp.Clone()

            If archSel Is Nothing OrElse datosFtpArchivoSel Is Nothing Then Exit Sub

            ' A copy is edited so that the selected record's Url keeps its file name for later
            ' downloads.
            Dim datosListFtp As New ModelObjects.DatosFTP With {
                .Usuario = datosFtpArchivoSel.Usuario,
                .Password = datosFtpArchivoSel.Password,
                .Url = datosFtpArchivoSel.Url,
                .Pasivo = datosFtpArchivoSel.Pasivo,
                .ModoSeguro = datosFtpArchivoSel.ModoSeguro,
                .Path = datosFtpArchivoSel.Path,
                .Host = datosFtpArchivoSel.Host,
                .Puerto = datosFtpArchivoSel.Puerto
            }

            Dim nomArchivoUrl As String = System.IO.Path.GetFileName(datosListFtp.Url)

            ' Trims the file name to leave the folder, e.g. "dir/precios.zip" becomes "dir/".
            If Not String.IsNullOrEmpty(nomArchivoUrl) Then datosListFtp.Url = datosFtpArchivoSel.Url.Substring(0, datosFtpArchivoSel.Url.LastIndexOf(nomArchivoUrl))

            Dim Archivos As String = ftpHelper.ListarFtp(datosListFtp)
            ' Each carriage-return-separated line is one listing entry.
            For Each linea As String In Archivos.Split(ControlChars.Cr)
                linea = linea.Replace("\u003d", String.Empty)

                ' Lines with no match, such as headers or totals, are skipped. The time is taken
                ' from the first five characters of the match.
                Dim pattern As New Regex("[0-9]{2}:[0-9]{2} [A-Z]{2}")
                Dim mHora As Match = pattern.Match(linea)
                If String.IsNullOrEmpty(mHora.Value) Then Continue For

                Dim arrayFields() As String = linea.Split(" "c)
                ' Example: "Mar  5 10:30 LISTA.zip" splits on single spaces into "Mar", "", "5",
                ' "10:30", "LISTA.zip", so indiceHora points at "10:30".
                Dim indiceHora As Integer = Array.FindIndex(arrayFields, Function(s) s = mHora.Value.Substring(0, 5))

                Dim nomArchivo As String = String.Empty
                Dim fecha? As Date = Nothing

                ' The file name is the field right after the time, "LISTA.zip" in the example.
                nomArchivo = IO.Path.GetFileName(arrayFields(indiceHora + 1))

                ' In secure mode the first field is read as a yyyy-MM-dd date.
                If datosListFtp.ModoSeguro Then
                    fecha = Date.ParseExact(arrayFields(0), "yyyy-MM-dd", CultureInfo.InvariantCulture)
                Else
                    ' The day is the field before the time, padded to two digits: "5" becomes
                    ' "05".
                    Dim dia As String = Comunes.FuncionesComunes.NNInt32(arrayFields(indiceHora - 1)).ToString("00")

                    ' Consecutive spaces leave empty fields, so the month is searched backwards:
                    ' in the example index −2 is "" and the loop moves to "Mar".
                    Dim mes As String = arrayFields(indiceHora - 2)
                    Dim indiceAnio As Integer = 2
                    Do While String.IsNullOrEmpty(mes)
                        indiceAnio += 1
                        mes = arrayFields(indiceHora - indiceAnio)
                    Loop

                    ' The listing holds no year here, so the current year is used: "05/Mar/" plus
                    ' the current year.
                    Dim sFecha As String = $"{dia}/{mes}/{Comunes.FuncionesComunes.Now.Year}"

                    ' A date that fails to parse leaves fecha Nothing rather than stopping the
                    ' listing.
                    Try
                        fecha = Date.ParseExact(sFecha, "dd/MMM/yyyy", CultureInfo.InvariantCulture)
                    Catch exFecha As Exception
                    End Try
                End If

                ' Entries without an extension, such as folders, are left out.
                If Not String.IsNullOrEmpty(IO.Path.GetExtension(nomArchivo)) Then
                    Dim drf As DataRow = dtArchivosFtp.NewRow
                    drf("Archivo") = nomArchivo
                    drf("TIMEST") = fecha
                    ' FECLIM holds the listed time of day, e.g. 10:30.
                    drf("FECLIM") = TimeSpan.Parse(mHora.Value.Substring(0, 5), CultureInfo.InvariantCulture)
                    dtArchivosFtp.Rows.Add(drf)
                End If
            Next

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Downloads the chosen remote file to LOCAL_PATH and parses it according to the page's file
    ''' kind; errors are handled here, so EndAsyncProcess still runs and shows whatever was filled.
    ''' </summary>
    Private Sub ObtenerDatosArchivoFtp()

        Dim err As String = String.Empty

        Try

            ' The local copy keeps the remote file name.
            archTemp = Comunes.FuncionesComunes.LOCAL_PATH & Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))

            Dim ds As DataSet

            Select Case tipoArchivoSel

                ' The file is always downloaded, but only a .CSV name is read, as XML, into a
                ' table.
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
                    dtArticulosProdFtp = Nothing
                    ftpHelper.DownloadFTP(archTemp, datosFtpArchivoSel, err)
                    If IO.Path.GetExtension(Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))).ToUpper = ".CSV" Then
                        Using strm As System.IO.Stream = System.IO.File.OpenRead(archTemp)
                            ds = New DataSet()
                            ds.ReadXml(strm)
                            dtArticulosProdFtp = ds.Tables(0)
                            strm.Close()
                        End Using
                    End If
                ' Only .ZIP files are handled; other prices files leave xmlPreciosFtp empty.
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
                    xmlPreciosFtp = String.Empty
                    If IO.Path.GetExtension(Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))).ToUpper = ".ZIP" Then
                        ' Example: "LP.zip" is saved as "LP.xml", and decrypted into "LP.csv".
                        archTemp = Comunes.FuncionesComunes.LOCAL_PATH & Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo")).Replace(".zip", ".xml")
                        Dim archTempXml As String = archTemp.Replace(".xml", ".csv")
                        ' Changes the shared FTP data so its Url points at the .zip name.
                        datosFtpArchivoSel.Url = datosFtpArchivoSel.Url.Replace(".xml", ".zip")
                        ftpHelper.DownloadFTP(archTemp, datosFtpArchivoSel, err)
                        If Not String.IsNullOrEmpty(err) Then
                            FrmBase.MsgBox("error al descargar archivo: " & datosFtpArchivoSel.Url, MsgBoxStyle.Information, "Aviso",,, 0)
                        Else
                            ' The decryption key comes from the selected record's CONFIG_ JSON.
                            Dim config As SylaVel.ModelObjects.ConfigImport = CType(Newtonsoft.Json.JsonConvert.DeserializeObject(archSel.CONFIG_, GetType(SylaVel.ModelObjects.ConfigImport)), SylaVel.ModelObjects.ConfigImport)
                            bwHelper.DecryptXMLFile(archTemp, archTempXml, config.TopSecret)
                            ' The whole decrypted text is kept for the text box, then the same
                            ' file is read into a DataSet.
                            xmlPreciosFtp = IO.File.ReadAllText(archTempXml)

                            Using strm As System.IO.Stream = System.IO.File.OpenRead(archTempXml)
                                ds = New DataSet()
                                ds.ReadXml(strm)
                                dtListasFtp = ds.Tables("ARTICUL")
                                strm.Close()
                            End Using
                            ' Only the decrypted copy is removed here; the downloaded file is
                            ' deleted in EndAsyncProcess.
                            IO.File.Delete(archTempXml)
                        End If
                    End If
                ' Settlements and orders share one path: download the chosen name, then read all
                ' its tables.
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES,
                     Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
                    archTemp = Comunes.FuncionesComunes.LOCAL_PATH & Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))

                    ' Secure mode uses the bare file name as Url; otherwise the file name in the
                    ' Url is replaced, e.g. "dir/a.xml" becomes "dir/b.xml" for "b.xml".
                    If datosFtpArchivoSel.ModoSeguro Then
                        datosFtpArchivoSel.Url = Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))
                    Else
                        Dim oNomArchivo = IO.Path.GetFileName(datosFtpArchivoSel.Url)
                        datosFtpArchivoSel.Url = datosFtpArchivoSel.Url.Replace(oNomArchivo, Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo")))
                    End If

                    ftpHelper.DownloadFTP(archTemp, datosFtpArchivoSel, err)

                    If Not String.IsNullOrEmpty(err) Then
                        FrmBase.MsgBox("error al descargar archivo: " & datosFtpArchivoSel.Url, MsgBoxStyle.Information, "Aviso",,, 0)
                        Exit Select
                    End If

                    ' Any XML reading error goes to the handler, and dsDatosExportFtp keeps the
                    ' previous file's tables.
                    Using strm As System.IO.Stream = System.IO.File.OpenRead(archTemp)
                        ds = New DataSet()
                        ds.ReadXml(strm)
                        dsDatosExportFtp = ds
                        strm.Close()
                    End Using


            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a status image per local record and binds the list to the active page's grid.
    ''' </summary>
    Private Sub SetGrillaArchivosTransac()

        Try
            Dim cImg = New System.Drawing.ImageConverter
            ' Images are stored as bytes because the column is typed as a byte image.
            Dim mb2 As Byte() = Comunes.FuncionesComunes.NNByte(cImg.ConvertTo(CType(My.Resources.ResourceManager.GetObject("exis"), System.Drawing.Image), GetType(Byte())))
            Dim mb3 As Byte() = Comunes.FuncionesComunes.NNByte(cImg.ConvertTo(CType(My.Resources.ResourceManager.GetObject("novedad"), System.Drawing.Image), GetType(Byte())))

            ' estado_ from −3 to −1 gets the "novedad" image, 1 gets "exis", and any other value
            ' keeps its image; e.g. −2 shows "novedad".
            For Each drat As DataRow In dtArchivosTransac.Rows
                Select Case Comunes.FuncionesComunes.NNInt32(drat("estado_"))
                    Case -3 To -1
                        drat("ESTADOARCHIV") = mb3
                    Case 1
                        drat("ESTADOARCHIV") = mb2
                End Select
            Next

            ' All pages share one table, so only the active page's grid is rebound.
            Dim dgP As Grilla = Nothing

            Select Case tipoArchivoSel
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
                    dgP = dgProdArchivosTran
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.ARTICUL_STOCK
                    dgP = dgRemStkArchivosTran
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.REMVAL_ARCHIV
                    dgP = dgRemValArchivosTran
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
                    dgP = dgPreciosArchivosTran
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES
                    dgP = dgLiquiArchivosTran
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
                    dgP = dgPedidosArchivosTran
            End Select

            If dgP IsNot Nothing Then
                dgP.DSource = dtArchivosTransac
                dgP.SetearGrilla()
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds the listing to the active page's remote grid, newest first, and selects its first row.
    ''' </summary>
    Private Sub SetGrillaArchivosFtp()
        Dim dg As Grilla = Nothing

        Select Case tipoArchivoSel
            Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
                dg = dgProdFtp
            Case Comunes.FuncionesComunes.ETiposArchivoTransac.ARTICUL_STOCK
                dg = dgRemStkFtp
            Case Comunes.FuncionesComunes.ETiposArchivoTransac.REMVAL_ARCHIV
                dg = dgRemValFtp
            Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
                dg = dgPreciosFtp
            Case Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES
                dg = dgLiquiFtp
            Case Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
                dg = dgPedidosFtp
        End Select

        If dg IsNot Nothing Then
            ' Sorting the view by TIMEST descending puts the newest listed date first; rows with
            ' no date follow the sort rules of DataView.
            dtArchivosFtp.DefaultView.Sort = "TIMEST desc"
            dg.DSource = dtArchivosFtp
            dg.SetearGrilla()

        End If

        ' The first row of the sorted view is the default file for the automatic download, e.g. of
        ' files dated 3 and 5 March the 5 March one.
        If dtArchivosFtp IsNot Nothing AndAlso dtArchivosFtp.Rows.Count > 0 Then
            drArchivoFtpSel = dtArchivosFtp.DefaultView(0).Row
        Else
            drArchivoFtpSel = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Fills the products or prices detail panel with the selected row plus the record's content
    ''' and FTP settings; errors are ignored so a half-loaded selection leaves the panel as it is.
    ''' </summary>
    Private Sub SetDataPanelDetalleArchivo(r As DataGridViewRow)
        Try
            Dim dp As DataPanel = Nothing
            Select Case tipoArchivoSel
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRODUCTOS
                    dp = dpProdDetalleArchivo

                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PRECIOS_ARCHIV
                    dp = dpPreciosDetalleArchivo

            End Select

            ' Other pages have no detail panel.
            If dp Is Nothing Then Exit Sub

            With dp
                .EnlazarDatos(r)
                ' Writes values into the reused slots set up in
                ' ObtenerItemsDataPanelDetArchivosTransac.
                .items("Archivo").Valor(False) = archSel.ARCHIV_
                .items("EMAIL").Valor(False) = datosFtpArchivoSel.Url
                .items("config_").Valor(False) = datosFtpArchivoSel.Usuario
                .items("comput").Valor(False) = datosFtpArchivoSel.Password
                .items("IDENTIFCADOR").Valor(False) = datosFtpArchivoSel.Pasivo
                .items("HOST").Valor(False) = datosFtpArchivoSel.Host
                .items("PUERTO").Valor(False) = datosFtpArchivoSel.Puerto
                .items("PATH").Valor(False) = datosFtpArchivoSel.Path
                ' Secure mode hides the Url and shows host, port and path; otherwise the reverse.
                .Ocultar(.items("EMAIL"), datosFtpArchivoSel.ModoSeguro)
                .Ocultar(.items("HOST"), Not datosFtpArchivoSel.ModoSeguro)
                .Ocultar(.items("PUERTO"), Not datosFtpArchivoSel.ModoSeguro)
                .Ocultar(.items("PATH"), Not datosFtpArchivoSel.ModoSeguro)

                ' A negative estado_ shows the empres_ cell text as the error on the status slot;
                ' other values clear it.
                If Comunes.FuncionesComunes.NNInt32(r.Cells("estado_").Value) < 0 Then
                    .SetError(.items("empres_"), Comunes.FuncionesComunes.NNString(r.Cells("empres_").Value))
                Else
                    .SetError(.items("empres_"), String.Empty)
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Parses the record's stored content as tab-separated lines into the remittance grid, with
    ''' descriptions looked up from articles.
    ''' </summary>
    Private Sub SetRemValArchivo()
        ' The content is written to a temp file named after the record, because the parser reads
        ' from a path.
        Dim path As String = Comunes.FuncionesComunes.LOCAL_PATH & archSel.NOMBRE_
        Try

            Dim dt As New DataTable
            With dt
                .Columns.Add("MODULO_", GetType(String))
                .Columns.Add("NOMCLI_", GetType(String))
                .Columns.Add("DESCRI_", GetType(String))
                .Columns.Add("CODGEN_", GetType(Decimal))
                .Columns.Add("EQUIV1_", GetType(Decimal))
                .Columns.Add("ALICUI_", GetType(Decimal))
                .Columns.Add("IMPUES_", GetType(Decimal))
                .Columns.Add("TOTAL_", GetType(Decimal))
                .Columns.Add("CODRUB_", GetType(Integer))
                .Columns.Add("DESRUB_", GetType(String))
                .Columns.Add("NUMPRO_", GetType(Integer))
                .Columns.Add("DESNUM_", GetType(String))
                .Columns.Add("TIMEST", GetType(Date))
            End With

            ' Overwrites any existing file with the same name.
            IO.File.WriteAllText(path, archSel.ARCHIV_)

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(path)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                ' Each line needs at least twelve tab-separated fields; a shorter line raises an
                ' error, the handler reports it and the grid keeps its previous data.
                MyReader.SetDelimiters(vbTab)
                Dim currentRow As String()
                Dim r As DataRow

                Dim articulo As ARTICULOS = New ARTICULOS(Ent)

                'Loop through all fields in the file. 
                Do While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    r = dt.NewRow

                    r("MODULO_") = Comunes.FuncionesComunes.NNString(currentRow(0))
                    r("NOMCLI_") = Comunes.FuncionesComunes.NNString(currentRow(1))
                    ' Numeric fields go through Val and default conversions, so text that does not
                    ' parse as a number is stored as whatever those conversions produce.
                    r("CODGEN_") = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(currentRow(2)))
                    r("EQUIV1_") = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(currentRow(3)))
                    r("ALICUI_") = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(currentRow(4)))
                    r("IMPUES_") = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(currentRow(5)))
                    r("TOTAL_") = Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.Val(currentRow(6)))
                    r("CODRUB_") = Comunes.FuncionesComunes.NNInt32(currentRow(7))
                    r("DESRUB_") = Comunes.FuncionesComunes.NNString(currentRow(8))
                    r("NUMPRO_") = Comunes.FuncionesComunes.NNInt32(currentRow(9))
                    r("DESNUM_") = Comunes.FuncionesComunes.NNString(currentRow(10))
                    r("TIMEST") = Comunes.FuncionesComunes.NNDateTime(currentRow(11))

                    ' The article code is the second field; its description fills DESCRI_ only
                    ' when Validar succeeds, otherwise the column stays empty.
                    articulo.CODIGO_ = Comunes.FuncionesComunes.NNString(r("NOMCLI_"))
                    If articulo.Validar Then
                        r("DESCRI_") = articulo.DESCRI_
                    End If

                    dt.Rows.Add(r)
                    ' Marks each added row unchanged, so the grid sees no pending edits.
                    dt.AcceptChanges()
                Loop
                MyReader.Close()
            End Using

            With dgRemValRemitos
                .DSource = dt
                .SetearGrilla()
            End With

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            ' The temp file is deleted even when parsing fails.
            If IO.File.Exists(path) Then IO.File.Delete(path)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one grid page per price list read from the prices file, each filled with the local
    ''' prices of the list with that number, then shows the raw XML.
    ''' </summary>
    Private Sub SetPagerPreciosLocal()
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Hidden while pages are rebuilt; the Finally block shows it again even on early exit
            ' or error.
            navPreciosGrillas.Visible = False
            navPreciosGrillas.Pages.Clear()
            If dtListasFtp Is Nothing OrElse dtListasFtp.Rows.Count = 0 Then Exit Sub

            For Each r As DataRow In dtListasFtp.Rows
                ' The page title is the list name and its second argument is the list number.
                Dim nav As New Krypton.Navigator.KryptonPage(Comunes.FuncionesComunes.NNString(r("LISTA_")), Comunes.FuncionesComunes.NNString(r("NUMERO_")))
                Dim dg As New Grilla With {
                    .FijarTitulo = True,
                    .Titulo = "Precios publicados",
                    .Dock = DockStyle.Fill
                }
                With dg
                    .Items.Add("CODIGO_", "Cod", 10)
                    .Items.Add("DESCRI_", "Descripción", 60)
                    .Items.Add("KCODIG", "MITANOR", 10, tipoDeDato:=GetType(Decimal))
                    .Items.Add("PRECIO_", "Enviado al sistema", 10, tipoDeDato:=GetType(Decimal))
                    .Items.Add("KPRICE", "MITANOR", 10, tipoDeDato:=GetType(Decimal))

                    If dsListaPreLocal Is Nothing Then
                        dsListaPreLocal = New DataSet
                    End If

                    ' Local prices are fetched by the list's NUMERO_, so a list number absent
                    ' locally gives an empty grid.
                    Dim filtros As Dictionary(Of String, Object) = New Dictionary(Of String, Object) From {
                        {BE_Stock.BEStock.pNumero, Comunes.FuncionesComunes.NNInt32(r("NUMERO_"))}
                    }
                    .DSource = stockHelper.ConsultarArticulosListaPrecios(filtros)
                    .SetearGrilla()
                End With

                nav.Controls.Add(dg)
                navPreciosGrillas.Pages.Add(nav)
            Next

            ' Set only when every page was built, so an error leaves the XML box as cleared on
            ' selection.
            tbmPreciosXmlFtp.Texto = xmlPreciosFtp

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            navPreciosGrillas.Visible = True
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Builds one page per non-empty table of a settlements or orders file, with a column for every
    ''' field of the table.
    ''' </summary>
    Private Sub SetPagerExportaciones()
        Cursor.Current = Cursors.WaitCursor

        Try

            Dim nd As Krypton.Docking.KryptonDockableNavigator = Nothing
            Select Case tipoArchivoSel
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.LIQUIDACIONES
                    nd = navLiquiFtpGrillas
                Case Comunes.FuncionesComunes.ETiposArchivoTransac.PEDIDOS
                    nd = navPedidosFtpGrillas
            End Select

            ' Only settlements and orders have an export navigator.
            If nd Is Nothing Then
                FrmBase.MsgBox("Error inesperado:", MsgBoxStyle.Exclamation, "Aviso",,, 0)
                Exit Sub
            End If

            ' Cleared before the empty check, so a failed parse shows no pages.
            nd.Pages.Clear()

            ' Also reached when the download failed, leaving the navigator empty.
            If dsDatosExportFtp Is Nothing OrElse dsDatosExportFtp.Tables.Count = 0 Then Exit Sub

            For Each dt As DataTable In dsDatosExportFtp.Tables
                Dim nav As New Krypton.Navigator.KryptonPage(dt.TableName)
                Dim baseG As New BaseForms.Grilla
                With baseG
                    .FijarTitulo = True
                    .Titulo = "Datos subidos:" & Comunes.FuncionesComunes.NNString(drArchivoFtpSel("Archivo"))
                    .Dock = DockStyle.Fill

                    For Each col As DataColumn In dt.Columns
                        ' Columns share the width evenly: 100 divided by the column count, e.g. 4
                        ' columns get 25 each.
                        .Items.Add(col.ColumnName, col.ColumnName, Comunes.FuncionesComunes.NNInt32(100 / dt.Columns.Count), tipoDeDato:=col.DataType)
                    Next
                    .DSource = dt
                    .SetearGrilla()
                End With

                ' A table whose grid has no rows gets no page.
                If baseG.DG.Rows.Count = 0 Then
                    Continue For
                Else
                    nav.Controls.Add(baseG)
                End If
                nd.Pages.Add(nav)
            Next

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region


End Class

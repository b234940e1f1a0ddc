Imports System.ComponentModel
Imports BaseForms.FrmBase
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports SylaVel.Enumeraciones
Imports BE_Comprobantes
Imports FastReport
Imports FastReport.Data
Imports FastReport.Design
Imports FastReport.Preview
Imports FastReport.Export.Pdf
Imports Krypton.Toolkit
Imports BE_Contabilidad

''' <summary>
''' Lets the user browse, add, change and delete print-style records whose FastReport template is
''' kept as XML in RPTXML_, and edit that template in the embedded designer DC1 against real voucher
''' data. Selecting a grid row loads the record's template read-only. Asking for a model opens a
''' filter dialog or picks a built-in template, and the background worker then fetches report data.
''' EndAsyncProcess binds the data to the template and enables the designer. Accepting in the
''' Modificando state saves the designer's report back into RPTXML_. The fields Est, report,
''' dsReport, CodCom and NroAsi carry state between these steps.
''' </summary>
Public Class FrmIntelliCom
    Inherits BaseForms.FrmBase

    Private Sis As Sistema
    Private Est As ESTILOIMPRESION
    ''' <summary>
    ''' Lower bound for the listing: the query keeps only records whose NUMERO_ is strictly greater
    ''' than this value, so with 50 the first listed record can be 51.
    ''' </summary>
    Public Desde As Integer = 50
    Private dt As DataTable
    ''' <summary>
    ''' Built by GenReport and handed to DC1, either at once (read-only) or after the worker
    ''' finishes loading data.
    ''' </summary>
    Private report As Report
    Private dsReport As DataSet
    ''' <summary>
    ''' Filled by the filter dialog. It holds the Comentario_ text of the chosen voucher type and is
    ''' cleared whenever an entry number is used instead.
    ''' </summary>
    Private CodCom As String
    Private NroAsi As Integer


    Private Sub FrmABMObj_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)
        Est = New ESTILOIMPRESION(Ent)
        dt = New DataTable
        ' Matches the designer's look to the current Krypton palette; any palette not listed falls
        ' back to Office2010Blue.
        Select Case KryptonManager.GlobalPaletteMode
            Case PaletteMode.Office2007Black : DC1.UIStyle = FastReport.Utils.UIStyle.Office2007Black
            Case PaletteMode.Office2007Blue : DC1.UIStyle = FastReport.Utils.UIStyle.Office2007Blue
            Case PaletteMode.Office2007Silver : DC1.UIStyle = FastReport.Utils.UIStyle.Office2007Silver
            Case PaletteMode.Office2010Black : DC1.UIStyle = FastReport.Utils.UIStyle.Office2010Black
            Case PaletteMode.Office2010Blue : DC1.UIStyle = FastReport.Utils.UIStyle.Office2010Blue
            Case PaletteMode.Office2010Silver : DC1.UIStyle = FastReport.Utils.UIStyle.Office2010Silver
            Case PaletteMode.Office2013White : DC1.UIStyle = FastReport.Utils.UIStyle.Office2013
            Case PaletteMode.ProfessionalOffice2003 : DC1.UIStyle = FastReport.Utils.UIStyle.Office2003
            Case Else : DC1.UIStyle = FastReport.Utils.UIStyle.Office2010Blue
        End Select
        ConfigurarControles()
        Crud1.CambiarEstado(Estados.Consultando)
    End Sub

    Private Sub FrmIntelliCom_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Consultar()
    End Sub

    ''' <summary>
    ''' Supplies the lookup helper for a panel field, using the table name stored in that field's
    ''' NOMBRE_CAMPO parameter.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        bh = Sis.GetBuscadorHelperXTabla(d.Parametros(Grbenerales.NOMBRE_CAMPO).ToString, "", Nothing, "", 500, "", "")
    End Sub

    Private Sub DP_ValidarCampo(d As DataItem) Handles DP.ValidarCampo
        ' Only the field named NombreObjetoIntelliCom is checked; any value other than
        ' Verificadores.CERO puts an error on it, which blocks Aceptar and Nuevo.
        If d.Nombre = Grmodelos.NombreObjetoIntelliCom Then If d.ValString <> Verificadores.CERO Then DP.SetError(d, $"{d.Parametros(Grbenerales.NOMBRE_CAMPO)} <> {Verificadores.CERO}")
    End Sub

    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        If r IsNot Nothing Then
            ' Compares first so that re-selecting the same number does not rebuild the report; a
            ' new template is loaded only when Est.Validar accepts the new number.
            If Est.NUMERO_ <> NNInt16(r.Cells(Grmodelos.NUMERO_).Value) Then
                Est.NUMERO_ = NNInt16(r.Cells(Grmodelos.NUMERO_).Value)
                If Est.Validar Then GenReport()
            End If
        End If
    End Sub

    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case Grbotoneras.Aceptar
                If DP.HayErrores Then Exit Sub
                ' Copies the panel values into Est before the state-specific action, so Agregar,
                ' Modificar and Eliminar all act on what the user typed.
                Est.SetProperty(DP.items.GetRow)
                If Crud1.Estado = Estados.Agregando Then Est.Agregar()
                If Crud1.Estado = Estados.Modificando Then
                    ' The designer's current layout replaces the stored XML only when modifying;
                    ' adding and deleting keep whatever RPTXML_ the panel row gave.
                    Est.RPTXML_ = DC1.Report.SaveToString()
                    Est.Modificar()
                End If
                If Crud1.Estado = Estados.Eliminando Then Est.Eliminar()
                Crud1.CambiarEstado(Estados.Consultando)
                Consultar()
            Case Grbotoneras.Atras
                ' Asks before loading the built-in template for this table and voucher type, which
                ' then goes into the designer with data.
                If MsgBox("Genero los Registros del Modelo para los que faltan???", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    GenReportModelo()
                End If
            Case Grbotoneras.Cancelar
                Crud1.CambiarEstado(Estados.Consultando)
                BTGeneral.Items(Grbotoneras.Atras).Control.Visible = False
        End Select
    End Sub


    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case Grbotoneras.PreviewGeneral, Grbotoneras.Imprimir
                ' Clears the in-memory template, so the viewer shows a blank report; nothing is
                ' stored unless Aceptar later runs in the Modificando state.
                Est.RPTXML_ = ""
                GenReport()
            Case Grbotoneras.Preview
                ModificarModelo()
            Case Grbotoneras.Modelo
                ' Starts the data load in the background; Show runs right away on whatever report
                ' DC1 holds at that moment.
                GenReport(False)
                DC1.Report.Show()
            Case Grbotoneras.Nuevo
                ' Needs a valid panel, a non-empty listing and a selected record; the prompt
                ' proposes Est.GetProximo as the default number.
                If Not DP.HayErrores And dt.Rows.Count > 0 And Est.NUMERO_ <> 0 Then
                    Dim n As Short = NNInt16(InputBox(Grmodelos.NuevoNro, Grmodelos.NuevoNro, Est.GetProximo.ToString))
                    ' A cancelled or non-numeric answer comes back as 0, and then nothing is
                    ' added.
                    If n <> 0 Then
                        ' Only NUMERO_ changes, so the new record is added with the other Est
                        ' properties as they are currently loaded. The re-query then selects it by
                        ' that number.
                        Est.NUMERO_ = n
                        Est.Agregar()
                        Consultar()
                    End If
                End If
        End Select
    End Sub

    Private Sub Dialog_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles DialogFiltro.DP_NecesitoComboBoxEvent
        ' This local table hides the form's dt field, so the combo gets its own data source and
        ' the grid's data stays untouched.
        Dim dt As New DataTable
        Select Case d.Nombre
            Case Grmodelos.TipoCom
                Dim cCom As New COMPROBANTES(Ent)
                ' Adds a group condition only when CodGru has a value. The voucher-type condition
                ' takes the panel's Visible value, and OpC.OpcionComunA is appended.
                Dim q As String = NNString(IIf(DP.items(Grmodelos.CodGru).ValString <> "", Grmodelos.CodGru & DP.items(Grmodelos.CodGru).ValString & " and ", "")) & Campos.TipCom_ & DP.items(Grmodelos.Visible).ValString & OpC.OpcionComunA
                cCom.Consultar(dt, q, orden:=Campos.TipCom_)
                cbo.DataSource = dt
                ' Comentario_ is used as both display and value, so the dialog returns that text
                ' as CodCom.
                cbo.DisplayMember = Campos.Comentario_
                cbo.ValueMember = Campos.Comentario_
        End Select
    End Sub

    Private Sub Dialog_BT_HizoClick(d As DataItem) Handles DialogFiltro.BTOpciones_HizoClick
        Select Case d.Nombre
            Case Grbotoneras.Aceptar
                ' A positive entry number takes priority over the voucher type, and the two are
                ' never both set.
                If DialogFiltro.DP.items(Grmodelos.NroAsi).ValInt32 > 0 Then
                    CodCom = ""
                    NroAsi = DialogFiltro.DP.items(Grmodelos.NroAsi).ValInt32
                Else
                    NroAsi = 0
                    CodCom = DialogFiltro.DP.items(Grmodelos.TipoCom).ValString
                End If
            Case Grbotoneras.Cancelar
                CodCom = ""
                NroAsi = 0
        End Select
        ' Closes the dialog for every button, which lets the modal Mostrar call in ModificarModelo
        ' return.
        DialogFiltro.Cerrar()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The argument is the Estados value passed to RunWorkerAsync:
    ''' Consultando refreshes the listing, and Modificando fetches report data for the selected
    ''' record plus either NroAsi or CodCom.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString
            Case Estados.Consultando : Est.Consultar(dt, Grmodelos.NUMERO_ & Op.Mayor & Desde.ToString & OpC.OpY, orden:=Campos.CodEmp_)
            Case Estados.Modificando
                dsReport = Sis.GetReportData(NroAsi, Est.NUMERO_, Est.TABLA_, Est.TIPCOM_, CodCom)
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case Estados.Consultando
                DG.DSource = dt
                DG.SetearGrilla()
                ' Moves the grid back to the last selected number after the refresh, so the
                ' selection survives saves and additions.
                If Est.NUMERO_ <> 0 Then DG.Buscar(Est.NUMERO_.ToString, Grmodelos.NUMERO_)
            Case Estados.Modificando
                If dsReport IsNot Nothing Then
                    ' Clears the report and reloads it from RPTXML_, dropping any earlier data,
                    ' before the new DataSet is registered.
                    report.Clear()
                    report.ReportResourceString = Est.RPTXML_
                    report.RegisterData(dsReport)
                    ' Registering data leaves the report's data sources disabled; only tables that
                    ' already exist in the template are turned on here, and the others stay
                    ' unused.
                    For Each dt As DataTable In dsReport.Tables
                        If report.GetDataSource(dt.TableName) IsNot Nothing Then
                            CType(report.GetDataSource(dt.TableName), DataComponentBase).Enabled = True
                        End If
                    Next
                Else
                    MsgBox("Falta el Comprobante, no puedo Generar el Modelo, tengo Nada que hacer!!!", vbInformation)
                End If
                ' The designer is still enabled when no data came back, so the bare template can
                ' be edited anyway.
                DC1.Report = report
                DC1.Enabled = True
                DC1.RefreshLayout()
                ' Atras stays hidden until the designer holds an editable report, so a built-in
                ' model can only be requested from that point.
                BTGeneral.Items(Grbotoneras.Atras).Control.Visible = True
        End Select
    End Sub

    Private Sub ConfigurarControles()
        Crud1.PH = Ent.PH

        With DP
            .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm
            ' Builds the panel from Est's columns and then hides the technical ones;
            ' ReCrearControles has to run after the Oculto flags are set.
            .items.ImportFromColumns(Est.Columns)
            .items(Grmodelos.TABLA_).Oculto = True
            .items(Grmodelos.TIPCOM_).Oculto = True
            .items(Grmodelos.SETASI_).Oculto = True
            .items(Grmodelos.MAIL_).Oculto = True
            .items(Grmodelos.RPTBIN_).Oculto = True
            .items(Grmodelos.CODGRU_).Oculto = True
            .items(Grmodelos.NroAsi).Oculto = True
            .ReCrearControles()
        End With

        DG.Items.Add(Campos.CodEmp_, Titulos.cCodEmp, 100)

        With BTOpciones
            .Items.Add(Grbotoneras.PreviewGeneral, Pool.pGenReport, TiposDeControl.Boton).Grupo = GrupoBotonera.Informes
            .ReCrearControles()
        End With
        With BTGeneral
            .Items.Add(Grbotoneras.Atras, Pool.pCancelar, TiposDeControl.Boton).Grupo = GrupoBotonera.Aceptar_Cancelar
            .ReCrearControles()
            ' Hidden here; EndAsyncProcess shows it and Cancelar or read-only loads hide it again.
            .Items(Grbotoneras.Atras).Control.Visible = False
        End With

    End Sub

    Private Sub Consultar()
        DG.Reset()
        ' Passes the current CRUD state as the worker argument, so the worker only refreshes the
        ' listing while Consultando.
        BW1.RunWorkerAsync(Crud1.Estado)
    End Sub

    ''' <summary>
    ''' With SoloLectura True the template is shown at once in a disabled designer. With False the
    ''' data load is only queued, and the report reaches DC1 in EndAsyncProcess. An empty RPTXML_
    ''' leaves a blank report.
    ''' </summary>
    Private Sub GenReport(Optional SoloLectura As Boolean = True)
        Try
            report = New Report
            dsReport = Nothing
            If Est.RPTXML_ <> "" Then
                report.LoadFromString(Est.RPTXML_)
            End If
            If Not SoloLectura Then
                ' When the worker is already busy the request is dropped rather than queued.
                If Not BW1.IsBusy Then BW1.RunWorkerAsync(Estados.Modificando)
            Else
                DC1.Report = report
                DC1.Enabled = Not SoloLectura
                DC1.RefreshLayout()
                BTGeneral.Items(Grbotoneras.Atras).Control.Visible = Not SoloLectura
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "")
        End Try
    End Sub


    Private Sub GenReportModelo()
        Try
            ' Picks an embedded template from the table and TIPCOM_ pair. When no pair matches,
            ' RPTXML_ keeps its previous value and the message appears only if that value is
            ' empty.
            Select Case Est.TABLA_
                Case TablasSabio.OrdenesCompra
                    If Est.TIPCOM_ = 4 Then
                        Est.RPTXML_ = My.Resources.OrdenDeCompraCostosP
                    ElseIf Est.TIPCOM_ = 5 Then
                        Est.RPTXML_ = My.Resources.OrdenDeCompraComision
                    ElseIf Est.TIPCOM_ = 2 Then
                        Est.RPTXML_ = My.Resources.OrdenCP
                    ElseIf Est.TIPCOM_ = 1 Then
                        Est.RPTXML_ = My.Resources.OrdenDeCompraCostosP
                    End If
                Case TablasSabio.Facturas_
                    If Est.TIPCOM_ = 2 Then
                        Est.RPTXML_ = My.Resources.facturasFCV_CPP
                    ElseIf Est.TIPCOM_ = 1 Then
                        Est.RPTXML_ = My.Resources.facturasFCV_CP
                    End If
                Case TablasSabio.asientos
                    If Est.TIPCOM_ = 6 Then Est.RPTXML_ = My.Resources.OrdenPAsientosP
                Case TablasSabio.RecuIno
                    If Est.TIPCOM_ = 3 Then Est.RPTXML_ = My.Resources.ReciboP
            End Select
            If Est.RPTXML_ = "" Then MsgBox("Falta Programar el Modelo, no puedo Generar el Modelo!!!", vbInformation)
            ' Runs even when no template was found, so the designer still opens with the data on a
            ' blank report.
            GenReport(False)
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "")
        End Try
    End Sub

    Private Sub ModificarModelo()
        DialogFiltro = New Dialogos
        With DialogFiltro
            .Titulo = "Modelo de Comprobante"
            .Tipo = TiposDeDialogos.StandardConBoton
            .Estado = EstadosPanel.EnCreacion
            .ItemsDP.Clear()
            .ItemsDP.Add(Grmodelos.NroAsi, "Nro. de Asiento", TiposDeControl.Numerico)
            .ItemsDP.Add(Grmodelos.TipoCom, "Tipo de Comprobante", TiposDeControl.Combo)
            .ItemsBT.Clear()
            .ItemsBT.Add(Grbotoneras.Aceptar, "Usar Modelo Seleccionado", TiposDeControl.Boton)
            .ItemsBT.Add(Grbotoneras.Cancelar, "Cancelar", TiposDeControl.Boton)
            ' Modal, so the code below runs only after the dialog closes and has set or cleared
            ' CodCom and NroAsi.
            .Mostrar("", 350, 230, ModoDialog.Modal)
            If Not String.IsNullOrEmpty(CodCom) OrElse NroAsi <> 0 Then
                GenReport(False)
            End If
        End With
    End Sub


End Class

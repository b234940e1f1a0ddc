' Maintains the table of talonarios. The filter panel FP picks the company, the comprobante code
' and whether to list everything. A background query fills the grid DG, and the detail panel DP
' edits the selected record, which the accept button saves or deletes through Sistema. Consultar
' copies the filters into CCon.Codigo and VerTodos and starts BW1; RunAsyncProcess then loads
' Talo.dt, and EndAsyncProcess binds it to the grid. CCon.Codigo also fixes the code that later
' saves and deletes are written under.
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Contabilidad
Imports SylaVel
Imports Comunes
Imports Krypton.Toolkit

Public Class FrmTalonarios

    Private Sub FrmTalonarios_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Controls must be configured before the state change, so that the panel items exist when
        ' Crud1 switches them to browsing. BTOpciones stays disabled until a query returns at
        ' least one row.
        Call ConfigurarControles()
        Crud1.CambiarEstado(Estados.Navegando)
        BTOpciones.Enabled = False

    End Sub

    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar

        ' A query that arrives while BW1 is still running is dropped rather than queued.
        If Not BW1.IsBusy Then Call Consultar()

    End Sub
    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper

        ' Only the company filter gets a lookup helper. For any other item, bh is left as the
        ' caller passed it.
        Select Case d.Nombre
            Case cEmpresa
                bh = Sis.GetBuscadorHelperXTabla(cEMPRESAS, cRAZON_SOCIAL, Nothing, cNulo, 500, cNulo, cNulo)
        End Select

    End Sub

    Private Sub DG_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG.CambioFilaSeleccionada

        Try

            ' Skipped while a query runs, because the grid is being rebound and its rows are not
            ' final.
            If r IsNot Nothing And Not BW1.IsBusy Then

                ' A row without a CAE type falls back to the first combo entry (csComprobante, in
                ' the order DP_NecesitoComboBox adds them). This relies on cboTipCae having been
                ' captured there; if it was not, the exception goes to ProcesarExcepciones.
                ' Valor(False) is used here and for the printer list.
                If Not String.IsNullOrEmpty(NNString(r.Cells(cCodTipoCae).Value)) Then
                    DP.items(cCodTipoCae).Valor(False) = r.Cells(cCodTipoCae).Value
                Else
                    DP.items(cCodTipoCae).Valor(False) = cboTipCae.Items(0)
                End If

            End If

        Catch ex As Exception
            ProcesarExcepciones(ex, cNulo, cNulo, Nothing)
        End Try

    End Sub
    Private Sub DP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DP.NecesitoBuscadorHelper

        Select Case d.Nombre
            ' The secondary seller and the cash box are looked up in their own tables. Any other
            ' name leaves bh unchanged.
            Case vendedor
                bh = Sis.GetBuscadorHelperXTabla(cEMPLEADOS, cNOMBRES, Nothing, cNulo, 500, cNulo, cNulo)
            Case csCaja
                bh = Sis.GetBuscadorHelperXTabla(cCAJAS, cNOMBRES, Nothing, cNulo, 500, cNulo, cNulo)
        End Select

    End Sub

    ''' <summary>
    ''' Holds the CAE-type combo that DP hands out, so DG_CambioFilaSeleccionada can read its first
    ''' item later.
    ''' </summary>
    Private cboTipCae As KryptonComboBox
    Private Sub DP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles DP.NecesitoComboBox

        Select Case d.Nombre

            Case cCodTipoCae

                ' Clearing first keeps the five fixed entries from being duplicated if DP asks for
                ' the combo again.
                cbo.Items.Clear()

                cbo.Items.Add(csComprobante)
                cbo.Items.Add(csSecuenciaLiquidacion)
                cbo.Items.Add(csSecuenciaSolicitudPago)
                cbo.Items.Add(csRemito)
                cbo.Items.Add(csPagoAcuenta)

                cboTipCae = cbo

        End Select

    End Sub
    Private Sub DP_ValidarCampo(d As DataItem) Handles DP.ValidarCampo

        Select Case d.Nombre

            ' Runs when either field changes, and the error goes on whichever field triggered it.
            ' Example: CAE type empty and company 5 gives cTipoDeCaeRequerido; CAE type empty and
            ' company 0 clears the error.
            Case cCodTipoCae, CODIGO_EMPRESA

                If DP.items(cCodTipoCae).ValString = cNulo And DP.items(CODIGO_EMPRESA).ValInt32 <> 0 Then
                    DP.SetError(d, cTipoDeCaeRequerido)
                Else
                    DP.SetError(d, cNulo)
                End If

        End Select

    End Sub
    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick

        Try

            Select Case d.Nombre

                Case botonAceptar

                    ' With validation errors pending, nothing is saved and the form stays in its
                    ' current state.
                    If Not DP.HayErrores Then

                        ' Adding and editing need separate permissions and exit immediately
                        ' without one. Deleting is checked further down, and a refused delete
                        ' still falls through to browsing and a requery.
                        If Crud1.Estado = Estados.Agregando AndAlso Not Ent.UH.TienePermiso(PERMISO_AGREGAR_TALONARIOS) Then
                            SinPermiso(cNulo) : Exit Sub
                        End If
                        If Crud1.Estado = Estados.Editando AndAlso Not Ent.UH.TienePermiso(PERMISO_EDITAR_TALONARIOS) Then
                            SinPermiso(cNulo) : Exit Sub
                        End If

                        If Crud1.Estado <> Estados.Eliminando Then

                            ' Copies the panel's current values into the Talo entity before it is
                            ' written.
                            Talo.SetProperty(DP.items.GetRow)

                            If Crud1.Estado = Estados.Agregando Then
                                ' In add mode NUMERO_ is forced to 0, whatever the panel row held.
                                Talo.NUMERO_ = 0
                            End If

                            Dim vendSec As String = DP.items(vendedorsec).ValString

                            ' The secondary seller code is sent only when Ver secundario is
                            ' checked and Sec. is not empty. Example: checked with "V2" sends
                            ' "V2"; unchecked sends cNulo even if Sec. has text.
                            If DP.items(cVerSec).ValBoolean And vendSec <> cNulo Then
                                ' CCon.Codigo is whatever the last Consultar set, so the record is
                                ' written under the filter's company or comprobante code.
                                Sis.GrabaTalonario(Talo, CCon.Codigo, vendSec, DP.items(cCodTipoCae).ValString)
                            Else
                                Sis.GrabaTalonario(Talo, CCon.Codigo, cNulo, DP.items(cCodTipoCae).ValString)
                            End If

                        Else

                            If Ent.UH.TienePermiso(PERMISO_ELIMINAR_TALONARIOS) Then
                                Sis.EliminarTalonario(Talo, CCon.Codigo)
                            Else
                                SinPermiso(cNulo)
                            End If

                        End If

                        ' Returning to browsing and requerying lets the grid show the saved or
                        ' deleted record. An exception skips both and leaves the state unchanged.
                        Crud1.CambiarEstado(Estados.Navegando)

                        Consultar()

                    End If

            End Select

        Catch ex As Exception
            MostrarError(Titulo, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sis is built from Ent2, while Talo and CCon share Ent, whose Worker and WEvent
    ''' RunAsyncProcess sets.
    ''' </summary>
    Private ReadOnly Sis As Sistema
    Private ReadOnly CCon As BEComprobantes
    Private ReadOnly Talo As TALONARIOS
    ''' <summary>
    ''' Talo.dt, not this field, carries the query result from RunAsyncProcess to EndAsyncProcess.
    ''' </summary>
    Private ReadOnly dtTalonarios As DataTable
    ''' <summary>
    ''' Written by Consultar before the worker starts, and read by RunAsyncProcess.
    ''' </summary>
    Private VerTodos As Boolean


    Protected Overrides Sub RunAsyncProcess(ByRef Worker As ComponentModel.BackgroundWorker, e As ComponentModel.DoWorkEventArgs)

        ' Hands the worker and its event arguments to Ent, so that code working through Ent can
        ' reach them.
        Ent.Worker = Worker
        Ent.WEvent = e

        ' The argument is the string given to RunWorkerAsync. Only cCONSULTAR loads data;
        ' csIMPRIMIR reports progress only.
        Select Case e.Argument.ToString

            Case cCONSULTAR

                Worker.ReportProgress(0, Message.CargandoDatos)

                ' Loads into the shared entity and touches no controls; the grid is bound later in
                ' EndAsyncProcess.
                Talo.dt = CCon.GetTalonarios(cNulo, VerTodos, cNulo)

            Case csIMPRIMIR

                Worker.ReportProgress(0, Message.CargandoDatos)

        End Select

    End Sub
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)

        Try

            Select Case CurrentAsyncProcess

                Case cCONSULTAR

                    ' Binds the freshly loaded table. The printer option becomes usable only when
                    ' the query returned rows.
                    DG.DSource = Talo.dt
                    DG.SetearGrilla()
                    BTOpciones.Enabled = Talo.dt.Rows.Count > 0

                Case csIMPRIMIR

            End Select

        Catch ex As Exception
            ProcesarExcepciones(ex, cNulo, cNulo, Nothing)
        End Try

    End Sub

    'Funciones Generadas
    Public Sub New()

        InitializeComponent()

        ' The ReadOnly fields can be assigned only here, after InitializeComponent has created the
        ' panels.
        Sis = New Sistema(Ent2)

        Talo = New TALONARIOS(Ent)
        CCon = New BEComprobantes(Ent)

    End Sub

    Private Sub ConfigurarControles()

        With FP

            .PH = Ent.PH

            .Height = 75

            ' Three filters feed Consultar: company, list all, and a comprobante code that takes
            ' priority over the company.
            .Items.Add(cEmpresa, "Empresa", TiposDeControl.cuc_Buscador, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing)
            .Items.Add(cTodos, cListarTodo, TiposDeControl.cuc_CheckBox, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing)
            .Items.Add(cTipoComprobante, "Comprobante", TiposDeControl.cuc_TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing)
            .ReCrearControles()

        End With

        With DG

            .PH = Ent.PH

            ' Grid columns with relative widths 15, 65, 10 and 10.
            .Items.Add(cCodTipCae, "Codigo", 15, cNulo, Nothing)
            .Items.Add(cNOMBRES, "Descripcion", 65, cNulo, Nothing)
            .Items.Add(vendedorsec, "Sec.", 10, cNulo, Nothing)
            .Items.Add(cTipoCae, "Tipo", 10, cNulo, Nothing)

        End With

        With DP

            ' Every detail item is placed in the cAFIP group. ReCrearControles builds the controls
            ' only after all items have been added.
            .columnas = 2
            .PH = Ent.PH

            ' Lets buscador items open other forms through the main window.
            .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm

            .items.Add(cCodTipCae, "Codigo", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cNOMBRES, "Descripcion", TiposDeControl.cuc_TextBox, 0, False, Nothing, Type.GetType(strTipoTEXTO), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cMostrar, "Mostrar en facturador", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, True, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cSignoCuentaCorriente, "Mostrar en imputaciones", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cVerSec, "Ver secundario", TiposDeControl.cuc_CheckBox, 0, True, Nothing, Type.GetType(strTipoBOOLEAN), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(vendedorsec, "Sec.", TiposDeControl.cuc_TextBox, 1, True, Nothing, Type.GetType(strTipoTEXTO), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(CODIGO_EMPRESA, "Codigo empresa", TiposDeControl.cuc_CheckBox, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cAplicaIva, "Aplica iva", TiposDeControl.cuc_CheckBox, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            ' A combo whose entries come from DP_NecesitoComboBox.
            .items.Add(cCodTipoCae, "Tipo de CAE", TiposDeControl.cuc_ComboBox, 0, True, Nothing, Type.GetType(strTipoTEXTO), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cTieneNumeracion, "Tiene numeracion", TiposDeControl.cuc_CheckBox, 0, True, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cTieneNumeracionAutomatica, "Permite numeracion manual", TiposDeControl.cuc_CheckBox, 0, True, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(csCaja, "Caja", TiposDeControl.cuc_Buscador, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cActivo, "Activo", TiposDeControl.cuc_CheckBox, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(vendedor, "Empleado", TiposDeControl.cuc_Buscador, 0, True, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cMultiplesImpresoras, "Poder Multi Impresora", TiposDeControl.cuc_TextBox, 100, True, Nothing, Type.GetType(strTipoTEXTO), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cSignoCuentaCorriente2, "Signo AFIP", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cEsFiscal, "Fiscal", TiposDeControl.cuc_CheckBox, 0, True, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cEsElectronico, "Electronico", TiposDeControl.cuc_CheckBox, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cImprimeDirecto, "Imprime directo", TiposDeControl.cuc_CheckBox, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cPuntoDeVenta, "Punto de venta", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(COD_MONEDA, "Moneda por defecto", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cSiguienteNumero, "Para la emision", TiposDeControl.cuc_TextBoxNumerico, 0, True, Nothing, Type.GetType(strTipoINT32), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(csConcepto, "Concepto", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, False, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(csFormatoEnLaNube, "Formato en la nube", TiposDeControl.cuc_TextBoxAlfaNumerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(csFormatoImpresora, "Formato impresora", TiposDeControl.cuc_TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(cPermiteNumeracionManual, "Permite numeracion manual", TiposDeControl.cuc_CheckBox, 0, True, Nothing, Type.GetType(strTipoSTRING), Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            ' Filled by VerImpresoras.
            .items.Add(cImpresoraFiscal, "Impresoras", TiposDeControl.cuc_TextBoxMultilinea, 0, True, Nothing, Nothing, Nothing, Nothing, False, 3, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .items.Add(ImpresoraEnLaNube, cNulo, TiposDeControl.cuc_Grilla, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing).Grupo = cAFIP

            .ReCrearControles()

        End With

        With BTOpciones

            .PH = Ent.PH

            ' Its click is handled in BT_HizoClick.
            .Items.Add(csVerImpresora, "Ver impresoras", TiposDeControl.cub_Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, cNulo, True, cNulo, Nothing)
            .ReCrearControles()

        End With

    End Sub

    Private DiccionarioFP As Dictionary(Of String, Object)
    Private Sub Consultar()

        DG.Reset()

        ' Keeps a snapshot of the filters used for this query.
        DiccionarioFP = FP.Filtros

        ' A non-empty comprobante code overrides the company. Example: company "E1" with
        ' comprobante "FA" queries "FA"; with the comprobante empty, it queries "E1".
        CCon.Codigo = FP.Items(cEmpresa).ValString
        If FP.Items(cTipoComprobante).ValString <> cNulo Then CCon.Codigo = FP.Items(cTipoComprobante).ValString
        VerTodos = FP.Items(cTodos).ValBoolean

        ' BackgroundWorker.RunWorkerAsync throws InvalidOperationException while a run is in
        ' progress, so FP_Consultar calls this only when BW1 is idle.
        BW1.RunWorkerAsync(cCONSULTAR)

    End Sub
    ''' <summary>
    ''' Opens the form filtered to one comprobante code and starts the query at once.
    ''' </summary>
    Public Sub Mostrar(CodigoCompro As String)
        Show()
        FP.Items(cTipoComprobante).Valor(True) = CodigoCompro
        Consultar()
        Activate()
    End Sub
    'especiales

    Public Sub VerImpresoras()
        Try

            Dim Impresoras As String = cNulo

            ' Each installed printer name is followed by ENTER. With no printers, the field ends
            ' up as cNulo.
            For Each printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters

                Impresoras &= CStr(printer) + ENTER

            Next

            DP.items(cImpresoraFiscal).Valor(False) = Impresoras

        Catch ex As Exception

            ' On failure, the error text replaces the list in the same field.
            DP.items(cImpresoraFiscal).Valor(False) = "Error recuperando las impresoras... : " & ex.Message

        End Try
    End Sub

    Private Sub BT_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        ' Only the Ver impresoras button is handled; any other item does nothing.
        Select Case d.Nombre
            Case csVerImpresora
                Call VerImpresoras()
        End Select
    End Sub

End Class

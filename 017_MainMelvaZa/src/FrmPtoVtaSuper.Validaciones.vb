' Builds the end-of-shift (Z closing) dialog, moves the product-grid selection, and runs the
' checks made before a sale on the cash box, the AFIP account data, the fiscal printer and the
' credit limit. Most of it reads and writes state on comproConHelper (cash box, shift, header,
' account) and on fields of the form, such as controlCajaAbierta, cajasParaControl, yaSalioLimCred
' and drArticuloPickeado. The Controlar functions share one contract: they return False and put a
' message in the ByRef errores. ControlarFiscal also shows its own message box. The last two
' functions test whether a code appears in a '#'-separated list held in system parameters.
Imports System.Data
Imports BE_Comprobantes
Imports System.IO.File
Imports BE_Ventas.BEVentas
Imports BaseForms.FrmBase
Imports BE_Stock
Imports BE_Tesoreria
Imports System.Security
Imports BE_Cuentas
Imports BaseForms.KryptonBaseForm
Imports System.Runtime.InteropServices
Imports EnumsSistema
Imports Comunes.Modulo1
Imports BE_Impuestos
Imports BaseForms
Imports BE_Contabilidad
Imports BaseForms.FrmBase.TitleButton
Imports JaldaVan
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Krypton.Toolkit
Imports Krypton.Navigator
Imports BE_Formularios
Imports BE_Contador
Imports FastReport
Imports UtilData
Imports System.Runtime.Caching
Imports Newtonsoft.Json
Imports System.Text.Json
Imports BaseForms.Dialogos
Imports System.ServiceProcess
Imports Krypton.Navigator.KryptonPage
Imports Serilog
Imports BE_Ws_Afip
Imports EnumsAfip
Imports Comunes.FuncionesComunes
Imports WizardComprobantes.ValidacionNroMagico
Imports FastReport.Barcode

Partial Public Class FrmPtoVtaSuper
    Inherits BaseForms.FrmBase

#Region "CommonVars"

#End Region

#Region "Controles"
#End Region

#Region "Variables de Productos"

#End Region


#Region "CierreZ"

    ''' <summary>
    ''' Builds and shows the modal shift-closing dialog. When no debugger is attached, it refuses
    ''' unless the voucher type is fiscal or has a CAE, and it always refuses for quotes. It
    ''' refreshes the cash shift before reading any totals.
    ''' </summary>
    Private Sub MostrarDialogCierreTurno()
        Try
            Cursor.Current = Cursors.WaitCursor
            If Not Debugger.IsAttached Then
                If (Not comproConHelper.EsFiscal AndAlso Not comproConHelper.TieneCAE) OrElse comproConHelper.EsPresupuesto Then
                    MsgBox("", vbInformation)
                    Exit Sub
                End If
            End If
            ' Refreshes the shift data before the dialog is built, so the dialog does not show the
            ' state of an earlier shift.
            ActualizarTurnoCaja()
            DialogCierreTurno = New Dialogos()
            With DialogCierreTurno
                .Nombre = ""
                .Titulo = "" & comproConHelper.Caja.NOMBRE_
                .Titulo = ""
                .Tipo = TiposDeDialogos.GrillaYDatos
                .TipoGrilla = TiposDeGrillas.Edicion
                .Estado = EstadosPanel.Edicion
                .DPTipoCabecera = NavigatorMode.Group
                .DPColspan = 2
                .fuente = fontNormal
                .CancelarOnEscape = True
                .ItemsDP.Clear()
                .ItemsDP.Add("", "" & comproConHelper.Mon.NOMBRE_, TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                ' When ConCambio is off, a Vacio item takes the slot instead, so the number of
                ' items added before later ones stays the same in both branches.
                If ConCambio Then
                    .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                Else
                    .ItemsDP.Add("", "", TiposDeControl.Vacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                End If
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                .ItemsDP.Add("", "", TiposDeControl.Vacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                If ConCambio Then
                    .ItemsDP.Add("", "", TiposDeControl.Numerico, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                Else
                    .ItemsDP.Add("", "", TiposDeControl.Vacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                End If
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                .ItemsDP.Add("", "", TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                .ItemsDP.Add("", "", TiposDeControl.Vacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .ItemsDP.Add("", "", TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                If Not HayEquiposPosnet Then
                    .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                Else
                    .ItemsDP.Add("", "", TiposDeControl.Texto, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, True, 0, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                End If
                ' Talonarios for the user's point of sale. If any exist, three extra items are
                ' added and the dialog grows from 727 to 768 pixels high, while the grid shrinks
                ' from 210 to 190 to make room.
                dtTalonariosCierreZ = comproConHelper.ConsultarTalonariosCierreZ(CInt(Ent.Usuario.PTOVTA_))
                Dim alto As Integer = 727
                .AlturaGrilla = 210
                If dtTalonariosCierreZ IsNot Nothing AndAlso dtTalonariosCierreZ.Rows.Count > 0 Then
                    alto = 768
                    .AlturaGrilla = 190
                    .ItemsDP.Add("", "", TiposDeControl.Titulo, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                    .ItemsDP.Add("", "", TiposDeControl.Numero, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, False, 3, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                    .ItemsDP.Add("", "", TiposDeControl.Combo, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, False, 3, 0, "", True, "", Nothing).Presentacion = TiposDePresentacion.Normal
                End If
                ' The POS amount field is editable only when integrated coupons exist. With
                ' TotalCuponesIntegrados = 0 it is read-only.
                If ConPosNet AndAlso PosNetHelper IsNot Nothing Then
                    Dim item As DataItem = .ItemsDP.Add("", "", TiposDeControl.Numero, 0, False, Nothing, Type.GetType(""), Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
                    item.Presentacion = TiposDePresentacion.Normal
                    item.SoloLectura = TotalCuponesIntegrados = 0
                End If
                ' The grid source depends on the POS equipment. Without it, the card table is
                ' loaded and given two extra columns, a string and a decimal, to hold the entered
                ' values. With it, the equipment table Equi.dt is used directly.
                If Not HayEquiposPosnet Then
                    .ItemsDG.Clear()
                    .TituloDG = ""
                    .ItemsDG.Add("", "", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
                    .ItemsDG.Add("", "", 20, "", Nothing).SoloLectura = True
                    .ItemsDG.Add("", "", 20, "", Nothing).TipoControl = TiposDeControl.Texto
                    .ItemsDG.Add("", "", 20, "", Type.GetType("")).TipoControl = TiposDeControl.Numerico
                    Dim tarj As New TARJETAS(Ent)
                    tarj.Consultar(tarj.dt, "", False, "", False, "")
                    tarj.dt.Columns.Add("", GetType(String))
                    tarj.dt.Columns.Add("", GetType(Decimal))
                    .Dt = tarj.dt
                Else
                    .ItemsDG.Clear()
                    .TituloDG = ""
                    .ItemsDG.Add("", "", TiposDeControl.Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Oculto = True
                    .ItemsDG.Add("", "", 20, "", Nothing).SoloLectura = True
                    .ItemsDG.Add("", "", 20, "", Nothing).TipoControl = TiposDeControl.Texto
                    .ItemsDG.Add("", "", 20, "", Type.GetType("")).TipoControl = TiposDeControl.Numerico
                    .Dt = Equi.dt
                End If
                .ItemsBT.Clear()
                .ItemsBT.Add("", "", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .ItemsBT.Add("", "", TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                ' The cursor is reset before Mostrar, because a modal dialog blocks until it is
                ' closed.
                Cursor.Current = Cursors.Default
                .Mostrar("", 800, alto, ModoDialog.Modal)
            End With
        Catch ex As Exception
            ' Wraps the original exception as the inner exception, so the caller's handler keeps
            ' the original stack.
            ProcesarExcepciones(New Exception("", ex))
        End Try
    End Sub
#End Region

#Region "Navegar en la Grilla"

    ''' <summary>
    ''' Moves the grid selection one row up or down from the selected row, or jumps to an explicit
    ''' index when one is given. It then makes the newly selected row the picked article and pushes
    ''' its code into the stock helper. The current cell is always set in column 2.
    ''' </summary>
    Private Sub MoverSeleccionGrilla(Optional direccion As DireccionMovimiento = DireccionMovimiento.arriba, Optional index As Integer = -1)
        Try
            If dgvArticulos.Rows.Count <= 0 Then Exit Sub
            If index = -1 Then
                ' Throws ArgumentOutOfRangeException if no row is selected. The Catch below
                ' absorbs it, so nothing moves and the picked article is not refreshed.
                Dim rowIndex = dgvArticulos.SelectedRows(0).Index
                Select Case direccion
                    Case DireccionMovimiento.arriba
                        ' On the first row (rowIndex - 1 = -1) or the last row, the Rows indexer
                        ' throws ArgumentOutOfRangeException instead of returning Nothing. Control
                        ' jumps to the empty Catch, and the selection stays where it was.
                        If dgvArticulos.Rows(rowIndex - 1) IsNot Nothing Then
                            dgvArticulos.ClearSelection()
                            dgvArticulos.CurrentCell = dgvArticulos.Rows(rowIndex - 1).Cells(2)
                            dgvArticulos.Rows(rowIndex - 1).Selected = True
                        End If
                    Case DireccionMovimiento.abajo
                        If dgvArticulos.Rows(rowIndex + 1) IsNot Nothing Then
                            dgvArticulos.ClearSelection()
                            dgvArticulos.CurrentCell = dgvArticulos.Rows(rowIndex + 1).Cells(2)
                            dgvArticulos.Rows(rowIndex + 1).Selected = True
                        End If
                End Select
            ElseIf index <> -1 Then
                If dgvArticulos.Rows(index) IsNot Nothing Then
                    dgvArticulos.ClearSelection()
                    dgvArticulos.CurrentCell = dgvArticulos.Rows(index).Cells(2)
                    dgvArticulos.Rows(index).Selected = True
                End If
            End If
            If dgvArticulos.SelectedRows IsNot Nothing AndAlso dgvArticulos.SelectedRows.Count > 0 Then
                ' Takes the underlying DataRow from the DataRowView bound to the row, so the
                ' picked article is read from the source table, not from the cell values.
                drArticuloSeleccionado = CType(dgvArticulos.SelectedRows(0).DataBoundItem, DataRowView).Row
            End If
            If drArticuloSeleccionado IsNot Nothing Then
                drArticuloPickeado = drArticuloSeleccionado
                comproConHelper.StockHelper.Art.CODIGO_ = NNString(drArticuloPickeado(St_Articulos.CODIGO_))
                SetArticuloPickeado()
            End If
        Catch aooerx As ArgumentOutOfRangeException
        Finally
            ' Runs on every exit path, including the swallowed exception, so yaCargoClave is
            ' always cleared after a navigation attempt.
            yaCargoClave = False
        End Try
    End Sub

#End Region

#Region "Controles, formatos, etc"

    ''' <summary>
    ''' Checks, in order, that a cash box is chosen, that it is enabled for this voucher sequence,
    ''' and, if the CATFAC parameter asks for it, that a shift left open across days is cut and
    ''' reopened. At the end a shift must be open.
    ''' </summary>
    Private Function ControlarCaja(Optional ByRef errores As String = "") As Boolean
        If comproConHelper.Caja Is Nothing OrElse comproConHelper.Caja.NUMERO_ = 0 Then
            errores = "No se eligió ninguna caja."
            Return False
        ElseIf comproConHelper.CajasHabili IsNot Nothing AndAlso comproConHelper.CajasHabili.Length > 0 AndAlso Not comproConHelper.CajasHabili.Contains(NNString(comproConHelper.MCaja.NROCAJ_)) Then
            errores = "La caja """ & comproConHelper.Caja.NOMBRE_ & """ no está habilitada para la secuencia de este comprobante."
            Return False
        Else
            'Verifico si hay que cortar el turno
            If Ent.PH.Setear("CATFAC") AndAlso Ent.PH.BOOLE1_ Then

                ' TEXTO2_ holds '#'-separated voucher codes. If it is blank, the open-cash control
                ' applies to every voucher.
                If Ent.PH.TEXTO2_ <> "" Then
                    Dim CajasATenerEnCuenta = Split(Ent.PH.TEXTO2_, "#")
                    controlCajaAbierta = CajasATenerEnCuenta.Contains(comproConHelper.Codigo)
                Else
                    controlCajaAbierta = True
                End If

                ' TEXTO1_ holds '#'-separated cash-box numbers. If it is blank, cajasParaControl
                ' keeps whatever value it already had from an earlier call.
                If Ent.PH.TEXTO1_ <> "" Then
                    cajasParaControl = Split(Ent.PH.TEXTO1_, "#")
                End If

                If cajasParaControl IsNot Nothing AndAlso cajasParaControl.Contains(NNString(comproConHelper.MCaja.NROCAJ_)) Then
                    ' DateDiff by day counts calendar-day boundaries, not full 24-hour periods. A
                    ' box opened at 23:50 yesterday gives dias = 1 at 00:10 today, which triggers
                    ' the cut.
                    Dim dias = DateDiff(DateInterval.Day, comproConHelper.MCaja.FECAPE_, Date.Now)

                    If dias >= 1 Then
                        Dim dtControl As DataTable = tesoreriaHelper.ConsultarCajasAbiertas(0, CInt(Ent.Usuario.NUMERO_))
                        If dtControl.Rows.Count > 0 Then
                            ' Closes the shift of the first open cash box found for the current
                            ' user, then opens a new shift on the selected box. If the close
                            ' fails, its message is prefixed and the check fails.
                            controlCajaAbierta = tesoreriaHelper.CerrarTurnoCaja(NNInt32(dtControl.Rows(0)("MCaja")), errores)
                            If controlCajaAbierta Then
                                'es el caso de la primera apertura, cuando hay q. verificar si hay turno abierto
                                comproConHelper.TurnoCaja = tesoreriaHelper.AbrirTurnoCaja(CInt(comproConHelper.Caja.NUMERO_), 0)
                            Else
                                errores = "Error en la apertura del turno: " & errores
                                Return False
                            End If
                        End If
                    End If
                End If
            End If

            ' This final gate runs whether or not the cut above happened. The enabled-box check is
            ' repeated because the shift may have just been reopened.
            If comproConHelper.TurnoCaja = 0 OrElse Not comproConHelper.CajaAbierta Then
                errores = "No hay turno de caja abierto!"
                Return False
            ElseIf Not comproConHelper.CajasHabili Is Nothing AndAlso comproConHelper.CajasHabili.Length > 0 Then
                If Not comproConHelper.CajasHabili.Contains(NNString(comproConHelper.MCaja.NROCAJ_)) Then
                    errores = "La caja no está habilitada para la secuencia de este comprobante."
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs only when the voucher type requires AFIP account validation. A fresh BECuentas is
    ''' created on Ent2 for each call, and the validator's detail text is appended to the message.
    ''' </summary>
    Private Function ControlarCtaAFIP(Optional ByRef errores As String = "") As Boolean
        If comproConHelper.ValidaCtaAFIP = True Then
            Dim detalle = String.Empty
            cuentasHelper = New BECuentas(Ent2)
            If Not cuentasHelper.ValidarCuentaAFIP(CAEHelper, comproConHelper.Cta, detalle) Then
                errores = "La cuenta del comprobante posee datos incorrectos para AFIP. " & detalle
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validates the fiscal number through the fiscal driver, but only for generated fiscal
    ''' vouchers, and sets the printer status label. Other voucher types skip the printer and pass.
    ''' </summary>
    Private Function ControlarFiscal(Optional ByRef errores As String = "") As Boolean
        Cursor.Current = Cursors.WaitCursor
        Dim f As Form = Nothing
        Try
            If comproConHelper.EsGenerado AndAlso comproConHelper.EsFiscal Then
                f = ProgressBox("Validando cuenta...", "Por favor, espere un momento.")
                f.Show(Me)
                f.Refresh()
                ' The driver is created lazily on first use and reused on later calls.
                If comproConHelper.DriverFiscal Is Nothing Then
                    ControladorFiscal.SetDriverFiscal(comproConHelper)
                End If
                If comproConHelper.ValidarNroFiscal(errores) Then
                    lblEstadoImpresora.Text = "IMPRESORA OK"
                    lblEstadoImpresora.ForeColor = Color.Black
                    f.Close()
                Else
                    lblEstadoImpresora.Text = "ERROR"
                    lblEstadoImpresora.ForeColor = Color.Red
                    ' Appends every entry of plog to the error text before showing it, so the user
                    ' sees the driver log along with the validation message.
                    If plog IsNot Nothing AndAlso plog.Count > 0 Then
                        For Each ll In plog.Keys
                            errores &= vbNewLine & plog(ll)
                        Next
                    End If
                    MsgBox("Errores: " & vbNewLine & errores, vbExclamation)
                    f.Close()
                    Return False
                End If
            Else
                lblEstadoImpresora.Text = "GASTO PREDIAL"
                lblEstadoImpresora.ForeColor = Color.Black
            End If
        Catch ex As Exception
            ' The progress box is closed here too, so an exception does not leave it on screen.
            If f IsNot Nothing Then f.Close()
            ProcesarExcepciones(ex)
            errores = ex.Message
            Cursor.Current = Cursors.Default
            Return False
        End Try
        Cursor.Current = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Fails only the first time a current-account sale (FORPAG_ = 2) exceeds the account limit.
    ''' yaSalioLimCred is then set, so later calls return True until that field is cleared
    ''' elsewhere.
    ''' </summary>
    Private Function ControlarLimiteCredito(Optional ByRef errores As String = "") As Boolean

        If Not yaSalioLimCred And comproConHelper.Cab.FORPAG_ = 2 Then 'SI es Cta Cte
            If comproConHelper.LimiteCuentaSuperado() Then 'Busco si tiene saldo
                ' The amount in the message is the account's credit limit, LIMCTA_, formatted as
                ' currency. It is not the amount by which the limit was exceeded.
                errores = "Límite de crédito superado por un valor de " & FormatCurrency(comproConHelper.Cta.LIMCTA_)
                yaSalioLimCred = True
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

#End Region
    ''' <summary>
    ''' Splits the list on '#', trims each entry and compares it to the code without regard to case.
    ''' For example, "FA# fb" with code "FB" returns True. The code itself is not trimmed, and a
    ''' blank list or code returns False.
    ''' </summary>
    Private Function ListaComprobantesContieneCodigo(lista As String, codigo As String) As Boolean
        If String.IsNullOrWhiteSpace(lista) OrElse String.IsNullOrWhiteSpace(codigo) Then
            Return False
        End If

        Dim codigos = Split(lista, "#")

        For Each item In codigos
            If String.Compare(item.Trim(), codigo, True) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads whatever parameter Ent.PH currently holds and does not call Setear itself, so the
    ''' caller must have positioned it first. A blank TEXTO2_ means the rule applies to every
    ''' voucher. Otherwise the code must appear in TEXTO2_ or in MEMO1_, and MEMO1_ is consulted
    ''' only when TEXTO2_ is not blank.
    ''' </summary>
    Private Function ClaveStockNegativoAplicaAlComprobante() As Boolean
        If String.IsNullOrWhiteSpace(Ent.PH.TEXTO2_) Then
            Return True
        Else
            Return ListaComprobantesContieneCodigo(Ent.PH.TEXTO2_, comproConHelper.Codigo) OrElse ListaComprobantesContieneCodigo(Ent.PH.MEMO1_, comproConHelper.Codigo)
        End If
    End Function

#Region "Props"
#End Region

End Class

' Drives the form's life cycle around one shared ComproConHelper. On load it makes sure the needed
' use-case permission rows exist, reads the CB_ settings and checks the subscription and version.
' On close it asks for a confirmation or a password and logs the items being dropped. The Grabar
' path copies panel data into the helper, runs stock, rule, unit and helper checks, then asks
' confirmations before starting BW1. The account panel handlers pick a search helper and fill
' default values from the same helper state, and a configured hot key triggers the same save path
' as the Grabar button.
Imports BE_Comprobantes
Imports BaseForms
Imports Comunes
Imports ComunesUI
Imports System.Windows.Forms
Imports BE_Ws_Afip
Imports Serilog
Imports System.Speech.Synthesis
Imports System.ComponentModel

Partial Public Class FrmVenCom
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Everything between the use-case checks and the initial account runs only when the form is
    ''' not pre-loaded. A missing UseCase closes the form, while a failed insert of another
    ''' permission row just ends the load with the form still open.
    ''' </summary>
    Private Sub FrmVenCom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor

        If Not PreCargado And RehacerCOM <> a.eo.꾣꿎() Then
            ConfigurarControles(False) ' si estamos re-creando un comp no hay que configurar los controles
        End If

        If Not PreCargado Then 'si ya viene pre cargado por ej para pasar un credito no hay USECASES
            ' One USECASE object is reused for each check by changing CODIGO_ before Validar;
            ' Agregar stores whatever DESCRI_, ESNODO_ and FORMUL_ were set just before it, so
            ' those three must be reset for every new row.
            Dim uc As New USECASE(Ent) With {.CODIGO_ = UseCase}
            If uc.Validar Then
            Else ' si no existe
                MsgBox(a.eo.꿏꾱() & UseCase, MsgBoxStyle.Information, Informacion)
                Me.Close()
                Exit Sub
            End If
            uc.CODIGO_ = a.eo.꾥꾖()
            If uc.Validar Then
            Else
                uc.DESCRI_ = a.eo.꿏꾸()
                uc.ESNODO_ = False
                uc.FORMUL_ = ""
                If uc.Agregar Then 'ok
                Else
                    MsgBox(a.eo.꿏꿂(), MsgBoxStyle.Information, Informacion)
                    Exit Sub
                End If
            End If
            uc.CODIGO_ = "Clave"
            If uc.Validar Then
            Else
                uc.DESCRI_ = "Cambiar Clave"
                uc.ESNODO_ = False
                uc.FORMUL_ = ""
                If uc.Agregar Then 'ok
                Else
                    MsgBox("No se pudo agregar el permiso de usuario " & uc.CODIGO_, MsgBoxStyle.Information, Informacion)
                    Exit Sub
                End If
            End If
            uc.CODIGO_ = "NuevoCuentas"
            If uc.Validar Then
            Else
                uc.DESCRI_ = "Crear Nueva Cuenta"
                uc.ESNODO_ = False
                uc.FORMUL_ = ""
                If uc.Agregar Then 'ok
                Else
                    MsgBox("No se pudo agregar el permiso de usuario " & uc.CODIGO_, MsgBoxStyle.Information, Informacion)
                    Exit Sub
                End If
            End If

            ' The CB_ fields are filled only if the parameter row can be loaded. The four length
            ' and start values are taken only when BOOLE1_ is set, but CB_TipeadoNOPara is taken
            ' from BOOLE2_ whenever the row exists. NNInt32 turns the numeric and text columns
            ' into integers.
            If Ent.PH.Setear(a.eo.꿏꾲()) Then
                If Ent.PH.BOOLE1_ Then
                    CB_EmpiezaCon = Ent.PH.NUMER1_
                    CB_LargoTotal = NNInt32(Ent.PH.NUMER2_)
                    CB_LargoCodigo = NNInt32(Ent.PH.TEXTO1_)
                    CB_LargoDigitoVerificador = NNInt32(Ent.PH.TEXTO2_)
                End If
                CB_TipeadoNOPara = Ent.PH.BOOLE2_
            End If

            ' An invalid subscription disables the whole button bar but leaves the form open; the
            ' Grabar branch repeats this check because the state can change later.
            If Not Ent.Suscri.EstaOK Then
                Me.BTGeneral.Enabled = False
                FrmBase.MsgBox(Ent.Suscri.InformeSuscripcionNoValida, MsgBoxStyle.Exclamation, Error_Renamed)
            End If

            ' CtaCteInicial is used once: it is put into the account item and the enter handler
            ' runs as if the user had typed it. It is then reset to 0 so a later load does not
            ' apply it again.
            If CtaCteInicial <> 0 Then
                DPCta.items(a.eo.꿠꿃()).Valor = CtaCteInicial
                DPCta_BuscadorPresionaEnter(DPCta.items(a.eo.꿠꿃()))
                CtaCteInicial = 0
            End If

        End If

        ' The version check is skipped while a debugger is attached; on a mismatch the form is
        ' closed after the message.
        If Not Debugger.IsAttached Then
            If Ent.Version <> ComproConHelper.MyVersion Then
                FrmBase.MsgBox(a.eo.꾥꾊(), MsgBoxStyle.Critical, a.eo.꿡꾙())
                Me.Close()
            End If
        End If

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub FrmVenCom_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TomarFoco()
    End Sub

    Private Sub FrmVenCom_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' The hot key works only when HotKey is non-zero, in point-of-sale mode and on a form
            ' that is not pre-loaded. For an enum, GetHashCode returns its underlying integer, so
            ' HotKey holds a Keys number (for example Keys.F12 is 123).
            If ComproConHelper.HotKey <> 0 AndAlso ComproConHelper.EsPtoVta AndAlso Not PreCargado Then
                If e.KeyCode.GetHashCode = ComproConHelper.HotKey Then
                    ' Saving starts only when Grabar is enabled and BW1 is idle. Focus moves to
                    ' the button and DoEvents runs first so pending focus events of the edited
                    ' control are handled before the data is read. The key press is suppressed
                    ' even when no save starts.
                    If Me.BTGeneral.Items("Grabar").Control.Enabled And Not BW1.IsBusy Then
                        Me.BTGeneral.Items("Grabar").Control.Focus()
                        Application.DoEvents()
                        BTGeneral_HizoClick(BTGeneral.Items("Grabar"))
                    End If
                    e.SuppressKeyPress = True
                    Exit Sub
                End If
            End If
            ' Escape goes through Close, so the Closing confirmation below still applies.
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FrmVenCom_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Dim d As MsgBoxResult = MsgBoxResult.Yes
        ' A confirmation is needed only for an editable form that was not opened from another one
        ' and has a non-zero total; otherwise d stays Yes and the form closes at once. In
        ' non-silent safe mode a password prompt replaces the Yes/No question.
        If (Not EsApartirDeOtro AndAlso Not SoloLectura) And ComproConHelper.Cab.TOTAL_ <> 0 Then
            If ComproConHelper.EsModoSeguro AndAlso Not ComproConHelper.EsModoSeguroSilencioso Then
                Dim fp As New FrmPideClave() With {.Password = ComproConHelper.ClaveModoSeguro}
                fp.Text = a.eo.꿡꿋()
                fp.Mostrar()
                If fp.DialogResult <> DialogResult.OK Then
                    FrmBase.MsgBox(a.eo.꿡꾓(), MsgBoxStyle.Information, Informacion)
                    d = MsgBoxResult.No
                Else
                    d = MsgBoxResult.Yes
                End If
            Else
                d = FrmBase.MsgBox(a.eo.꾴꿅(), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Informacion)
            End If
            If d = MsgBoxResult.Yes Then
                ' Builds one semicolon-terminated entry per detail row from four of its columns
                ' and adds it to the log line, so the discarded document's items are recorded
                ' before the form closes.
                Dim dt As String = a.eo.꽭꿇()
                For Each r As DataRow In Me.ComproConHelper.DtDet.Rows
                    dt = dt & NNString(r.Item(a.eo.꾣꾓())) & a.eo.꾔() & NNString(r.Item(a.eo.꽯꾨())) & a.eo.꾔() & NNString(r.Item(a.eo.꾹꽥())) & NNString(r.Item(a.eo.꾣꾳())) & ";"
                Next
                Ent.GrabarLog(a.eo.꿡꾳(), a.eo.꿡꽣() & UseCase & ";" & Me.ComproConHelper.Cab.COMPRO_ & a.eo.꾔() & Me.ComproConHelper.Com.LABEL_ & a.eo.꾔() & Me.ComproConHelper.NroComMostrar & ";" & Me.ComproConHelper.Cab.TITULA_ & a.eo.꾔() & Me.ComproConHelper.Cab.OBSERV_ & "Turno: " & Me.ComproConHelper.TurnoCaja & " Caja: " & Me.ComproConHelper.Caja.NOMBRE_ & ". Total: " & Me.ComproConHelper.Cab.TOTAL_.ToString & "; con los items: " & dt)
            End If
        End If
        ' Any answer other than Yes cancels the close; LimpiarCache runs only when the form really
        ' closes.
        If d <> MsgBoxResult.Yes Then
            e.Cancel = True
        Else
            LimpiarCache()
            e.Cancel = False
        End If
    End Sub

    Private Sub BTGeneral_HizoClick(d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Try
            ' The clicked control stays disabled while the handler runs, so a second click cannot
            ' start another save.
            d.Control.Enabled = False
            Select Case d.Nombre
                Case "Grabar"
                    If Not PreCargado Then
                        If Not Ent.Suscri.EstaOK Then
                            Me.BTGeneral.Enabled = False
                            FrmBase.MsgBox(Ent.Suscri.InformeSuscripcionNoValida, MsgBoxStyle.Exclamation, Error_Renamed)
                            Exit Sub
                        End If
                    End If

                    ' When the number item exists and its error text contains the given fragment,
                    ' that error is cleared so the HayErrores checks below do not block saving for
                    ' that message alone.
                    If DPCom.items(a.eo.꿖꿎()) IsNot Nothing Then
                        If Me.DPCom.GetError(DPCom.items(a.eo.꿖꿎())).Contains(a.eo.꿠꿜()) Then
                            Me.DPCom.SetError(DPCom.items(a.eo.꿖꿎()), a.eo.꽭꿇())
                        End If
                    End If

                    ' All four panels must be free of errors. PasarDatos must run before the
                    ' following checks, since they read the values it copies into ComproConHelper.
                    If Not DPCta.HayErrores() And Not DPCom.HayErrores() And Not DPDatos.HayErrores() And Not DPVal.HayErrores() Then
                        PasarDatos()

                        If Not ControlarStock() Then
                            Exit Select
                        End If


                        ' VALIDAR RESTRICCIONES POR REGLA DE NEGOCIO
                        If Not ValidarRestriccionesPorReglaAlGrabar() Then
                            Exit Sub
                        End If

                        ' VALIDAR UNIDAD DE VENTA
                        If Not ValidarUnidadVentaAlGrabar() Then
                            Exit Sub
                        End If

                        Dim dr As MsgBoxResult
                        Dim s As String

                        ' ValidarGrabacion writes its reason into strErr on failure, which is
                        ' shown in the Else branch below.
                        If ComproConHelper.ValidarGrabacion(strErr) Then
                            dr = MsgBoxResult.Yes

                            'esto lo tiran mas abajo pero lo adelanto para poder pasar la fecha del comp al helper de facturasXCobrar
                            If ComproConHelper.ValidaCtaAFIP Then
                                s = a.eo.꽭꿇()
                                CuentasHelper = New BE_Cuentas.BECuentas(Ent2)
                                ' ValidarCuentaAFIP gets s to receive a message, but only a fixed
                                ' alert is shown when it fails.
                                If Not CuentasHelper.ValidarCuentaAFIP(CAEHelper, ComproConHelper.Cta, s) Then
                                    FrmBase.MsgBox(a.eo.꿁괂(), MsgBoxStyle.Exclamation, Alerta)
                                    Exit Sub
                                End If
                            End If

                            ' For purchases with LIBIVA_ = 2 that are not budgets, a missing
                            ' period parameter stops the save. A date outside FECHA1_..FECHA2_
                            ' only shows a notice with the bound that was crossed and saving
                            ' continues; for example, a date before FECHA1_ shows FECHA1_.
                            If ComproConHelper.EsCompras AndAlso ComproConHelper.Com.LIBIVA_ = 2 AndAlso Not ComproConHelper.EsPresupuesto Then 'para que alerte si esta fuera perido
                                If Not Ent.PH.Setear(a.eo.꽵꾎()) Then
                                    FrmBase.MsgBox(a.eo.꿟꿊(), MsgBoxStyle.Exclamation)
                                    Exit Sub
                                End If
                                If ComproConHelper.Cab.FECHA_ < Ent.PH.FECHA1_ Then
                                    FrmBase.MsgBox(a.eo.꿟꿟() & NNString(Ent.PH.FECHA1_), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Informacion)
                                ElseIf ComproConHelper.Cab.FECHA_ > Ent.PH.FECHA2_ Then
                                    FrmBase.MsgBox(a.eo.꿟꿟() & NNString(Ent.PH.FECHA2_), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Informacion)
                                End If
                            End If

                            ' A later question is asked only while the earlier answers were
                            ' Yes, so a refusal is kept.
                            If Me.ComproConHelper.Cab.EFECTI_ <> 0 And Me.ComproConHelper.Cab.TARCRE_ + Me.ComproConHelper.Cab.TARDEB_ <> 0 Then
                                ' Asked only when the cash amount and the card total are both
                                ' non-zero. The card total is TARCRE_ + TARDEB_.
                                dr = FrmBase.MsgBox(a.eo.꿟꿋() & Me.ComproConHelper.Cab.EFECTI_.ToString & a.eo.꿟꾓() & (Me.ComproConHelper.Cab.TARCRE_ + Me.ComproConHelper.Cab.TARDEB_).ToString, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Informacion)
                            End If

                            If dr = MsgBoxResult.Yes AndAlso Me.ComproConHelper.Cta.NUMINT_ <> Me.ComproConHelper.Tit.NUMINT_ Then
                                ' Asked when the account differs from the holder, showing both
                                ' names.
                                dr = FrmBase.MsgBox(a.eo.꿟꾳() & Me.ComproConHelper.Tit.NOMBRE_ & a.eo.꿟꽣() & Me.ComproConHelper.Cta.NOMBRE_ & a.eo.꿟꾃(), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Informacion)
                            End If

                            'si el monto a cobrar supera el limite de cta cte
                            If ComproConHelper.LimiteCuentaSuperado AndAlso DPCom.items(a.eo.꿏꽪()).ValInt16 = 2 Then
                                FrmBase.MsgBox(a.eo.꾥꽰() & FormatCurrency(ComproConHelper.Cta.LIMCTA_), MsgBoxStyle.Exclamation, Informacion)
                                'vemos si hay clave para dar el OK!
                                If Ent.PH.Setear(a.eo.꿁꿗()) AndAlso Not String.IsNullOrEmpty(Ent.PH.TEXTO1_) Then
                                    Dim fp As New FrmPideClave()
                                    fp.Mostrar(Ent.PH.TEXTO1_)
                                    If fp.DialogResult = DialogResult.OK Then
                                        ComproConHelper.ClaveLimCred = True
                                    Else
                                        FrmBase.MsgBox(a.eo.꿁꿌(), MsgBoxStyle.Critical, Error_Renamed)
                                        Exit Sub
                                    End If
                                End If
                            End If

                            If dr = MsgBoxResult.Yes Then
                                ' The log list and plog are cleared before BW1 starts, so only
                                ' messages from this save are shown.
                                lisLog.Items.Clear()
                                If Me.plog IsNot Nothing Then
                                    Me.plog.Clear()
                                End If
                                BW1.RunWorkerAsync(a.eo.꾢꿃())
                            End If
                        Else
                            FrmBase.MsgBox(a.eo.꾥꾚() & strErr, MsgBoxStyle.Information)
                        End If
                    End If
                Case "Salir"
                    Me.Close()
                Case "Imprimir"
                    ' Printing needs either the general permission or the permission built from
                    ' the prefix plus the document code.
                    If Not Ent.UH.TienePermiso(a.eo.꾀꽻()) And Not Ent.UH.TienePermiso(a.eo.꾀꾋() & ComproConHelper.Codigo) Then
                        FrmBase.SinPermiso(a.eo.꾢꾢() & Ent.UH.LastUCPermisos & a.eo.꾢꽲())
                        Exit Sub
                    End If

                    ' Only documents marked for printing that are not fiscal get a report; the
                    ' layout comes from the Reporte string and the data from GetReportData for
                    ' AsiConsulta.
                    If ComproConHelper.SeImprime And Not ComproConHelper.EsFiscal Then

                        If ComproConHelper.Reporte <> "" Then
                            Dim ir As New IntelliReport

                            With ir
                                .Archivo = ComproConHelper.NroComGraba
                                .Destinatarios = ComproConHelper.Cta.MAIL_
                                .Titulo = ComproConHelper.DescriCorta & a.eo.꾔() & ComproConHelper.NroComMostrar
                                .Asunto = ComproConHelper.DescriCorta & a.eo.꾔() & ComproConHelper.NroComMostrar
                                .Body = a.eo.꾐꾄() & ComproConHelper.DescriCorta & a.eo.꾔() & ComproConHelper.NroComMostrar
                                .PH = Ent.PH
                                .Ds = Sis.GetReportData(AsiConsulta, ComproConHelper.Estilo, ComproConHelper.Com.TABLA_, ComproConHelper.Tipo)
                                .Rep.LoadFromString(ComproConHelper.Reporte)
                                .Preview(False)

                            End With
                        Else
                            FrmBase.MsgBox(a.eo.꾀꿑(), MsgBoxStyle.Information, Informacion)
                        End If
                    Else
                        FrmBase.MsgBox(a.eo.꾀꾆(), MsgBoxStyle.Information, Informacion)
                    End If
                Case "Ver Asiento"
                    ' Opens a non-modal viewer for entry AsiConsulta, titled with the document
                    ' number and total.
                    Dim frmAsiento As New FrmVerAsiento() With {.NumAsi = AsiConsulta, .TituloGrilla = "Asiento número " & NNString(AsiConsulta) & " del comprobante: " & Me.ComproConHelper.NroComMostrar & ". Total: " & FormatCurrency(Me.ComproConHelper.Cab.TOTAL_)}
                    frmAsiento.Show()
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        Finally
            If Not BW1.IsBusy Then 'sino lo habilito cuando termine el WK
                d.Control.Enabled = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the search helper for each account item. The main account item is filtered by the
    ''' document's TIPCUE_ and, when the parameter row exists, by its BOOLE1_ flag. The second item
    ''' passes -1. Both pass Not SoloLectura.
    ''' </summary>
    Private Sub DPCta_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As IBuscadorHelper) Handles DPCta.NecesitoBuscadorHelper

        Select Case d.Nombre

            Case a.eo.꾊꿁() ' "NumCtaCte"
                Dim EstaTituCuentaCte As Boolean = False 'es si solo si aparecen las cuentas que son titular
                If Ent.PH.Setear(a.eo.꾥꿟()) Then EstaTituCuentaCte = Ent.PH.BOOLE1_ 'si esta en los parametros emepzamso con el titular


                bh = Sis.GetBusHelperCuentas(ComproConHelper.Com.TIPCUE_, , EstaTituCuentaCte, Not SoloLectura)

            Case a.eo.꾥꿊() ' "NumTit"
                bh = Sis.GetBusHelperCuentas(-1, , , Not SoloLectura)

        End Select

    End Sub

    Private Sub DPCta_NecesitoValorPorDefecto(d As DataItem) Handles DPCta.NecesitoValorPorDefecto
        ' Defaults are filled only on an editable form.
        If Not SoloLectura Then
            Select Case d.Nombre
                Case a.eo.꾊꿁() ' "NumCtaCte"
                    ' A configured default account, or point-of-sale mode, loads the default ID
                    ' and runs the enter handler. Purchases keep an existing NroCtaCte. In every
                    ' other case the item is emptied and both account numbers are reset to 0, so
                    ' the items below fall back to their empty values.
                    If ComproConHelper.CtaCteXDef <> a.eo.꽭꿇() Then
                        d.Valor = ComproConHelper.ObtenerIDCtaxDef(a.eo.꿠꿃())
                        DPCta_BuscadorPresionaEnter(d)
                    Else
                        If ComproConHelper.EsPtoVta Then
                            d.Valor = ComproConHelper.ObtenerIDCtaxDef(a.eo.꿠꿃())
                            DPCta_BuscadorPresionaEnter(d)
                        Else
                            If ComproConHelper.EsCompras AndAlso ComproConHelper.NroCtaCte <> 0 Then ' trato tambien un otro el caso del proveedor para que lo traiga
                                d.Valor = ComproConHelper.NroCtaCte
                            Else
                                d.Valor = a.eo.꽭꿇()
                                ComproConHelper.NroCtaCte = 0
                                ComproConHelper.NroCtaCteTit = 0
                            End If
                        End If
                    End If

                Case a.eo.꾥꿊() ' "NumTit"
                    If ComproConHelper.NroCtaCteTit <> 0 Then
                        d.Valor = ComproConHelper.NroCtaCteTit
                    End If
                Case a.eo.꿈꽨() ' "RespIva"
                    If ComproConHelper.NroCtaCte <> 0 Then
                        d.Valor = ComproConHelper.GetRIVA
                    Else
                        d.Valor = a.eo.꽭꿇()
                    End If
                Case a.eo.꾊꽿() ' "Domicilio"
                    d.Valor = ComproConHelper.Cta.DOMICI_
                Case a.eo.꿊꾥() ' "DomicilioTit"
                    d.Valor = ComproConHelper.Tit.DOMICI_
                Case a.eo.꿊꾿() ' "RespIvaTit"
                    If ComproConHelper.NroCtaCteTit <> 0 Then
                        d.Valor = ComproConHelper.GetRIVA(True)
                    Else
                        d.Valor = a.eo.꽭꿇()
                    End If
                Case a.eo.꾒꾮() ' "SaldoTit" 
                    ' The balance is computed for Today and only when an account is chosen;
                    ' otherwise it is 0.
                    If ComproConHelper.NroCtaCte <> 0 Then
                        d.Valor = ComproConHelper.Saldo(Today)
                    Else
                        d.Valor = 0
                    End If
                Case a.eo.꾥꿋() ' %NoOtorgaCred
                    ' IIf evaluates both branches. When LIMCTA_ is 0 a fixed value is shown,
                    ' otherwise the limit itself, and the result is converted to text.
                    d.Valor = IIf(ComproConHelper.Cta.LIMCTA_ = 0, a.eo.꿠꽥(), ComproConHelper.Cta.LIMCTA_).ToString
            End Select
        End If
    End Sub
End Class

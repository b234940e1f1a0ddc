' Handles the events of the three data panels of a collection or payment voucher form: DPCta for
' the accounts, DPCom for the voucher header and DPDatos for the extra header amounts. The
' handlers supply search helpers, combo sources, default values, validation and reactions to combo
' changes. Most of them write the chosen value into ComproConHelper and then refresh dependent
' fields, the application grid DGApli and the totals through CalcTot. Most handlers that change
' data check SoloLectura first, so a read-only form only loads what it displays. Choosing the
' titular account fills in the related fields and then loads either pending documents or card
' coupons, depending on ModoLiqTar.
Imports System.ComponentModel
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Stock
Imports SylaVel
Imports BE_Tesoreria
Imports Comunes
Imports Comunes.FuncionesComunes
Imports BE_Ventas.ClsValid

Partial Public Class FrmCobPag
    Inherits FrmBase

    Private Sub FrmCobPag_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        ' OKCan starts as Yes, so a read-only form or a voucher with a zero total closes without
        ' asking.
        Dim OKCan As MsgBoxResult = MsgBoxResult.Yes
        If Not SoloLectura And ComproConHelper.Cab.TOTAL_ <> 0 Then
            ' DefaultButton2 makes No the default answer, so pressing Enter keeps the voucher
            ' open.
            OKCan = FrmBase.MsgBox(EsteProg, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, CConDetYCanTit, CEstaOp & CanOperacion, "", 0, False)
            If OKCan = MsgBoxResult.Yes Then
                ' The log entry records the voucher type, number, titular, observation, cash turn,
                ' cash name and total of the voucher being discarded.
                Ent.GrabarLog(UseCase, CUsuario & UseCase & CNumero & ComproConHelper.Cab.COMPRO_ & " " & ComproConHelper.Com.LABEL_ & " " & ComproConHelper.NroComMostrar &
                       CNumero & ComproConHelper.Cab.TITULA_ & " " &
                       ComproConHelper.Cab.OBSERV_ & " " &
                       CTurnoCaja & " " & ComproConHelper.TurnoCaja & " " & ComproConHelper.Caja.NOMBRE_ & " " &
                       CTotal & " " & ComproConHelper.Cab.TOTAL_.ToString, 0, "")
            End If
        End If

        ' Any answer other than Yes cancels the close; the PosNet helper is disposed only when the
        ' form really closes.
        If OKCan <> MsgBoxResult.Yes Then
            e.Cancel = True
            Exit Sub
        Else
            If ConPosNet AndAlso PosNetHelper IsNot Nothing Then PosNetHelper.Dispose()
            e.Cancel = False
        End If

    End Sub

    Private Sub DPCta_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DPCta.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case CTitular
                ' Titular searches are limited to the account type set on the voucher type
                ' (Com.TIPCUE_), while the destination search passes -1 instead; both are editable
                ' only when the form is not read-only.
                bh = Sis.GetBusHelperCuentas(ComproConHelper.Com.TIPCUE_, Nothing, False, Not SoloLectura)
            Case CDestino
                bh = Sis.GetBusHelperCuentas(-1, Nothing, False, Not SoloLectura)
        End Select
    End Sub

    Private Sub DPCta_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPCta.NecesitoComboBox
        Select Case d.Nombre
            Case CTarjeta
                Dim T As New TARJETAS(Ent)
                T.Consultar(Nothing, CNumero)
                'Agrego una fila al dt devuelto para poner la opcion con valor nothing
                Dim R As DataRow = T.dt.NewRow
                ' A row with number -1 is inserted at index 0 so the combo offers a "nothing"
                ' option first; Actualiza_CuponesClick turns -1 back into 0 before querying
                ' coupons.
                R.Item(CNUMERO_) = -1
                R.Item(COpcion) = CNada
                T.dt.Rows.InsertAt(R, 0)

                cbo.DataSource = T.dt
                cbo.DisplayMember = CNOMBRE_
                cbo.ValueMember = CNUMERO_
        End Select
    End Sub

    Private Sub DPCta_NecesitoValorPorDefecto(d As DataItem) Handles DPCta.NecesitoValorPorDefecto
        If Not SoloLectura Then
            Select Case d.Nombre
                Case CTitular
                    ' Assigning the default account and calling the Enter handler loads the same
                    ' dependent fields and grid as typing the account by hand.
                    If ComproConHelper.CtaCteXDef <> "" Then
                        d.Valor = ComproConHelper.CtaCteXDef
                        DPCta_BuscadorPresionaEnter(d)
                    End If
                Case CDestino
                    If ComproConHelper.NroCtaCteTit <> 0 Then
                        d.Valor = ComproConHelper.NroCtaCteTit
                    End If
                Case CCondVen
                    d.Valor = ComproConHelper.GetRIVA(False)
                Case CDomiCta
                    d.Valor = ComproConHelper.Cta.DOMICI_
                Case CDomiDen
                    d.Valor = ComproConHelper.Tit.DOMICI_
                Case CCondIva
                    d.Valor = ComproConHelper.GetRIVA(True)
                Case CFechaStock
                    d.Valor = ComproConHelper.Saldo(Today, -2)
                Case CLimiteCred
                    ' A zero limit shows the CCero text; IIf returns an Object, so both branches
                    ' end up as strings through ToString.
                    d.Valor = IIf(ComproConHelper.Cta.LIMCTA_ = 0, CCero, ComproConHelper.Cta.LIMCTA_).ToString
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Sets Aplicar to 1 on every grid row, rebinds the table and recalculates totals, so the whole
    ''' list is marked for collection.
    ''' </summary>
    Private Sub MarcaTodo_CuponesClick(sender As Object, e As EventArgs)
        Dim dT As DataTable
        Me.Cursor = Cursors.WaitCursor
        Try
            dT = DGApli.GetDataTableFromOutlook
            For Each R As DataRow In dT.Rows
                R.Item(CAplicar) = 1 'Utilizamos 1 para marcar la fila a Cobrar
            Next
            DGApli.DSource = dT
            DGApli.SetearGrilla()
            CalcTot(True)
        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' In grouped mode the grid is hidden and its groups are expanded after new data is bound.
    ''' </summary>
    Private Sub RefrescarVistaGrillaCupones()
        If DGApli.ModoAgrupado Then
            DGApli.DG.Visible = False
            DGApli.ExpandirGrupos()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the card coupons for the selected card and recalculates totals; errors go to the
    ''' common exception handler.
    ''' </summary>
    Private Sub Actualiza_CuponesClick(sender As Object, e As EventArgs)
        Dim dtAplicar As DataTable
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim Tar As Int32
            Tar = DPCta.items(CTarjeta).ValInt32
            ' The -1 placeholder row of the card combo means no card filter, sent as 0.
            If Tar = -1 Then Tar = 0
            dtAplicar = ComproConHelper.DtCupLiq(0, Tar, True, Nothing)
            DGApli.DSource = dtAplicar
            DGApli.SetearGrilla()
            RefrescarVistaGrillaCupones()
            ' DataTable.Clone copies only the columns, so the helper receives an empty table with
            ' the same structure as the grid data.
            ComproConHelper.SetDtCupLiq(dtAplicar.Clone)
            CalcTot(False)
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DPCta_ComboChange(d As DataItem) Handles DPCta.ComboChange
        Select Case d.Nombre
            Case CTarjeta
                ' Any change of card reloads the coupon list.
                Actualiza_CuponesClick(Nothing, Nothing)
        End Select
    End Sub
    Private Sub DPCta_BuscadorPresionaEnter(d As DataItem) Handles DPCta.BuscadorPresionaEnter
        If Not SoloLectura Then
            Select Case d.Nombre
                Case CTitular
                    ' The destination follows the titular when no destination is set yet (0) or
                    ' when the current Tit and Cta share the same NUMINT_. The check runs before
                    ' NroCtaCte is reassigned, and Or evaluates both sides.
                    If DPCta.items(CDestino).ValInt32 = 0 Or ComproConHelper.Tit.NUMINT_ = ComproConHelper.Cta.NUMINT_ Then
                        DPCta.items(CDestino).Valor = d.ValInt32
                        ComproConHelper.NroCtaCteTit = d.ValInt32
                        DPCta.items(CDomiDen).Valor = ComproConHelper.Tit.DOMICI_
                        DPCta.items(CCondIva).Valor = ComproConHelper.GetRIVA(True)
                    End If
                    ComproConHelper.NroCtaCte = d.ValInt32

                    ' These Cta fields are read after NroCtaCte has been assigned to the new
                    ' account number.
                    DPCta.items(CDomiCta).Valor = ComproConHelper.Cta.DOMICI_
                    DPCta.items(CCondVen).Valor = ComproConHelper.GetRIVA(False)
                    DPCta.items(CFechaStock).Valor = ComproConHelper.Saldo(Today, -2)
                    DPCta.items(CLimiteCred).Valor = IIf(ComproConHelper.Cta.LIMCTA_ = 0, CCero, ComproConHelper.Cta.LIMCTA_).ToString

                    ' When the vendor is recorded, the account's vendor is copied into the
                    ' movement and its name is shown in the header panel.
                    If ComproConHelper.GrabaVendedor Then
                        ComproConHelper.MV.VENDED_ = ComproConHelper.Cta.VENDED_
                        Dim V As New VENDEDORES(Ent)
                        V.NUMERO_ = ComproConHelper.Cta.VENDED_
                        V.Validar()

                        DPCom.items(CVendedor).Valor = V.NOMBRE_
                    End If
                    Dim TC As New TIPOCUENTA(Ent3)
                    TC.NUMERO_ = ComproConHelper.Cta.TIPO_
                    TC.Validar()
                    ' The detail text is CCta plus the account type name, with CCob plus the
                    ' vendor name appended on collection vouchers.
                    Dim DT As String = CCta & TC.NOMBRE_
                    If ComproConHelper.EsCobros Then
                        Dim V As New VENDEDORES(Ent3)
                        V.NUMERO_ = ComproConHelper.Cta.VENDED_
                        V.Validar()
                        DT &= CCob & V.NOMBRE_
                    End If
                    DPCom.items(CDetalle).Valor = DT
                    If ComproConHelper.EsConDetalle Then
                        ' Outside card mode the grid shows the account's pending documents; in
                        ' card mode the coupon list is reloaded instead.
                        If Not ModoLiqTar Then
                            Dim DTApli As DataTable
                            DTApli = ComproConHelper.DtApli(d.ValInt32, 0, 0, 0, Nothing)
                            ' The two decimal columns are added only when automatic discounts or
                            ' surcharges apply, so the grid can hold those amounts.
                            If ComproConHelper.AplicaDtosORecargosAuto Then 'Agregamos 2 columnas a DTApli para que aplique los conceptos automaticos
                                DTApli.Columns.Add(CDto, GetType(Decimal))
                                DTApli.Columns.Add(CRec, GetType(Decimal))
                            End If
                            ' For each row with both dates set, DiasT is the voucher date minus
                            ' the due date in days. For example, a voucher on 10 March against a 1
                            ' March due date gives 9, and an earlier voucher date gives a negative
                            ' number.
                            If ComproConHelper.MuestraFecVen Then
                                For Each R As DataRow In DTApli.Rows
                                    If Not IsDBNull(R.Item(CFecha_)) AndAlso Not IsDBNull(R.Item(CFecVen)) Then
                                        Dim FV As Date = DPCom.items(CFecha_).ValDateTime
                                        Dim FC As Date = R.Item(CFecVen)
                                        Dim Dif As Int32 = (FV - FC).Days
                                        R.Item(CDiasT) = Dif
                                    End If
                                Next
                            End If

                            DGApli.DSource = DTApli
                            DGApli.SetearGrilla()
                            CalcTot(True)
                        Else
                            Actualiza_CuponesClick(Nothing, Nothing)
                        End If

                    End If
                Case CDestino
                    ComproConHelper.NroCtaCteTit = d.ValInt32
                    DPCta.items(CDomiDen).Valor = ComproConHelper.Tit.DOMICI_
                    DPCta.items(CCondIva).Valor = ComproConHelper.GetRIVA(True)
            End Select
            ' The letter is recomputed after either account changes. For generated numbering the
            ' talonario combo is reloaded so its options match the new letter.
            ComproConHelper.Letra = ComproConHelper.GetLetra()
            NroCom.Letra = ComproConHelper.Letra
            If ComproConHelper.EsGenerado Then
                DPCom.RecargarComboBox(DPCom.items(CCbteLetra))
            End If
        End If
    End Sub

    Private Sub DPCta_ValidarCampo(d As DataItem) Handles DPCta.ValidarCampo
        Select Case d.Nombre
            Case CTitular, CDestino
        End Select
    End Sub

    Private Sub DPCta_BuscadorPresionaBoton(d As DataItem, ByRef param As String) Handles DPCta.BuscadorPresionaBoton
        Select Case d.Nombre
            Case CTitular
                ' The search button receives Cond followed by the text currently typed in the
                ' titular field.
                param = Cond & NNString(d.Valor(True))
        End Select
    End Sub

    'Datos de la Cabecera del Comprobante
    Private Sub DPCom_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles DPCom.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case CCliente
        End Select
    End Sub
    Private Sub DPCom_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPCom.NecesitoComboBox
        Dim DT As DataTable
        Select Case d.Nombre
            Case CCbteLetra
                ' The letter is computed lazily. Without a letter no talonarios can be listed, so
                ' the combo is left unbound.
                If ComproConHelper.Letra = "" Then
                    ComproConHelper.Letra = ComproConHelper.GetLetra()
                End If
                If ComproConHelper.Letra = "" Then Exit Sub
                cbo.DataSource = ComproConHelper.GetTalonarios(ComproConHelper.Letra, False, "")
                cbo.DisplayMember = CNombre
                cbo.ValueMember = CTalonario
                ' The user's own talonario is preselected only when one is configured (nonzero).
                Dim TalUser As Short = ComproConHelper.GetTalUser()
                If TalUser = 0 Then Exit Sub
                d.Valor(True) = TalUser
            Case CCaja
                ' Read-only forms query cashboxes with AsiConsulta, editable ones with 0. The
                ' result is kept in dtCajas, which the default-value handler later reads, so this
                ' combo must be filled first.
                If SoloLectura Then
                    dtCajas = TesoreriaHelper.ConsultarCajas(0, False, AsiConsulta)
                Else
                    dtCajas = TesoreriaHelper.ConsultarCajas(0, False, 0)
                End If
                cbo.DataSource = dtCajas
                cbo.DisplayMember = CNombre
                cbo.ValueMember = CNumero_
            Case CPorcentaje
                ' The percentage options come from the CTiposCredAnt parameter list, and the
                ' parameter serves as both text and value.
                DT = Ent.PH.GetParms(CTiposCredAnt)

                cbo.DataSource = DT
                cbo.DisplayMember = CParametro
                cbo.ValueMember = CParametro
        End Select
    End Sub
    Private Sub DPCom_NecesitoValorPorDefecto(d As DataItem) Handles DPCom.NecesitoValorPorDefecto
        If Not SoloLectura Then
            Select Case d.Nombre
                Case CFecha_
                    d.Valor = Ent2.FechaServer
                Case CLetCom
                    ' Generated numbers cannot be typed. Otherwise the number is editable but the
                    ' letter stays locked, because the letter comes from GetLetra.
                    If ComproConHelper.EsGenerado Then
                        NroCom.SoloLectura = True
                    Else
                        NroCom.SoloLectura = False
                        NroCom.SoloLecturaLetra = True
                    End If
                Case CDedTotal
                    d.Valor = 0
                Case CCaja
                    ' With no cashbox available the user is told and no cash turn is selected.
                    If dtCajas.Rows.Count = 0 Then
                        FrmBase.MsgBox(EsteUsuNoTieneCajas & " " & Ent.Usuario.LOGIN_, MsgBoxStyle.Information, CConDetYCanTit, CEstaOp & CanOperacion, "", 0, False)

                        Exit Sub
                    End If

                    ' A root user with a default cashbox gets it selected when it is in the list
                    ' and differs from the current value; that branch returns without calling
                    ' DPCom_ComboChange directly. And evaluates both conditions.
                    If ComproConHelper.CajaXDefecto <> 0 And Ent.Usuario.ESROOT_ Then
                        Dim O() As DataRow = dtCajas.Select(CNumero_ & " = " & ComproConHelper.CajaXDefecto.ToString)
                        If O IsNot Nothing AndAlso O.Length > 0 Then
                            If d.ValInt32 <> NNInt32(O(0).Item(CNumero_)) Then
                                d.Valor(True) = NNInt32(O(0).Item(CNumero_))
                                Exit Sub
                            End If
                        End If
                    End If
                    ' Otherwise the combo change logic runs explicitly, so the helper's cash turn
                    ' and totals follow the value already shown.
                    DPCom_ComboChange(d)
            End Select
        End If
    End Sub

    Private Sub DPCom_ComboChange(d As DataItem) Handles DPCom.ComboChange
        Cursor.Current = Cursors.WaitCursor
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case CCbteLetra
                ' Generated vouchers take the next number of the chosen talonario, show its point
                ' of sale and number, and reconfigure PosNet.
                If ComproConHelper.EsGenerado Then
                    ComproConHelper.GetProximoNro(0, d.ValInt16, False)
                    NroCom.PtoVta = ComproConHelper.PtoVta
                    NroCom.Numero = ComproConHelper.Numero
                    ConfigurarPosNet()
                End If
            Case CCaja
                ' In card mode with an account loaded the coupons are reloaded, and that calls
                ' CalcTot(False); otherwise totals are recalculated with True.
                ComproConHelper.TurnoCaja = d.ValInt32
                ComproConHelper.RecargarValores()
                If ModoLiqTar AndAlso ComproConHelper.NroCtaCte <> 0 Then
                    Actualiza_CuponesClick(Nothing, Nothing)
                Else
                    CalcTot(True)
                End If
        End Select
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub DPCom_ValidarCampo(d As DataItem) Handles DPCom.ValidarCampo
        If Not SoloLectura Then
            Select Case d.Nombre
                Case CPorcentaje
                    ' The percentage and the total deduction are both written every time so the
                    ' header holds a matching pair before CalcTot runs. ALICU1_ is also written by
                    ' the DPDatos first credit type combo.
                    ComproConHelper.Cab.ALICU1_ = d.ValDecimal
                    ComproConHelper.Cab.DEDTOT_ = DPCom.items(CDedTotal).ValDecimal
                    CalcTot(True)
                Case CDedTotal
                    ComproConHelper.Cab.ALICU1_ = DPCom.items(CPorcentaje).ValDecimal
                    ComproConHelper.Cab.DEDTOT_ = d.ValDecimal
                    CalcTot(True)
                Case CLetCom
                    ' Generated vouchers recompute the next number, while manual ones copy the
                    ' typed point of sale and number into the helper. In both cases the duplicate
                    ' check then runs on the resulting number.
                    If ComproConHelper.EsGenerado Then
                        ComproConHelper.GetProximoNro(0, DPCom.items(CCbteLetra).ValInt16, False)
                        NroCom.PtoVta = ComproConHelper.PtoVta
                        NroCom.Numero = ComproConHelper.Numero
                    Else
                        ComproConHelper.PtoVta = NroCom.PtoVta
                        ComproConHelper.Numero = NroCom.Numero
                    End If
                    If ComproConHelper.YaExiste Then
                        DPCom.SetError(d, CYaExiste)
                    Else
                        DPCom.SetError(d, "")
                    End If
                Case CCaja
                    ComproConHelper.TurnoCaja = d.ValInt32
                    ' A cash turn of 0 passes. A nonzero turn must be open, otherwise an error is
                    ' set and the combo is reloaded.
                    If ComproConHelper.TurnoCaja <> 0 AndAlso Not ComproConHelper.CajaAbierta Then
                        DPCom.SetError(d, ECaja)
                        DPCom.RecargarComboBox(d)
                        Exit Sub
                    Else
                        DPCom.SetError(d, "")
                    End If
            End Select
        End If
    End Sub

#Region "Datos Extras Cabeceras"

    Private Sub DPDatos_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPDatos.NecesitoComboBox
        Select Case d.Nombre
            ' Both credit type combos share the same parameter list as the header percentage.
            Case CTCreaAnt1, CTCreaAnt2
                Dim DT As DataTable
                DT = Ent.PH.GetParms(CTiposCredAnt)
                cbo.DataSource = DT
                cbo.DisplayMember = CParametro
                cbo.ValueMember = CParametro
        End Select
    End Sub
    Private Sub DPDatos_ComboChange(d As DataItem) Handles DPDatos.ComboChange
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case CTCreaAnt1
                ' Net is base divided by 100 times the chosen rate, and total is net plus base.
                ' For example, base 1000 at rate 3 gives net 30 and total 1030. Rate and net go to
                ' ALICU1_ and IVA1_.
                DPDatos.items(CIBBNeto).Valor = (DPDatos.items(CIBBCreto).ValDecimal / 100) * d.ValDecimal
                DPDatos.items(CIBBNTot).Valor = DPDatos.items(CIBBNeto).ValDecimal + DPDatos.items(CIBBCreto).ValDecimal
                ComproConHelper.Cab.ALICU1_ = d.ValDecimal
                ComproConHelper.Cab.IVA1_ = DPDatos.items(CIBBNeto).ValDecimal
                CalcTot(True)
            Case CTCreaAnt2
                ' Same calculation for the second slot, stored in ALICU2_ and IVA2_.
                DPDatos.items(CIBBNeto2).Valor = (DPDatos.items(CIBBCreto2).ValDecimal / 100) * d.ValDecimal
                DPDatos.items(CIBBNTot2).Valor = DPDatos.items(CIBBNeto2).ValDecimal + DPDatos.items(CIBBCreto2).ValDecimal
                ComproConHelper.Cab.ALICU2_ = d.ValDecimal
                ComproConHelper.Cab.IVA2_ = DPDatos.items(CIBBNeto2).ValDecimal
                CalcTot(True)
        End Select
    End Sub

    Private Sub DPDatos_NecesitoValorPorDefecto(d As DataItem) Handles DPDatos.NecesitoValorPorDefecto
        If Not SoloLectura Then
            Select Case d.Nombre
                ' All amount fields start at zero, and the observation starts with the voucher
                ' type's OBSER1_ text.
                Case CIBBNeto, CIBBNeto2, CIBBCreto, CIBBCreto2, CIBBNTot, CIBBNTot2, CTCreAntImp1, CTCreAntImp2
                    d.Valor = 0
                Case CObser
                    d.Valor = ComproConHelper.Com.OBSER1_
            End Select
        End If
    End Sub

#End Region

End Class

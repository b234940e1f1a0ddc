' Recalculates the sales or purchase document through ComproConHelper and copies the header (Cab)
' values into the data panels (DPDatos, DPTot, DPVal) and the grid footers. It also builds the
' quantity columns of the article grid and runs the rules dialog (FrmReglas). Rows and codes
' carried in by a rule are recorded so that adding lines or changing article codes can be locked.
' State shared across these methods includes estoyCalculando, HayReglas, cantidadesPorRegla,
' articulosPorRegla, yaSalioLimCred and oriTotal. After a rule is accepted the order is
' PasoReglas, then CalcularTotales, then RegistrarCantidadesPasadasPorRegla, so that the lock is
' built from the final rows.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Comprobantes
Imports BE_Ventas
Imports BE_Tesoreria
Imports JaldaVan
Imports BE_Cuentas
Imports BE_Contabilidad

Partial Public Class FrmVenCom
	Inherits FrmBase

    ''' <summary>
    ''' Recomputes the totals and shows them. The estoyCalculando flag makes a nested call return at
    ''' once, and the Finally block clears it even when an exception escapes, so later calls are not
    ''' blocked.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim diferenciaEfectivo As Decimal
        Dim Tot As String
        If estoyCalculando Then Return
        Try
            estoyCalculando = True
            ' Must run first, because every Cab value read below comes from this recalculation.
            ComproConHelper.CalcTot()
            Me.DGArt.Pie = "Articulos: " & ComproConHelper.CanLineas.ToString
            ' The footer shows unit and bulk counts when a unit column is configured. Otherwise it
            ' shows bulk counts, only if presentation quantities are accepted, followed by the
            ' article count.
            If ComproConHelper.MuestraColumnaEnUnidad <> 0 Then
                DGArt.Pie &= " (Cantidad [" & ComproConHelper.MuestraColumnaEnUnidad_Nombre.Trim & "]: " & ComproConHelper.CanKilos.ToString & " - Cantidad [Bultos]: " & ComproConHelper.CanCajas.ToString
            Else
                If ComproConHelper.AceptaCantidadDePresentacion Then DGArt.Pie &= " - Cant. Bultos: " & ComproConHelper.CanBultos.ToString
                DGArt.Pie &= " - Cant. Articulos: " & ComproConHelper.CanArticulos.ToString
            End If

            If (ComproConHelper.EsVentas) Then

                'VENTAS
                'Percepciones
                If ComproConHelper.LlevaPercepciones Then

                    If (ComproConHelper.CalculaPercepIVA) Then
                        If (DPDatos.items("RETIVA_") IsNot Nothing) Then
                            DPDatos.items("RETIVA_").Valor = ComproConHelper.Cab.RETIVA_
                        End If
                    End If

                    If ComproConHelper.CalculaPercepIIBB Then
                        If (DPDatos.items("RETDGR_") IsNot Nothing) Then
                            DPDatos.items("RETDGR_").Valor = ComproConHelper.Cab.RETDGR_
                        End If
                    End If

                    ' The municipal perception is held in Cab.RETGAN_ and shown in the RETGAN_
                    ' field.
                    If ComproConHelper.CalculaPercepMunicipal Then
                        If DPDatos.items("RETGAN_") IsNot Nothing Then
                            DPDatos.items("RETGAN_").Valor = ComproConHelper.Cab.RETGAN_
                        End If
                    End If

                End If


            End If

            ' With a perceptions grid, the RETDGR_ panel value and the grid footer are refreshed
            ' whether or not the document is a sale. The footer uses two decimals, so 12.5 shows
            ' as "Percep.Indicadas: 12.50".
            If ComproConHelper.ConGrillaDePercepciones Then

                DPDatos.items("RETDGR_").Valor = ComproConHelper.Cab.RETDGR_
                DGPercep.Pie = "Percep.Indicadas: " & ComproConHelper.Cab.RETDGR_.ToString("0.00")

            End If

            ' A LimiteLineas of 0 means no limit. With a limit of 20 and 21 lines the user is
            ' warned, but the document is not blocked.
            If ComproConHelper.LimiteLineas > 0 And ComproConHelper.CanLineas > ComproConHelper.LimiteLineas Then
                FrmBase.MsgBox("Se Superó el Limite de items por factura:  " & ComproConHelper.LimiteLineas.ToString, MsgBoxStyle.Information, My.Resources.AVISO, My.Resources.PIEAVISO, "")
            End If

            ' At the point of sale with the payments tab visible, payments are rebuilt from
            ' scratch each time. The coupon and cash tables are emptied, up to two card coupons
            ' are added, and the rest of the total goes to cash.
            If Me.pagValores.Visible And DPCom.items("CABPTO_").ValInt16 = 1 AndAlso ComproConHelper.EsPtoVta Then

                'Controlamos que en los nuevos totales, el monto en tarjeta este contenido en el total de la factura.
                'Si es mayor, lo ponenmos a cabeceras en el valor maximo por el cual se puede pagar + el efectivo que tengamos en el valor della cabecera.
                If Me.ComproConHelper.DtCup(0).Rows.Count > 0 Then Me.ComproConHelper.DtCup(0).Rows.Clear()
                If Me.ComproConHelper.DtEfe(0).Rows.Count > 0 Then Me.ComproConHelper.DtEfe(0).Rows.Clear()

                Dim cupones As Decimal = 0
                With Me.DPVal
                    ' A coupon is counted only when both its card code and its amount are
                    ' positive.
                    If (.items("CUPOCAB_").ValInt16 > 0) And (.items("CUPOORI_").ValDecimal > 0) Then
                        cupones += .items("CUPOORI_").ValDecimal
                        ComproConHelper.AddCup(.items("CUPOCAB_").ValInt16, .items("CUPOORI_").ValDecimal, "", .items("CUPONUM_").ValString, 2, ComproConHelper.Tit.NOMBRE_)
                    End If

                    If (.items("MPCBCAB_").ValInt16 > 0) And (.items("MPCBORI_").ValDecimal > 0) Then
                        cupones += .items("MPCBORI_").ValDecimal
                        ComproConHelper.AddCup(.items("MPCBCAB_").ValInt16, .items("MPCBORI_").ValDecimal, "", .items("MPCBNUM_").ValString, 2, ComproConHelper.Tit.NOMBRE_)
                    End If
                End With

                ' Cash is the total minus the coupons. With TOTAL_ 1000, CUPOORI_ 300 and MPCBORI_
                ' 200, the cash line is 500.
                ComproConHelper.AddEfe("", ComproConHelper.Cab.TOTAL_ - cupones, 1, 1, 0, DPCom.items("DEPOSI_").ValInt32, "")

                ' Recalculated again so that Cab.EFECTI_, TARCRE_ and TARDEB_ reflect the rebuilt
                ' payment rows before they are displayed below.
                ComproConHelper.CalcTot()

                ' A single cash row with a null MONTO_ is reported as having no payment method
                ' defined.
                If ComproConHelper.DtEfe(0).Rows.Count = 1 Then
                    If IsDBNull(ComproConHelper.DtEfe(0).Rows(0)("MONTO_")) Then
                        FrmBase.MsgBox("No hay forma de pago definida, por lo tanto no puede ser tomada", MsgBoxStyle.Information, My.Resources.AVISO, My.Resources.PIEAVISO, "")
                    End If
                End If

            End If

            ' Commission on the invoice: the commission is taken out of DEDTOT_. With DEDTOT_ 200
            ' and PorcenSobreFac 10, PORCOM_ becomes 20 and DEDTOT_ shows 180. The first
            ' assignment is overwritten by the second.
            If ComproConHelper.CodArtSobreFac <> "" AndAlso ComproConHelper.EsVentas Then
                If ComproConHelper.CodCOMSobreFac <> "" Then
                    DPDatos.items("DEDTOT_").Valor = Math.Round(ComproConHelper.Cab.DEDTOT_, 2)
                    DPDatos.items("PORCOM_").Valor = Math.Round(ComproConHelper.Cab.DEDTOT_ / 100 * ComproConHelper.PorcenSobreFac, 2)
                    DPDatos.items("DEDTOT_").Valor = Math.Round(ComproConHelper.Cab.DEDTOT_ - DPDatos.items("PORCOM_").ValDecimal, 2)
                End If
            End If

            ' Profitability is computed only when it is shown, because it needs its own pass over
            ' the lines.
            If ComproConHelper.MuestraRentabilidad Then
                ComproConHelper.CalcularRentabilidadGlobal()
                DPDatos.items("RENTABILIDAD_").Valor = ComproConHelper.Rentabilidad
            End If

            With DPTot

                ' The net shown is the sum of both taxed bases.
                .items("NETO_").Valor = ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.NETO2_
                .items("NOGRAB_").Valor = ComproConHelper.Cab.NOGRAB_
                .items("PORDES_").Valor = ComproConHelper.Cab.PORDES_
                .items("EXENTO_").Valor = ComproConHelper.Cab.DESCUE_
                .items("ALICU1_").Valor = ComproConHelper.Cab.ALICU1_
                .items("IVA1_").Valor = ComproConHelper.Cab.IVA1_
                .items("ALICU2_").Valor = ComproConHelper.Cab.ALICU2_
                .items("IVA2_").Valor = ComproConHelper.Cab.IVA2_
                .items("TARJET_").Valor = ComproConHelper.Cab.TARCRE_ + ComproConHelper.Cab.TARDEB_
                .items("EFECTIVO_").Valor = ComproConHelper.Cab.EFECTI_
                .items("TRANFE_").Valor = ComproConHelper.Cab.TRANFE_
                .items("TOTAL_").Valor = ComproConHelper.Cab.TOTAL_

                ' For a foreign-currency document, TOTALP_ is shown with the local amount. That
                ' amount is net, non-taxed, both VAT amounts and the three perceptions, multiplied
                ' by TASA_ and rounded to 2 decimals. A sum of 100 at TASA_ 350 gives 35000.
                ' Currency 1 hides the field.
                If ComproConHelper.Cab.MONEDA_ <> 1 Then
                    'si la factura es en moneda extranjera:
                    DPDatos.Ocultar(DPDatos.items("TOTALP_"), False)

                    DPDatos.items("TOTALP_").Valor = Math.Round(((ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.NETO2_ + ComproConHelper.Cab.NOGRAB_ + ComproConHelper.Cab.IVA1_ + ComproConHelper.Cab.IVA2_ + ComproConHelper.Cab.RETIVA_ + ComproConHelper.Cab.RETDGR_ + ComproConHelper.Cab.RETGAN_) * ComproConHelper.Cab.TASA_), 2)

                Else
                    DPDatos.Ocultar(DPDatos.items("TOTALP_"), True)
                End If

            End With

            With DPVal
                ' NOCOBRI_ is the total not covered by cards, and PENDIENTE_ is what remains of
                ' DEBE_ after it. Total 1000 with 300 debit and 200 credit gives 500. A DEBE_ of
                ' 800 then gives a pending amount of 300.
                .items("NOCOBRI_").Valor = ComproConHelper.Cab.TOTAL_ - ComproConHelper.Cab.TARDEB_ - ComproConHelper.Cab.TARCRE_
                .items("PENDIENTE_").Valor = .items("DEBE_").ValDecimal - .items("NOCOBRI_").ValDecimal
            End With

            ' This is the part of the total not yet covered by cash, cards or transfer. The same
            ' text goes to all three payment grid footers. 1000 − 500 − 300 − 0 − 200 gives 0.
            diferenciaEfectivo = ComproConHelper.Cab.TOTAL_ - ComproConHelper.Cab.EFECTI_ - ComproConHelper.Cab.TARCRE_ - ComproConHelper.Cab.TARDEB_ - ComproConHelper.Cab.TRANFE_
            Tot = "Diferencia Efectivo: " & FormatCurrency(diferenciaEfectivo)
            Me.DGEfe.Pie = Tot
            Me.DGTar.Pie = Tot
            Me.DGTranfe.Pie = Tot

            ' When an additional payment form title is configured, the stock quantity is totalled
            ' per FORAD_ key and listed in lisLog, formatted with no decimals.
            Dim valAddTit As String = ComproConHelper.ValoresAdicionalesTitulo
            If valAddTit <> "" Then
                Me.lisLog.Items.Clear()
                Dim dicValAdi As New Dictionary(Of String, Decimal)
                'Recorro antes las líneas para buscar de totalizar por forma de pago adicional
                For Each r As DataRow In ComproConHelper.DtDet.Rows
                    Dim CantidadVendida As Decimal = NNDecimal(r("CANTI_"))
                    Dim CanStock As Decimal = NNDecimal(r("CANSTK_"))
                    Dim kilosBonificados As Decimal = NNDecimal(r("CANAUX_"))
                    Dim kilosVendidos As Decimal = NNDecimal(r("CANTIKG_"))
                    If kilosBonificados <> 0 Then       'si tiene agig (si carge kilos bonificados)
                        ' With bonus kilos loaded, the stock quantity is converted with EQUIKG_.
                        ' Otherwise it uses EQUIVA_. For example, CANSTK_ 10 with EQUIVA_ 2.5 adds
                        ' 25 to that row's key.
                        CanStock *= NNDecimal(r("EQUIKG_")) 'entonces el el stock descargado fu el que esta en agig (expresado en cantidad original)
                    Else
                        CanStock *= NNDecimal(r("EQUIVA_"))  'y no hubo bonificación: uso el original 
                    End If
                    Dim FormaAd As String = NNString(r("FORAD_"))

                    ' Rows with no payment form key, or whose converted quantity is zero, do not
                    ' create entries.
                    If FormaAd <> "" And CanStock <> 0 Then
                        If dicValAdi.ContainsKey(FormaAd) Then
                            dicValAdi(FormaAd) += CanStock
                        Else
                            dicValAdi.Add(FormaAd, CanStock)
                        End If
                    End If
                Next
                'ahora si llenamos la lista con los totales por forma de pago adi
                For Each a As KeyValuePair(Of String, Decimal) In dicValAdi
                    Me.lisLog.Items.Add(valAddTit & " " & a.Key & ": " & a.Value.ToString("0,000"))
                Next
            End If

            ' The credit limit is checked after the totals are final. The total is kept in
            ' oriTotal for use elsewhere in the form.
            ControlarLimiteCredito()
            oriTotal = ComproConHelper.Cab.TOTAL_

        Catch ex As Exception
            ' The exception is passed on to the caller. The Finally block still clears the
            ' reentrancy flag.
            Throw ex

        Finally
            estoyCalculando = False
        End Try
    End Sub

	''' <summary>
	''' Adds the quantity columns to DGArt in one of three layouts and narrows the code and
	''' description widths, which are passed by reference, to make room. With a unit column
	''' configured, both widths lose 5. With price per bulk, code loses 5 and description loses 15.
	''' </summary>
	Private Sub CrearItemsCantidad(ByRef anchoCodArt As Integer, ByRef anchoDescri As Integer)
		With Me.DGArt

			If ComproConHelper.MuestraColumnaEnUnidad_Nombre <> "" Then
				'CantidadOriginal
				.Items.Add("CANTI_", "CanOriginal", 10, "N2")
				' In the unit layout, the original quantity is hidden, and the unit quantity and
				' its named equivalence are shown. The conversion factors are added as hidden
				' columns.
				.Items("CANTI_").Oculto = True
                'CantidadEnUnidad
                .Items.Add("CANTIKG_", "CanOriginal", 10, "N2")
                .Items.Add("EQUIKG_", ComproConHelper.MuestraColumnaEnUnidad_Nombre, 10, "N2")
                .Items.Add("EQUIVA_", "Equiv.", 0, "").Oculto = True
                .Items.Add("CANAUX_", "CanAuxiliar", 0, "").Oculto = True
                .Items.Add("EQUIAU_", "Equiv.Aux.", 0, "").Oculto = True
				.Items.Add("EQUIKG2_", "EQU.KG2", 0, "").Oculto = True
				anchoCodArt -= 5
				anchoDescri -= 5
			Else
				If ComproConHelper.AceptaCantidadDePresentacion Then
					anchoCodArt -= 5
					anchoDescri -= 5
					' Presentation layout: the bulk count column is visible. With price per bulk,
					' the ordered bulks and units are also visible. Otherwise those two columns
					' are added but hidden.
					.Items.Add("EQUIAU_", "Nro.Bitudos", 10, "N2")
					If ComproConHelper.CargaPrecioXBulto Then
						.Items.Add("CANAUX_", "BulPed", 8, "")
						.Items.Add("EQUIKG2_", "UniPed", 8, "")
						.Items.Add("CANTI_", "CanOriginal", 10, "N2")
						anchoDescri -= 10
					Else
						.Items.Add("CANTI_", "CanOriginal", 10, "N2")
						.Items.Add("CANAUX_", "CanAuxiliar", 0, "").Oculto = True
						.Items.Add("EQUIKG2_", "EQU.KG2", 0, "").Oculto = True
					End If
					.Items.Add("EQUIVA_", "EQUIVA_", 0, "").Oculto = True
				Else
					' With no unit column and no presentation quantities, only the original
					' quantity column is added.
					.Items.Add("CANTI_", "CanOriginal", 10, "N2")
				End If
			End If
		End With
	End Sub

	''' <summary>
	''' Warns at most once per form, because yaSalioLimCred stays True after the first message. The
	''' check runs only when CABPTO_ is 2. A digits argument of −1 uses the regional default for
	''' decimals.
	''' </summary>
	Private Sub ControlarLimiteCredito()
		If Not Me.yaSalioLimCred And DPCom.items("CABPTO_").ValInt16 = 2 Then
			If ComproConHelper.LimiteCuentaSuperado Then
				FrmBase.MsgBox("Se Superó el Limite de Credito:  " & FormatCurrency(ComproConHelper.Cta.LIMCTA_, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault), MsgBoxStyle.Exclamation, My.Resources.AVISO, My.Resources.PIEAVISO, "")
				Me.yaSalioLimCred = True
			End If
		End If
	End Sub

	''' <summary>
	''' Applies transfer rules, meaning lines taken from earlier documents. IDComproRegla is reset
	''' to 0 on every path, so each rule lookup uses a fresh value.
	''' </summary>
	Private Sub ComprobarReglas()
		Cursor.Current = Cursors.WaitCursor

        Me.HayReglas = ComproConHelper.HayReglasParaAplicar(IDComproRegla)

		If Me.HayReglas Then
			Dim f As New FrmReglas
			f.Descompromete = ComproConHelper.Com.DESCPR_
            f.MostrarReglas(ComproConHelper.DtReglas(), IDComproRegla, ComproConHelper.MuestraStkEnReglas, ComproConHelper.ValidaStkEnReglas, ComproConHelper.Etapas_Fac, ComproConHelper.SoloPreparadosPorRegla,
                DePechoTodo = 1, ComproConHelper.FiltraCentrosPorCuenta Or ComproConHelper.FiltraCentrosPorTipo)
			If f.DialogResult = DialogResult.OK Then
                ' Only lines with a nonzero quantity count. The distinct DESCOM_/NUMCOM_ pairs
                ' tell how many source documents were used. Two lines from the same document give
                ' one row, and that document's number is then shown as the document number.
                f.dtReg.DefaultView.RowFilter = "CANTI_<>0"
				Dim tab As DataTable = f.dtReg.DefaultView.ToTable(True, {"DESCOM_", "NUMCOM_"})
				' If every quantity was zero, HayReglas becomes False. The accepted rules are
				' still passed on below.
				Me.HayReglas = (tab IsNot Nothing AndAlso tab.Rows.Count > 0)
                If Not ComproConHelper.NoPasarNroPorRegla AndAlso Not ComproConHelper.EsGenerado AndAlso tab.Rows.Count = 1 Then
                    NroCom.TextoAMostrar = NNString(tab.Rows(0)("NUMCOM_"))
                End If

                ComproConHelper.PasoReglas(f.dtReg)
                ' Reset before the duplicate check so that a previous answer does not carry over.
                ComproConHelper.Hace2daEtapa = False
                If ComproConHelper.SiEtapa1_2 Then
                    'saber si pasariamos todos los importes completos, y preguntar si quiere hacer otro comprovante
                    Dim pasariatodo As Boolean = True
                    For Each r As DataRow In f.dtReg.Rows
                        ' Full transfer means that every row has CANTI_ at most half of IMPNCP_
                        ' and at most CANSTK_. IMPNCP_ 10, CANTI_ 5 and CANSTK_ 8 pass. A CANTI_
                        ' of 6 fails and skips both questions.
                        If NNDecimal(r("IMPNCP_")) / 2 < NNDecimal(r("CANTI_")) OrElse NNDecimal(r("CANTI_")) > NNDecimal(r("CANSTK_")) Then
                            pasariatodo = False
                            Exit For
                        End If
                    Next
                    If pasariatodo AndAlso MsgBox("Este comprobante parece estar en duplicidad.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Duplicidad", My.Resources.PIEAVISO) = MsgBoxResult.Yes Then
                        ComproConHelper.Hace2daEtapa = True
                        ' The second question defaults to No. Answering No writes "NO" into
                        ' VINCUL_, while Yes leaves VINCUL_ empty.
                        If MsgBox("¿Desea Vincular el Comprobante de orgen con el Resto del Remito?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Duplicidad", My.Resources.PIEAVISO) = MsgBoxResult.No Then
                            DPDatos.items("VINCUL_").Valor = "NO"
                        Else
                            DPDatos.items("VINCUL_").Valor = ""
                        End If
                    End If
                Else
                    ' Outside stage 1-2, VINCUL_ shows the document's observations followed by the
                    ' header observation.
                    DPDatos.items("VINCUL_").Valor = ComproConHelper.Com.OBSER1_ & " " & ComproConHelper.Com.OBSER2_ & ": " & ComproConHelper.Cab.OBSERV_
                End If

                ' Each header value inherited from the rule is copied only when its matching
                ' option is enabled.
                If ComproConHelper.MuestraDepositos Then
                    DPDatos.items("DEPOSI2_").Valor(True) = ComproConHelper.Asi.DEPOSI_
                End If

                If ComproConHelper.ConNroDespacho Then
                    DPCom.items("OCOMPR_").Valor = ComproConHelper.Cab.NRODES_
                End If

                If ComproConHelper.PermiteDtosGenerales Then
                    DPDatos.items("DTOGENERAL_").Valor = ComproConHelper.Cab.STRDES_
                End If

                If ComproConHelper.RecalPrecPorRegla Then
                    Me.ActualizarPrecios()
                End If

                If ComproConHelper.HeredaFecha Then
                    DPCom.items("FECVTO_").Valor = ComproConHelper.Cab.FECVEN_
                End If

                If ComproConHelper.CenCosGral AndAlso ComproConHelper.CentroDeCostoGral <> 0 Then
                    DPDatos.items("CENTROCOSTO_").Valor(True) = ComproConHelper.CentroDeCostoGral
                End If

                ' Totals are recalculated after all inherited values and prices are in place. The
                ' quantities are then recorded, so the grid lock reflects the final lines.
                CalcularTotales()
                RegistrarCantidadesPasadasPorRegla()

            Else
                ' When the dialog is cancelled, any earlier rule restrictions are lifted, and the
                ' user is warned if a rule is required.
                Me.HayReglas = False
                LimpiarRestriccionesPorRegla()
                AvisarSiExigeCargaPorRegla()

            End If
        Else
            ' When no rules apply, the grid state is refreshed so that a required rule still
            ' blocks manual entry.
            AplicarEstadoGrillaPorRegla()
            AvisarSiExigeCargaPorRegla()
        End If

        IDComproRegla = 0

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Records the quantity and article code of each detail row, keyed by the DataRow object
    ''' itself. Deleted rows and rows without a code are left out. The dictionaries are created on
    ''' first use and emptied afterwards.
    ''' </summary>
    Private Sub RegistrarCantidadesPasadasPorRegla()
        If cantidadesPorRegla Is Nothing Then
            cantidadesPorRegla = New Dictionary(Of DataRow, Decimal)
        Else
            cantidadesPorRegla.Clear()
        End If
        If articulosPorRegla Is Nothing Then
            articulosPorRegla = New Dictionary(Of DataRow, String)
        Else
            articulosPorRegla.Clear()
        End If

        For Each row As DataRow In ComproConHelper.DtDet.Rows
            If row.RowState <> DataRowState.Deleted AndAlso NNString(row("CODIGO_")) <> "" Then
                cantidadesPorRegla(row) = NNDecimal(row("CANTI_"))
                articulosPorRegla(row) = NNString(row("CODIGO_"))
            End If
        Next

        If Not SoloLectura Then AplicarEstadoGrillaPorRegla()
    End Sub

    ''' <summary>
    ''' Emptying both dictionaries removes the line and code locks, because the lock checks need a
    ''' non-empty record.
    ''' </summary>
    Private Sub LimpiarRestriccionesPorRegla()
        If cantidadesPorRegla IsNot Nothing Then cantidadesPorRegla.Clear()
        If articulosPorRegla IsNot Nothing Then articulosPorRegla.Clear()
        If Not SoloLectura Then AplicarEstadoGrillaPorRegla()
    End Sub

    ''' <summary>
    ''' A rule is never required for read-only documents or for documents built from another.
    ''' Otherwise it is required only when configured and the helper reports rules to verify.
    ''' </summary>
    Private Function DebeExigirCargaPorRegla() As Boolean
        If SoloLectura OrElse EsApartirDeOtro Then Return False
        Return ComproConHelper.NoCargarAManoSiTieneReglaDeOtro AndAlso ComproConHelper.HayReglasAVerificar
    End Function

    ''' <summary>
    ''' When a rule is required, manual loading is allowed only after rules were applied.
    ''' </summary>
    Private Function PermitirCargaManualSiExigeRegla() As Boolean
        If Not DebeExigirCargaPorRegla() Then Return True
        Return HayReglas
    End Function

    Private Sub AvisarSiExigeCargaPorRegla()
        If Not DebeExigirCargaPorRegla() OrElse HayReglas Then Return
        FrmBase.MsgBox("No se encontró ninguna regla aplicable. Se exige elegir una regla antes de cargar líneas.", MsgBoxStyle.Exclamation, My.Resources.AVISO, My.Resources.PIEAVISO, "")
    End Sub

    ''' <summary>
    ''' Adding lines is blocked in two cases. The first is when a rule is required but none was
    ''' applied. The second is when rules were applied with NoAgregarLineasPorRegla and quantities
    ''' were recorded. With rules applied but nothing recorded, adding stays allowed.
    ''' </summary>
    Private Sub AplicarEstadoGrillaPorRegla()
        If SoloLectura Then Return

        Dim solicitaBloqueo As Boolean = (DebeExigirCargaPorRegla() AndAlso Not HayReglas) OrElse (HayReglas AndAlso ComproConHelper.NoAgregarLineasPorRegla AndAlso cantidadesPorRegla IsNot Nothing AndAlso cantidadesPorRegla.Count > 0)

        DGArt.PuedeAgregar = Not solicitaBloqueo
        AplicarBloqueoBuscadorArticuloPorRegla()
    End Sub

    ''' <summary>
    ''' The article code becomes read-only only when rules were applied with
    ''' NoCambiarArticuloPorRegla and codes were recorded. Both the grid item and the underlying
    ''' DataGridView column are updated, the latter only if it exists.
    ''' </summary>
    Private Sub AplicarBloqueoBuscadorArticuloPorRegla()
        If DGArt.Items("CODIGO_") Is Nothing Then Return

        Dim solicitaBloqueo As Boolean = HayReglas AndAlso ComproConHelper.NoCambiarArticuloPorRegla AndAlso articulosPorRegla IsNot Nothing AndAlso articulosPorRegla.Count > 0

        DGArt.Items("CODIGO_").SoloLectura = solicitaBloqueo

        If DGArt.DG.Columns.Contains("CODIGO_") Then
            DGArt.DG.Columns("CODIGO_").ReadOnly = solicitaBloqueo
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing or unbound row. A bound item that is not a DataRowView makes
    ''' DirectCast throw.
    ''' </summary>
    Private Function FilaDeLaGrilla(row As DataGridViewRow) As DataRow
        If row Is Nothing OrElse row.DataBoundItem Is Nothing Then Return Nothing
        Return DirectCast(row.DataBoundItem, DataRowView).Row
    End Function

    ''' <summary>
    ''' Without the restriction, or with nothing recorded, any line is allowed. Otherwise only rows
    ''' recorded by reference in cantidadesPorRegla pass, so a newly added row or Nothing is
    ''' refused.
    ''' </summary>
    Private Function PermitirNuevaLineaPorRegla(r As DataRow) As Boolean
        If Not HayReglas OrElse Not ComproConHelper.NoAgregarLineasPorRegla Then Return True
        If cantidadesPorRegla Is Nothing OrElse cantidadesPorRegla.Count = 0 Then Return True
        If r Is Nothing Then Return False

        Return cantidadesPorRegla.ContainsKey(r)
    End Function
End Class

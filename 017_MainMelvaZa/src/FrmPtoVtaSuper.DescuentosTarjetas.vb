' Builds and shows the point-of-sale form's modal dialogs: one for item and general discounts or
' surcharges, one listing cards and one listing plans for the selected card. It also turns the
' discount dialog's inputs into a single percentage. All dialogs live in the shared dialog field,
' so CalcularPorDtoGral reads whichever dialog was built last and expects the discount dialog's
' items to exist. MostrarDialogPlanes closes the current dialog before replacing it and needs
' drTarjetaSel to be set. Totals come from comproConHelper and grid rows from PosNetHelper tables.
Imports BaseForms
Imports BaseForms.FrmBase
Imports Krypton.Navigator
Imports Comunes.FuncionesComunes


Partial Public Class FrmPtoVtaSuper
    Inherits BaseForms.FrmBase


    ''' <summary>
    ''' The dialog has up to two sections. The item section appears only for a newly added selected
    ''' row when ValidaMaximaBonificacion holds. The general section appears only when
    ''' PermiteDtosGenerales holds. When both appear, the later ItemFocus assignment wins, so focus
    ''' starts in the general section.
    ''' </summary>
    Private Sub MostrarDialogDescRec()
        Dim boolNoTocar As Boolean

        ' A locked price without maximum-bonus validation stops here with a message, before any
        ' dialog is built.
        If comproConHelper.PrecioBloqueado And Not comproConHelper.ValidaMaximaBonificacion Then
            FrmBase.MsgBox(boton.eo.꿠꾕, MsgBoxStyle.Information, boton.eo.꾢꾒, boton.eo.꾢꽻, boton.eo.꽭꿇, 0, False)
            Exit Sub
        End If

        ' True when no row is selected or the row's RowState is anything other than Added, such as
        ' Unchanged or Modified. Only rows added in this session qualify for the item section.
        boolNoTocar = drArticuloSeleccionado Is Nothing OrElse drArticuloSeleccionado.RowState <> DataRowState.Added

        ' With general discounts disallowed and no item section to show, the dialog would have no
        ' fields, so it is not opened.
        If Not comproConHelper.PermiteDtosGenerales Then
            If boolNoTocar OrElse Not comproConHelper.ValidaMaximaBonificacion Then
                FrmBase.MsgBox(boton.eo.꿠꾥, MsgBoxStyle.Information, boton.eo.꾢꾒, boton.eo.꾢꽻, boton.eo.꽭꿇, 0, False)
                Exit Sub
            End If
        End If

        dialog = New Dialogos
        With dialog
            .Nombre = boton.eo.꿡꾼
            .AceptarOnEnter = True
            .CancelarOnEscape = True
            .Tipo = TiposDeDialogos.ModalSimple
            .Estado = EstadosPanel.Inicio
            .DPTipoCabecera = NavigatorMode.HeaderGroupTab
            .fuente = fontMediano

            Dim _PorDescR As Decimal = 0
            ' The starting percentage comes from a parameter lookup and stays 0 when Setear
            ' returns False. The same value prefills whichever sections are shown.
            If Ent.PH.Setear(boton.eo.꿠꾿) Then
                _PorDescR = Ent.PH.NUMER1_
            End If

            ' The label text joins two columns of the selected row around a fixed separator.
            If (boolNoTocar = False) And comproConHelper.ValidaMaximaBonificacion Then
                .ItemsDP.Add(boton.eo.꿠꿊, boton.eo.꿠꿟 + NNString(drArticuloSeleccionado.Item(boton.eo.꾢꾟)) + boton.eo.꽻꾹 + NNString(drArticuloSeleccionado.Item(boton.eo.꾊꾘)), TiposDeControl.Etiqueta, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
                With .ItemsDP.Add(boton.eo.꿡꾼, boton.eo.꿠꿜, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
                    .Presentacion = TiposDePresentacion.Numeric
                    .SoloLectura = boolNoTocar
                End With
                .ItemFocus = boton.eo.꿡꾼
                .ItemsDP(boton.eo.꿡꾼).Valor(False) = _PorDescR
            End If
            If comproConHelper.PermiteDtosGenerales Then
                .ItemsDP.Add(boton.eo.꿠꿋, boton.eo.꿠꾓, TiposDeControl.Etiqueta, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
                ' The check box sets how CalcularPorDtoGral reads the next two fields. Unchecked
                ' uses the text field as a chain of percentages; checked uses the amount field.
                .ItemsDP.Add(boton.eo.꿡꽨, boton.eo.꿠꾳, TiposDeControl.CheckBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing).Presentacion = TiposDePresentacion.Numeric
                .ItemsDP.Add(boton.eo.꿡꽷, boton.eo.꿠꽣, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing).Presentacion = TiposDePresentacion.Numeric
                .ItemsDP.Add(boton.eo.꿡꾇, boton.eo.꿠꾃, TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing).Presentacion = TiposDePresentacion.Numeric

                .ItemsDP(boton.eo.꿡꽷).Valor(False) = _PorDescR
                .ItemFocus = boton.eo.꿡꽷
            End If

            .ItemsBT.Add(boton.eo.꽭꿘, boton.eo.꾢꽧, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
            .ItemsBT.Add(boton.eo.꽭꽶, boton.eo.꾢꽥, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
            ' ShowDialog blocks until the user accepts or cancels; the zero width and height are
            ' passed through to Mostrar.
            .Mostrar(boton.eo.꽭꿇, 0, 0, ModoDialog.ShowDialog)
        End With
    End Sub

    ''' <summary>
    ''' Returns one equivalent percentage rounded to 6 decimals, or 0 if any step throws. It reads
    ''' dialog.DP items by name, so it must run while the discount dialog is the current dialog.
    ''' </summary>
    Private Function CalcularPorDtoGral() As Decimal
        Dim _result As Decimal
        Dim ImpPorcentaje As Decimal
        Dim boolvPorc As Boolean
        Dim strPorcDto As String
        Dim porcDto As Decimal
        Dim _Imp As Decimal

        ImpPorcentaje = 0

        boolvPorc = dialog.DP.items(boton.eo.꿡꽨).ValBoolean
        strPorcDto = dialog.DP.items(boton.eo.꿡꽷).ValString
        porcDto = dialog.DP.items(boton.eo.꿡꾇).ValDecimal
        Try
            If Not boolvPorc Then
                If strPorcDto <> boton.eo.꽭꿇 Then
                    Dim strTemporalDescRec As String
                    Dim strParcial As String

                    Dim iPosicion As Integer = 1

                    strTemporalDescRec = strPorcDto.Replace(boton.eo.꾆꾤, boton.eo.꿔꿟)
                    strParcial = strTemporalDescRec
                    Dim Imp As Decimal
                    ' The base is the sum of NETO1_, NETO2_ and NOGRAB_, taken from the header.
                    Imp = comproConHelper.Cab.NETO1_ + comproConHelper.Cab.NETO2_ + comproConHelper.Cab.NOGRAB_
                    _Imp = Imp
                    ' Each separated segment is applied as a percentage to the running amount, so
                    ' discounts compound and non-numeric segments are skipped. For example, base
                    ' 1000 with segments 10 and 5 goes 1000 to 900 to 855, giving
                    ' (1000-855)*100/1000 = 14.5.
                    Do While iPosicion > 0
                        iPosicion = InStr(strTemporalDescRec, boton.eo.꾆꾈)
                        ' When InStr finds no more separators it returns 0, so the whole remainder
                        ' becomes the last segment and the loop ends.
                        If iPosicion Then
                            strParcial = Trim(Mid(strTemporalDescRec, 1, iPosicion - 1))
                        Else
                            strParcial = Trim(Mid(strTemporalDescRec, 1))
                        End If
                        If IsNumeric(strParcial) Then
                            _Imp = _Imp - (_Imp * NNDecimal(strParcial) / 100)
                        End If
                        strTemporalDescRec = Mid(strTemporalDescRec, iPosicion + 1)
                    Loop
                    ' A zero base leaves the result at 0 instead of dividing by zero.
                    If Imp <> 0 Then
                        ImpPorcentaje = (Imp - _Imp) * 100 / Imp
                    End If
                End If
            Else
                ' In amount mode the entered amount becomes a percentage of the net sum when
                ' DiscrIVA is set, otherwise of TOTAL_. For example, 50 against a total of 400
                ' gives 12.5.
                If comproConHelper.DiscrIVA Then
                    If comproConHelper.Cab.NETO1_ + comproConHelper.Cab.NETO2_ + comproConHelper.Cab.NOGRAB_ <> 0 Then
                        ImpPorcentaje = (porcDto * 100) / (comproConHelper.Cab.NETO1_ + comproConHelper.Cab.NETO2_ + comproConHelper.Cab.NOGRAB_)
                    End If
                Else
                    If comproConHelper.Cab.TOTAL_ <> 0 Then
                        ImpPorcentaje = (porcDto * 100) / comproConHelper.Cab.TOTAL_
                    End If

                End If
            End If
            _result = Math.Round(ImpPorcentaje, 6)

        Catch exp As Exception
            _result = 0
        End Try

        Return _result
    End Function

    Private Sub MostrarDialogTarjetas()
        ' The card dialog opens only when the status label shows one specific text; otherwise a
        ' critical message is shown and nothing is built.
        If lblEstadoPosNet.Text <> boton.eo.꿠꾌 Then
            MsgBox(boton.eo.꿠꾸, MsgBoxStyle.Critical, boton.eo.꾢꾒, boton.eo.꾢꽻, boton.eo.꽭꿇, 0, False)
            Exit Sub
        End If

        dialog = New Dialogos
        With dialog
            .Nombre = boton.eo.꿗꿐
            .Titulo = boton.eo.꿠꾛
            .AceptarOnEnter = True
            .CancelarOnEscape = True
            .ConBuscadorGrilla = False
            .Tipo = TiposDeDialogos.Generico
            .Estado = EstadosPanel.Normal
            .DPTipoCabecera = NavigatorMode.HeaderGroupTab
            .fuente = fontMediano

            .ItemsDG.Add(boton.eo.꿍꾧, boton.eo.꾭꽪, 20, boton.eo.꽭꿇, GetType(Integer))
            .ItemsDG.Add(boton.eo.꿌꿏, boton.eo.꾪꾢, 60, boton.eo.꽭꿇, Nothing)
            .ItemsDG.Add(boton.eo.꿌꾔, boton.eo.꿠꾰, 20, boton.eo.꽭꿇, GetType(Integer))

            .ItemsBT.Add(boton.eo.꽭꿘, boton.eo.꾢꽧, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
            .ItemsBT.Add(boton.eo.꽭꽶, boton.eo.꾢꽥, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)

            ' The grid rows come straight from PosNetHelper.DtTarjetas, and the dialog is a fixed
            ' 600 by 400.
            .Dt = PosNetHelper.DtTarjetas
            .Mostrar(boton.eo.꽭꿇, 600, 400, ModoDialog.ShowDialog)
        End With
    End Sub
    Private Sub MostrarDialogPlanes()
        ' Closes the dialog that is current, such as the card list, before replacing it. The
        ' dialog field must not be Nothing here, or Cerrar throws.
        dialog.Cerrar()
        dialog = New Dialogos
        With dialog
            .Nombre = boton.eo.꿗꿅
            ' The title takes a column from drTarjetaSel, so a card row must be selected before
            ' this runs.
            .Titulo = boton.eo.꿠꾞 + NNString(drTarjetaSel.Item(boton.eo.꿌꿏))
            .AceptarOnEnter = True
            .CancelarOnEscape = True
            .ConBuscadorGrilla = False
            .Tipo = TiposDeDialogos.Generico
            .Estado = EstadosPanel.Normal
            .DPTipoCabecera = NavigatorMode.HeaderGroupTab
            .fuente = fontMediano

            .ItemsDG.Add(boton.eo.꿍꾧, boton.eo.꾭꽪, 20, boton.eo.꽭꿇, GetType(Integer))
            .ItemsDG.Add(boton.eo.꿌꾋, boton.eo.꿠꽾, 60, boton.eo.꽭꿇, Nothing)

            .ItemsBT.Add(boton.eo.꽭꿘, boton.eo.꾢꽧, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)
            .ItemsBT.Add(boton.eo.꽭꽶, boton.eo.꾢꽥, TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, boton.eo.꽭꿇, True, boton.eo.꽭꿇, Nothing)

            ' DefaultView.ToTable copies the rows the view exposes, applying any RowFilter or Sort
            ' set on DtPlanes. That means an existing filter limits which plans are listed.
            .Dt = PosNetHelper.DtPlanes.DefaultView.ToTable

            .Mostrar(boton.eo.꽭꿇, 600, 400, ModoDialog.ShowDialog)
        End With
    End Sub


End Class

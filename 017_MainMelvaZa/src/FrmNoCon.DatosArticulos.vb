' Handles events for the form's header data panel and its article grid. It fills default header
' values, recalculates the general discount and totals when discount fields change, switches which
' discount input is enabled, and locks the rate field. It also supplies search helpers and combo
' sources to grid columns and validates quantity and bonus cells before they are accepted. The
' panel handlers share state through ComproNoConHelper.Cab, whose PORDES_ is recomputed by
' CalcularPorDtoGeneral before every CalcularTotales call here.
#Region "Imports"

Imports System.Windows.Forms
Imports BaseForms
Imports Comunes
Imports Comunes.FuncionesComunes
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Ventas
Imports JaldaVan
Imports BE_Stock

#End Region

Partial Public Class FrmNoCon
    Inherits BaseForms.FrmBase

#Region "Datos Personalizados"

#End Region
#Region "Campos del DataPanel de Datos"

    ''' <summary>
    ''' Supplies default values for header fields and does nothing in read-only mode. After setting
    ''' MonedaXDefecto or the deposit, it calls DPDatos_ComboChange so that dependent fields react
    ''' as if the user had picked the value.
    ''' </summary>
    Private Sub DPDatos_NecesitoValorPorDefecto(d As DataItem)
        If SoloLectura Then Return
        Select Case d.Nombre
            Case eo.꿏꾷
                d.Valor(True) = ComproNoConHelper.MonedaXDefecto '<-- La moneda por defecto
                DPDatos_ComboChange(d)
            Case eo.꾦꾥
                If Not ComproNoConHelper.ComproModif Then
                    ' The rate is looked up from the currency currently held in DPDatos and a date
                    ' from DPCom, so the currency must be set first. It is skipped when
                    ' ComproModif is set, leaving the field's value untouched.
                    d.Valor(False) = TesoreriaHelper.ObtenerTasa(DPDatos.items(eo.꿏꾷).ValInt32, 1, DPCom.items(eo.꿏꿆).ValDateTime)
                End If
            Case eo.꾊꿛
                ' A nonzero DepositoXDef takes priority, and zero falls back to the user's own
                ' deposit.
                If ComproNoConHelper.DepositoXDef <> 0 Then
                    d.Valor(True) = ComproNoConHelper.DepositoXDef
                Else
                    d.Valor(True) = Ent.Usuario.DEPOSI_  '<-- El deposito del usuario
                End If
                DPDatos_ComboChange(d)
            Case eo.꿡꽷, eo.꿡꾇
                d.Valor(False) = 0
            Case eo.꾊꿍
                ' Joins OBSER1_ and OBSER2_ of ComproNoConHelper.Com with a separator constant.
                d.Valor(False) = ComproNoConHelper.Com.OBSER1_ & eo.꾔 & ComproNoConHelper.Com.OBSER2_
        End Select
    End Sub

    ''' <summary>
    ''' Both cases recompute PORDES_ before CalcularTotales, so the totals always use the new
    ''' percentage.
    ''' </summary>
    Private Sub DPDatos_ValidarCampo(d As DataItem)
        Select Case d.Nombre
            Case eo.꿡꽷
                ComproNoConHelper.Cab.STRDES_ = d.ValString
                ComproNoConHelper.Cab.PORDES_ = CalcularPorDtoGeneral()
                CalcularTotales()
            Case eo.꿡꾇
                ComproNoConHelper.Cab.PORDES_ = CalcularPorDtoGeneral()
                CalcularTotales()
                ' After the other discount input changes, the computed percentage is written back
                ' into this field and the check item is cleared.
                DPDatos.items(eo.꿡꽷).Valor(False) = ComproNoConHelper.Cab.PORDES_
                DPDatos.items(eo.꿡꽨).Valor(False) = False
        End Select
    End Sub

    ''' <summary>
    ''' The check item makes the two discount inputs mutually exclusive: checked enables one and
    ''' disables the other, and unchecked reverses this. Either way, the percentage and totals are
    ''' recomputed.
    ''' </summary>
    Private Sub DPDatos_HizoCheck(d As DataItem)
        Select Case d.Nombre
            Case eo.꿡꽨
                If d.ValBoolean Then
                    DPDatos.items(eo.꿡꾇).Control.Enabled = True
                    DPDatos.items(eo.꿡꽷).Control.Enabled = False
                Else
                    DPDatos.items(eo.꿡꾇).Control.Enabled = False
                    DPDatos.items(eo.꿡꽷).Control.Enabled = True
                End If
                ComproNoConHelper.Cab.PORDES_ = CalcularPorDtoGeneral()
                CalcularTotales()
        End Select
    End Sub

    ''' <summary>
    ''' For example, currency 1 forces the rate to 1 in both the panel and Cab.TASA_ and locks the
    ''' box. Currency 2 keeps the current rate, and the box is editable unless the form is
    ''' read-only.
    ''' </summary>
    Private Sub AplicarBloqueoTasa()
        Dim _bloqueado As Boolean = (DPDatos.items(eo.꿏꾷).ValInt32 = 1)
        If _bloqueado Then
            DPDatos.items(eo.꾦꾥).Valor(False) = 1
            ComproNoConHelper.Cab.TASA_ = 1
        End If
        ' TryCast yields Nothing for other control types, and in that case only the value is
        ' forced.
        Dim NTB_TAS As NumericTextBox = TryCast(DPDatos.items(eo.꾦꾥).Control, NumericTextBox)
        If NTB_TAS IsNot Nothing Then
            NTB_TAS.SoloLectura = _bloqueado Or SoloLectura
        End If
    End Sub
#End Region

#Region "Campos del Grid"

    ''' <summary>
    ''' Read-only forms get no search helper, and BH keeps whatever the caller passed.
    ''' </summary>
    Private Sub DGArt_NecesitoBuscadorHelper(d As DataItem, ByRef BH As IBuscadorHelper)
        If SoloLectura Then Return
        Select Case d.Nombre
            Case eo.꾢꾟
                ' Each flag reads a PH field only when Setear succeeds for the same parameter key;
                ' otherwise the flag is False.
                Dim MuestraStock As Boolean = Ent.PH.Setear(eo.꿚꾙) AndAlso Ent.PH.BOOLE1_
                Dim MuestraPrecio As Boolean = Ent.PH.Setear(eo.꿚꾙) AndAlso Ent.PH.BOOLE2_
                Dim ListasNumereadas As Boolean = Ent.PH.Setear(eo.꿚꾙) AndAlso Ent.PH.NUMER2_ = 1
                Dim MuestraPrecioArt As Boolean = Ent.PH.Setear(eo.꿚꾙) AndAlso Ent.PH.TEXTO1_ = eo.꾀꿋
                Dim NroCuenta As Integer = 0
                If Ent.PH.Setear(eo.꿚꾙) AndAlso Ent.PH.NUMER1_ = 1 Then NroCuenta = ComproNoConHelper.NroCuenta
                Dim Lista As Int16 = 0
                ' ObraDefineLista wins and uses the LisPre number. Otherwise the DPCom list is
                ' used only when MuestraListas is set, and else the list stays 0.
                If ComproNoConHelper.MuestraListas AndAlso Not ObraDefineLista Then
                    Lista = DPCom.items(eo.꿈꾰).ValInt16
                ElseIf ObraDefineLista Then  'Todo para poder mostrar las listas de precios del presupuesto en el buscador de items
                    Lista = ComproNoConHelper.LisPre.NUMERO_
                End If
                Dim NroMon As Int16 = DPDatos.items(eo.꿏꾷).ValInt16
                Dim NroDep As Integer = 0
                ' The deposit filter stays 0 unless MuestraDepositos is set.
                If ComproNoConHelper.MuestraDepositos Then NroDep = DPDatos.items(eo.꾊꿛).ValInt16
                BH = Sis.GetBusHelperArt(ComproNoConHelper.EsCompras, False, Nothing, MuestraStock, Lista, ListasNumereadas, ComproNoConHelper.MuestraPrecioFinal Or Not ComproNoConHelper.GetDiscrIVA, NroMon, NroDep,
                                         ComproNoConHelper.LisPre.EXCLUS_, True, NroCuenta, MuestraPrecio, MuestraPrecioArt)
                BH.NoAbrirBuscadorVacio = True
            Case eo.꽿꾟
                BH = ComproNoConHelper.GetBusHelperListas(0)
            Case eo.꽻꾋
                Dim Filtro As String = eo.꾥꾲
                ' The filter grows by appending the account number, then a type constant chosen by
                ' EsVentas.
                If ComproNoConHelper.FiltraCentrosPorCuenta Then Filtro &= eo.꾥꾟 & ComproNoConHelper.NroCuenta
                If ComproNoConHelper.FiltraCentrosPorTipo Then Filtro &= Comunes.FuncionesComunes.IIf(ComproNoConHelper.EsVentas, eo.꾀꿋, eo.꾹꾄).ToString
                BH = Sis.GetBuscadorHelperXTabla(eo.꿛꽿, eo.꿏꽴, Nothing, Filtro, 500, eo.꽭꿇, eo.꽭꿇)
            Case eo.꾱꿗
                BH = Sis.GetBuscadorHelperXTabla(eo.꾹꽻, eo.꽭꿇, Nothing, eo.꽭꿇, 500, eo.꽭꿇, eo.꽭꿇)
        End Select
    End Sub

    Private Sub DGArt_NecesitoComboBox(d As DataItem, ByRef cbo As DataGridViewComboBoxColumn)
        If SoloLectura Then Return
        If d.Nombre = eo.꾒꿆 Then
            ' Display and value use the same member, so the cell stores the text the user sees.
            cbo.DataSource = Ent.PH.GetParms(eo.꽯꾙)
            cbo.DisplayMember = eo.꿍꽲
            cbo.ValueMember = eo.꿍꽲
        End If
    End Sub

    Private Sub DGArt_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs)
        Select Case Campo
            Case eo.꾊꽺, eo.꿝꿗
                'Validaciones para Cantidad*************************************
                If Campo = eo.꾊꽺 Then
                    Dim Cant As Decimal
                    ' One separator is replaced by another before NNDecimal parses the typed text.
                    Cant = NNDecimal(e.FormattedValue.ToString.Replace(eo.꾆꾤, eo.꿔꿟))
                    'Finalmente controla contra las reglas de articulos, y en caso de problemas cancela la asignación de la cantidad
                    If Not PermitirCantidadPorRegla(FilaDeLaGrilla(row), Cant) Then
                        e.Cancel = True
                    ElseIf Not PermitirCantidadPorUnidadVenta(NNString(row.Cells(eo.꾢꾟).Value), Cant) Then
                        e.Cancel = True
                    End If
                End If
            Case eo.꿏꾧
                'Validaciones para Bonificacion*************************************
                If ComproNoConHelper.ValidaMaximaBonificacion Then
                    Dim cantBonif, cantMax As Decimal
                    cantBonif = NNDecimal(e.FormattedValue.ToString.Replace(eo.꾆꾤, eo.꿔꿟))
                    cantMax = NNDecimal(row.Cells(eo.꿛꾊).Value)
                    ' For example, with a maximum of 5, typing 6 shows the maximum and cancels the
                    ' edit, while typing 5 is accepted.
                    If cantBonif > cantMax Then
                        MsgBox(eo.꾥꽢 & cantMax.ToString, MsgBoxStyle.Information, eo.꾢꾒, eo.꾢꽻, eo.꽭꿇, 0, False)
                        e.Cancel = True
                    End If
                End If
        End Select
    End Sub
#End Region

End Class

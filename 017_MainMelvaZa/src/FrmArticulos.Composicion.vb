' Supports the article editing form in three areas: locking articles whose codes fall in a
' protected range, showing a composite article's cost and price, and gathering family and
' attribute edits into combined tables. VerificarBloqueoArticulos compares the loaded
' StockHelper.Art with the values in the form to decide whether a password is needed.
' CargarComposicion sets the quantity and price modes in DPComp, then calls
' CargarListPreComposicion and PasarDatosComposicion. PasarDatosComposicion stores the sum of the
' two modes in TipCom. CombinarFamiliasXArt and CombinarAtributosArt rebuild
' dtFamiliasXArtCombinadas and dtAtributosCombinados from the grids and the controls.
Imports BaseForms
Imports SylaVel
Imports BE_Comprobantes
Imports BE_Stock
Imports Comunes
Imports Krypton.Navigator
Imports Krypton.Toolkit

Partial Public Class FrmArticulos
    Inherits FrmBase

    'Composicion

    'Familias

    'Atributos

    'BLOQUEO CODIGOS
    Private Sub VerificarBloqueoArticulos()
        ' The check only runs when the range is valid, meaning BLOQDESDE is positive and BLOQHASTA
        ' is above it. Both flags are reset first, so an article outside the range is never left
        ' locked by an earlier article.
        Try
            CodigoBloqueado = False
            BLOQMODI = False
            If BLOQDESDE > 0 AndAlso BLOQHASTA > BLOQDESDE Then
                ' Val reads only the leading digits of the code, so a code that does not start
                ' with a number gives 0 and falls outside any range that starts above zero.
                If Val(StockHelper.Art.CODIGO_) >= BLOQDESDE AndAlso Val(StockHelper.Art.CODIGO_) <= BLOQHASTA Then
                    ' BLOQMODI becomes true when the code, name, type, unit or VAT shown in the
                    ' form differs from the stored article. Or does not short-circuit, so all five
                    ' comparisons are evaluated.
                    BLOQMODI = (StockHelper.Art.CODIGO_ <> DPDatos.items(eDatosArt.CODIGO_).ValString) Or
                        (StockHelper.Art.DESCRI_ <> DPDatos.items(eDatosArt.NOMBRE).ValString) Or
                        (StockHelper.Art.TIPPRO_ <> DPDatos.items(eDatosArt.TIPPRO).ValInt16) Or
                        (StockHelper.Art.UNIDAD_ <> DPDatos.items(eDatosArt.UNIDA).ValInt16) Or
                        (StockHelper.Art.IVA_ <> DPPrecios.items(eDatosArt.IVA).ValDecimal)
                    Dim TipoExceptuado As Boolean = False
                    'Tipo Excepcion
                    If Trim(BLOQTIPPRO) <> Constantes.nulo Then
                        ' BLOQTIPPRO holds a list of product types separated by
                        ' Constantes.separador. A matching type removes both the modification flag
                        ' and the lock.
                        For Each Tipo As String In Split(BLOQTIPPRO, Constantes.separador, , vbTextCompare)
                            If StockHelper.Art.TIPPRO_ = NNInt32(Tipo) Then
                                BLOQMODI = False
                                TipoExceptuado = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Unless the article's type is exempt, the lists grid becomes read-only even
                    ' when nothing has changed.
                    CodigoBloqueado = Not TipoExceptuado
                    If Not TipoExceptuado Then
                        'pisar los metodos de la grilla para eliminar/modificar filas
                        DGListas.Tipo = TiposDeGrillas.SoloLectura
                        DGListas.SetearGrilla()

                    End If
                    'Lo pide siempre
                    If BLOQMODI And Not ClaveOK Then
                        ' When no password is configured, the range cannot be unlocked and editing
                        ' is abandoned.
                        If BLOQCLAVE <> String.Empty Then
                            FrmBase.MsgBox("El código se encuentra dentro del rango protegido " & BLOQDESDE & " a " & BLOQHASTA & "." & vbCrLf & "Para poder continuar con la edición es necesario un código habilitador", MsgBoxStyle.Information, Constantes.sistema, Application.ProductName)
                            Dim Frm As New FrmPideClave With {.Password = BLOQCLAVE}
                            Frm.Mostrar()
                            If Frm.DialogResult <> Windows.Forms.DialogResult.OK Then
                                FrmBase.MsgBox("No se ha ingresado un código habilitador, no se podrá modificar" & BLOQDESDE & " a " & BLOQHASTA & ".", MsgBoxStyle.Critical, Constantes.sistema, Application.ProductName)
                                ' Clicks the btAceptar item at e.selec from code, so the same
                                ' handler runs as for a user click.
                                CType(btAceptar.Items(e.selec).Control, Button).PerformClick()
                            Else
                                ClaveOK = True
                            End If
                        Else
                            FrmBase.MsgBox("El código se encuentra dentro del rango protegido " & BLOQDESDE & " a " & BLOQHASTA & "." & vbCrLf & "Este rango no es modificable.", MsgBoxStyle.Information, Constantes.sistema, Application.ProductName)
                            CType(btAceptar.Items(e.selec).Control, Button).PerformClick()
                        End If
                    End If
                End If

            End If


        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Constantes.sistema)
        End Try
    End Sub
#Region "Composicion"
    Private Sub CargarComposicion(filaArt As DataRow)

        ' Without a row or for a non-composite article, the modes fall back to 1 and 10 and both
        ' prices are zeroed.
        If filaArt IsNot Nothing And EsComp Then
            Dim TC As Short = NNInt16(filaArt(eDatosArt.FixOBkTCP))
            If dtComp.Rows.Count > 0 Then
                ' Loads the price-list grid using the component code in the first composition row.
                CargarListPreComposicion(CStr(dtComp.Rows(0).Item(eComposiciones.CODCMP)))
            End If
            ' Any nonzero TC counts as True. The four cases below store the code as quantity mode
            ' plus price mode, so 12 becomes 2 and 10, and PasarDatosComposicion later rebuilds
            ' TipCom = 12.
            If TC Then
                Select Case TC
                    '============================================================
                    'hidden;XKitChangeble;+ImpEspé-+12
                    'hidden;XKitChangeble;+AjuEspé-+11
                    'hidden;XKitChangeble;-ImpEspé+-21
                    'hidden;XKitChangeble;-AjuEspé+-22
                    '============================================================
                    Case 11
                        DPComp.items(eComposicion.TipoCantidad).Valor(True) = 1
                        DPComp.items(eComposicion.TipoPrecio).Valor(True) = 10
                    Case 12
                        DPComp.items(eComposicion.TipoCantidad).Valor(True) = 2
                        DPComp.items(eComposicion.TipoPrecio).Valor(True) = 10
                    Case 21
                        DPComp.items(eComposicion.TipoCantidad).Valor(True) = 1
                        DPComp.items(eComposicion.TipoPrecio).Valor(True) = 20
                    Case 22
                        DPComp.items(eComposicion.TipoCantidad).Valor(True) = 2
                        DPComp.items(eComposicion.TipoPrecio).Valor(True) = 20
                End Select
                PasarDatosComposicion()
            Else
                ' TC of zero uses the defaults and copies the article's own cost and sale price
                ' without reading the composition grid.
                DPComp.items(eComposicion.TipoCantidad).Valor(True) = 1
                DPComp.items(eComposicion.TipoPrecio).Valor(True) = 10
                DPComp.items(eComposicion.PreUni).Valor(False) = DPPrecios.items(eDatosArt.PrCosto).Valor
                DPComp.items(eComposicion.PrecioFinal).Valor(False) = DPPrecios.items(eDatosArt.PrVenta).Valor
            End If
        Else
            DPComp.items(eComposicion.TipoCantidad).Valor(True) = 1
            DPComp.items(eComposicion.TipoPrecio).Valor(True) = 10
            DPComp.items(eComposicion.PreUni).Valor(False) = 0
            DPComp.items(eComposicion.PrecioFinal).Valor(False) = 0
        End If
    End Sub
    Private Sub PasarDatosComposicion()
        Try

            Dim TotalPunit As Decimal = 0, TotalPvent As Decimal = 0
            If EsComp Then
                ' The grid is scanned only when at least one total comes from the components, that
                ' is quantity mode 2 or price mode 20.
                If DPComp.items(eComposicion.TipoCantidad).ValInt16 = 2 Or DPComp.items(eComposicion.TipoPrecio).ValInt16 = 20 Then

                    For Each Fila As DataRow In DGComp.GetDataTable.Rows
                        ' Deleted rows are skipped because reading their current values would
                        ' throw.
                        If Fila.RowState <> DataRowState.Deleted Then
                            If DPComp.items(eComposicion.TipoCantidad).ValInt16 = 2 Then
                                ' With rows at cost 5 × 2 units and 3 × 4 units, TotalPunit = 10 +
                                ' 12 = 22.
                                TotalPunit += NNDecimal(Fila.Item(eComposiciones.COSTOU)) * NNDecimal(Fila.Item(eComposiciones.UNIDADES))
                            End If
                            If DPComp.items(eComposicion.TipoPrecio).ValInt16 = 20 Then
                                TotalPvent += NNDecimal(Fila.Item(eComposiciones.PREUNI)) * NNDecimal(Fila.Item(eComposiciones.UNIDADES))
                            End If
                        End If

                    Next

                End If
                ' Mode 1 ignores any summed cost and uses the article's own cost. Mode 10 does the
                ' same for the sale price.
                If DPComp.items(eComposicion.TipoCantidad).ValInt16 = 1 Then
                    TotalPunit = DPPrecios.items(eDatosArt.PrCosto).ValDecimal
                End If
                If DPComp.items(eComposicion.TipoPrecio).ValInt16 = 10 Then
                    TotalPvent = DPPrecios.items(eDatosArt.PrVenta).ValDecimal
                End If


                DPComp.items(eComposicion.PreUni).Valor(False) = TotalPunit
                DPComp.items(eComposicion.PrecioFinal).Valor(False) = TotalPvent
                ' For example, modes 1 and 20 give TipCom = 21, which matches the case values read
                ' in CargarComposicion.
                TipCom = DPComp.items(eComposicion.TipoCantidad).ValInt16 + DPComp.items(eComposicion.TipoPrecio).ValInt16

            Else
                DPComp.items(eComposicion.PreUni).Valor(False) = 0
                DPComp.items(eComposicion.PrecioFinal).Valor(False) = 0
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Constantes.sistema)
        End Try

    End Sub

    ''' <summary>
    ''' Empties every cell of a composition grid row.
    ''' </summary>
    Private Sub LimpiarFilaComposicion(Row As Windows.Forms.DataGridViewRow)
        For Each cell As Windows.Forms.DataGridViewCell In Row.Cells
            cell.Value = Nothing
        Next
        Row.Cells(eComposiciones.COSTOU).Value = Nothing
        Row.Cells(eComposiciones.PREUNI).Value = Nothing
    End Sub

    Private Sub CargarListPreComposicion(codArt As String)
        ' The list grid keeps its previous source when the composition table is empty or the code
        ' is blank.
        If (DGComp.GetDataTable IsNot Nothing AndAlso DGComp.GetDataTable.Rows.Count > 0) And Not String.IsNullOrEmpty(codArt) Then
            DGListComp.DSource = StockHelper.ConsultarPreciosPorLista(codArt)
            DGListComp.SetearGrilla()
        End If

    End Sub
#End Region

#Region " A Definir... "
    ''' <summary>
    ''' Opens a non-modal stock movements window filtered by the current article code.
    ''' </summary>
    Private Sub ConsultarMovimientosDeStock(Optional porDeposito As Boolean = False)
        Dim frm As FrmConsultaMovimientosStock
        Cursor.Current = Cursors.WaitCursor
        Try
            frm = New FrmConsultaMovimientosStock With {.codigo_ = StockHelper.Art.CODIGO_}

            If porDeposito Then
                ' With no selected deposit row, the window is filtered by article code only.
                If DGStock.FilaSeleccionada IsNot Nothing Then
                    frm.deposito_ = NNInt32(DGStock.FilaSeleccionada.Item(eDGDepositos.DEPOS))
                End If
            End If
            frm.Show()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Constantes.sistema)
        End Try
        ' Runs after the Try block, so the cursor is restored even when opening the window fails.
        Cursor.Current = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' Returns whether a state value really changed. The listed pairs, such as "A" to "I", are
    ''' ignored, and any other pair is compared after trimming, so "A " against "A" counts as
    ''' unchanged.
    ''' </summary>
    Private Function CambioValor(s1 As String, s2 As String) As Boolean
        '' No tomamos como cambio de valor a los siguientes cambios de estado
        '' Nuevo -> Procesado
        If (s1 = "L" And s2 = "P") Then Return False
        '' Procesado -> Nuevo
        If (s1 = "P" And s2 = "L") Then Return False
        '' Activo -> Inactivo
        If (s1 = "A" And s2 = "I") Then Return False
        '' Inactivo -> Activo
        If (s1 = "I" And s2 = "A") Then Return False
        '' Activo -> Inactivo en industria
        If (s1 = "1" And s2 = "I") Then Return False
        '' Inactivo -> Activo en industria
        If (s1 = "I" And s2 = "1") Then Return False

        Return s1.Trim() <> s2.Trim()
    End Function
    ''' <summary>
    ''' Adds up the named column over g.Filas, passing each cell value through NNDecimal.
    ''' </summary>
    Private Function SumarColumna(g As Grilla, col As String) As Decimal
        SumarColumna = 0
        For Each Row As DataGridViewRow In g.Filas
            SumarColumna += NNDecimal(Row.Cells(col).Value)
        Next
    End Function
    ''' <summary>
    ''' Each family page is expected to hold a grid named Constantes.prefijoDGFamilias plus the
    ''' page's UniqueName. Pages without one are skipped.
    ''' </summary>
    Private Sub CombinarFamiliasXArt()
        Dim dtCombinado As New DataTable
        For Each page As KryptonPage In navFamilias.Pages
            Dim g As Grilla = TryCast(page.Controls(Constantes.prefijoDGFamilias + page.UniqueName), Grilla)
            If g IsNot Nothing Then
                Dim dt As DataTable = g.GetDataTable
                If dt IsNot Nothing Then
                    For Each fila As DataRow In dt.Rows
                        If fila.RowState <> DataRowState.Deleted Then
                            ' Tags each row with the family it belongs to before merging, because
                            ' all pages feed a single table.
                            fila.Item("TIPO___") = page.UniqueName
                        End If
                    Next
                    ' Merge takes its columns from the incoming tables and keeps each row's state,
                    ' so rows marked Deleted are carried over as deleted.
                    dtCombinado.Merge(dt)
                End If
            End If
        Next
        dtFamiliasXArtCombinadas = dtCombinado
    End Sub

    Private Sub CombinarAtributosArt()
        If dtAtributosXArticulo IsNot Nothing Then
            ' Clone copies only the columns, so every row is rebuilt from the current controls.
            Dim tblCombinadaAtr As DataTable = dtAtributosXArticulo.Clone

            For Each Item As DataItem In DPAtr.items
                If Item.Nombre <> String.Empty Then
                    ' Invoke runs the delegate on the control's own thread and waits for it, so
                    ' control values are read safely even when the caller is on another thread.
                    Item.Control.Invoke(
                        Sub()
                            Dim fila As DataRow = tblCombinadaAtr.NewRow

                            ' The array order must match the columns of dtAtributosXArticulo:
                            ' article code, attribute name, value, then the combo's SelectedValue,
                            ' or 0 for other control types.
                            fila.ItemArray = New Object() {StockHelper.Art.CODIGO_,
                                                           Item.Nombre,
                                                           Item.Valor,
                                                           If(Item.TipoControl = TiposDeControl.Combensys, CType(Item.Control, KryptonComboBox).SelectedValue, 0)}
                            tblCombinadaAtr.Rows.Add(fila)
                        End Sub)
                End If
            Next
            ' Replaces any earlier combined table.
            dtAtributosCombinados = tblCombinadaAtr
        End If
    End Sub
End Class

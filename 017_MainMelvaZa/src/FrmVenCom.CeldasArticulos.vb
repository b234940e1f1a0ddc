Imports BaseForms
Imports Comunes
Imports Comunes.FuncionesComunes
Imports SylaVel
Imports BE_Ventas
Imports BE_Comprobantes
Imports BE_Cuentas
Imports BE_Stock
Imports BE_Tesoreria

Partial Public Class FrmVenCom
    Inherits FrmBase

#Region "Pedir cantidad cuando se ingresa un codigo numérico de bulto"
    'Se usa para saber si cambio el código del artículo a mano o por la tecla de código numérico
#End Region

    Private Sub DGArt_CambioCelda(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGArt.CambioCelda
        ' Consideramos que a partir de 
        ' este momento todos los cambios que hagamos
        ' en una celda de la grilla, genera un evento
        ' de los muchos que se disparan por no ser esta una 
        ' grilla ligada a una DataView

        If cambiando Then Exit Sub

        Try

            ' Marking the placeholder row dirty and entering edit mode makes the grid treat it
            ' as an edited row before it is mapped to a DataRow.
            If row.IsNewRow Then
                DGArt.DG.NotifyCurrentCellDirty(True)
                DGArt.DG.BeginEdit(True)
            End If

            cambiando = True


            Dim dr As DataRow = FilaDeLaGrilla(row)


            '******************** Código a insertar en las PRECODITDTO de las clases hijas *******
            '******************** para controlar el ingreso de artículos por reglas only (precio actualizable) *******
            If Campo = ART_.CODIGO_ _
            AndAlso Not PermitirCargaManualSiExigeRegla() _
                Then
                ' FilaDeLaGrilla can return Nothing, so every write to dr is guarded.
                If dr IsNot Nothing Then
                    dr(ART_.CODIGO_) = ""
                End If
                MsgBox(EXIGE_NOMBRES, MsgBoxStyle.Exclamation, Titulo, Entorno, "", 0, False)
                ' Rejections leave through here before the subtotal and totals below, so they
                ' are not recalculated for the rejected code.
                Exit Sub
            ElseIf Campo = ART_.CODIGO_ _
            AndAlso Not PermitirNuevaLineaPorRegla(dr) _
                Then
                If dr IsNot Nothing Then
                    dr(ART_.CODIGO_) = ""
                End If
                MsgBox(EXIGE_NULOS, MsgBoxStyle.Exclamation, Titulo, Entorno, "", 0, False)
                Exit Sub
            ElseIf Campo = ART_.CODIGO_ _
            AndAlso Not PermitirCambioArticuloPorRegla(dr, If(dr Is Nothing, "", NNString(dr.Item(ART_.CODIGO_)))) Then
                ' Si se cambia un articulo ya cargado y no se permite, lo deja con el valor anterior
                ' y emite el mensaje
                If dr IsNot Nothing AndAlso articulosPorRegla IsNot Nothing AndAlso articulosPorRegla.ContainsKey(dr) Then
                    ' The previous code is restored only for rows the dictionary tracks.
                    ' DataRow keys compare by reference, so this has to be the same row
                    ' instance. Untracked rows keep the rejected code.
                    dr(ART_.CODIGO_) = articulosPorRegla(dr)
                End If
                MsgBox(NO_SE_PUEDE_CAMBIAR_ART, MsgBoxStyle.Exclamation, Titulo, Entorno, "", 0, False)
                Exit Sub
            End If
            '***************************************************************

            Select Case Campo
                Case ART_.CODIGO_
                    'Evento disparado en campo código de artículo de DGArt
                    'Verificamos si ingreso algo, un codigo, para traer el resto
                    If NNString(row.Cells(Campo).Value) <> "" Then
                        SetArticulo(dr)
                    End If

                    ' SendKeys only queues keystrokes, so the jump to the quantity happens
                    ' after this handler, including the totals below, has finished.
                    If ((Not flagAMano) AndAlso (ComproConHelper.EsPtoVta)) And ComproConHelper.PrimeroArt And ComproConHelper.ConCantid1 And NNDecimal(row.Cells(STOCK_COL).Value) <> 0 And NNDecimal(row.Cells(PRECIO_UNITARIO).Value) <> 0 Then
                        'Nos vamos a columna de cantidad1 
                        SendKeys.Send(DGARTVEN_CANTIDAD)
                    End If

                    If Not ComproConHelper.PrimeroArt Then
                        If ComproConHelper.BajarLinea Then
                            SendKeys.Send("{down}")
                        End If
                    End If
                Case STOCK_COL
                    'Evento disparado en campo STOCK DE DGArt luego de enter en el interior del campo
                    If ComproConHelper.EsVentas Then
                        'Sumamos el dto por cantidad a la csrta. misc. si la hubiera              
                        ComproConHelper.SetDtoXVenta(dr, ComproConHelper.Cta.NUMINT_, False)
                    End If
                    RestaurarCantidadSiSuperaRegla(dr)

                    If ComproConHelper.PrimeroArt Then
                        If ComproConHelper.BajarLinea Then
                            SendKeys.Send("{down}")
                        End If
                    End If

                Case CANTIDAD_EN_UNIDAD
                    ' A zero unit code turns off the unit and package conversion columns.
                    If ComproConHelper.MuestraColumnaEnUnidad > 0 Then
                        'Completamos la cantidad en unidad en proporción a la cantidad en bultos
                        Dim cant1 As Decimal = NNDecimal(row.Cells(Campo).Value)
                        'Si la unidades de la columna y el articulo son iguales
                        'copiamos lo mismo
                        If NNInt32(row.Cells(UNI_COD_UNI).Value) = ComproConHelper.MuestraColumnaEnUnidad Then
                            row.Cells(STOCK_COL).Value = cant1

                            row.Cells(BULTOS).Value = row.Cells(CANTIDAD_EN_BULTO).Value
                        Else
                            row.Cells(BULTOS).Value = cant1
                        End If

                        'Restauramos la cantidad si fue ingresada @
                        'lestock restante de la regla
                        RestaurarCantidadSiSuperaRegla(dr)

                    End If
                Case CANTIDAD_EN_BULTO
                    If ComproConHelper.MuestraColumnaEnUnidad > 0 Then
                        'Completamos la cantidad en unidad en proporción a la cantidad en bultos
                        Dim cant1 As Decimal = NNDecimal(row.Cells(Campo).Value)
                        'Si la unidades de la columna y el articulo son diferentes hay
                        'que ajustar la proporcion
                        If NNInt32(row.Cells(UNI_COD_UNI).Value) <> ComproConHelper.MuestraColumnaEnUnidad Then
                            'Los bultos y la cantidad van en la misma proporcion que
                            'las unidades
                            row.Cells(CANTIDAD_EN_UNIDAD).Value = NNDecimal(row.Cells(UNIDXBULTO).Value) * cant1
                            row.Cells(STOCK_COL).Value = cant1

                            row.Cells(BULTOS).Value = row.Cells(CANTIDAD_EN_UNIDAD).Value
                        Else
                            row.Cells(BULTOS).Value = cant1
                        End If

                        'Restauramos la cantidad si fue ingresada @
                        'lestock restante de la regla
                        RestaurarCantidadSiSuperaRegla(dr)

                    End If
                Case BULTOS
                    ' Stock is recalculated here when either flag is set, while the UNIDXBULTO
                    ' and PRECIO_PRESENTACION branches need both.
                    If ComproConHelper.AceptaCantidadDePresentacion _
                    OrElse ComproConHelper.CargaPrecioXBulto Then
                        'Calculamos la cantidad
                        Dim cantBultos As Decimal = NNDecimal(row.Cells(BULTOS).Value)
                        Dim upb As Decimal = NNDecimal(row.Cells(UNIDXBULTO).Value)

                        ' Stock is packages times units per package: 4 packages of 6 give 24.
                        ' A zero upb gives zero stock.
                        row.Cells(STOCK_COL).Value = cantBultos * upb

                        'Restauramos la cantidad si fue ingresada @
                        'lestock restante de la regla
                        RestaurarCantidadSiSuperaRegla(dr)

                    End If
                Case UNIDXBULTO
                    If ComproConHelper.AceptaCantidadDePresentacion _
                    AndAlso ComproConHelper.CargaPrecioXBulto Then

                        Dim precioBultos As Decimal = NNDecimal(row.Cells(BULTOS).Value)
                        Dim upb As Decimal = NNDecimal(row.Cells(UNIDXBULTO).Value)
                        Dim precio As Decimal = NNDecimal(row.Cells(PRECIO_PRESENTACION).Value)

                        row.Cells(STOCK_COL).Value = precioBultos * upb

                        'Ahora dividimos el importe por la upb
                        If upb <> 0 Then
                            ' Unit price is the package price over units per package: 120 for
                            ' 12 units gives 10. With a zero upb the unit price is left as it
                            ' was.
                            row.Cells(PRECIO_UNITARIO).Value = precio / upb
                        End If

                        'Restauramos la cantidad si fue ingresada @
                        'lestock restante de la regla
                        RestaurarCantidadSiSuperaRegla(dr)

                    End If

                Case PRECIO_PRESENTACION
                    If ComproConHelper.AceptaCantidadDePresentacion _
                    AndAlso ComproConHelper.CargaPrecioXBulto Then

                        'Recalculamos el precio unitario a partir del importe y la upb                    
                        Dim precio As Decimal = NNDecimal(row.Cells(BULTOS).Value)
                        Dim upb As Decimal = NNDecimal(row.Cells(UNIDXBULTO).Value)
                        'Ahora usamos el importe
                        Dim importe As Decimal = NNDecimal(row.Cells(PRECIO_PRESENTACION).Value)


                        If upb <> 0 Then
                            ' Same split of the package amount as for UNIDXBULTO. A zero upb
                            ' leaves the unit price unchanged.
                            row.Cells(PRECIO_UNITARIO).Value = importe / upb
                        End If

                    End If


                Case NUMINT_ART
                    SetArticulo(dr)
                Case PRECIO_UNITARIO
                    Dim equi As Decimal = NNDecimal(row.Cells(Campo).Value)
                    If ComproConHelper.EsCompras _
                    AndAlso ComproConHelper.StockHelper.Art.MUESTK_ _
                    AndAlso Math.Round(equi, 6) <> 0 Then
                        'Si esta parametrizado, verificamos si hay
                        'diferencia con algunos de los precios
                        Dim ctt As Decimal = 1
                        'Obtenemos el precio del prove. 
                        ctt = ComproConHelper.TesoreriaHelper.ObtenerTasa(ComproConHelper.StockHelper.Art.MONEDA_, ComproConHelper.Cab.MONEDA_, Date.MinValue)
                        ' StockHelper.Art is shared with other handlers, such as the stock
                        ' button. It is reloaded when it holds another code, so the supplier
                        ' price is read for this row's article.
                        If ComproConHelper.StockHelper.Art.CODIGO_ <> NNString(row.Cells(ART_.CODIGO_).Value) Then
                            ComproConHelper.StockHelper.Art.CODIGO_ = NNString(row.Cells(ART_.CODIGO_).Value)
                            ComproConHelper.StockHelper.Art.Validar()
                        End If

                        ' The supplier price is multiplied by ctt so it is in the voucher
                        ' currency and can be compared with equi.
                        Dim prp As Decimal = ComproConHelper.StockHelper.GetPrecioProveedor(DPCta.items(CTA_PROV).ValInt32) * ctt
                        Dim prpi As Decimal = NNDecimal(ComproConHelper.StockHelper.GetDtoProveedor(DPCta.items(CTA_PROV).ValInt32))

                        Dim actuPreciPro As Boolean

                        'Evaluamos si deseamos actualizar el precio proveedor
                        If Ent.PH.Setear(H_ACTUALIZ_PRECIO_PROV) _
                    AndAlso Ent.PH.BOOLE1_ AndAlso prp = 0 Then
                            If Not Ent.PH.BOOLE2_ Then
                                actuPreciPro =
                            MsgBox(PREGUNTA_ACTUALIZA_PRECIO_PROV, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, CONSULTA,
                            Entorno, "", 0, False) = MsgBoxResult.Yes
                            Else
                                actuPreciPro = True
                            End If

                            If actuPreciPro Then
                                'Actualizamos el precio del prove en el artículo.                               
                                ComproConHelper.StockHelper.ActualizaPrecioProveedor(DPCta.items(CTA_PROV).ValInt32, equi / ctt, prpi.ToString)
                                ' Making prp equal to equi means the difference prompt below
                                ' is skipped for the price just stored.
                                prp = equi
                            End If
                        End If


                        ' Prices are compared at 6 decimals, and only when a supplier price
                        ' exists.
                        If Math.Round(equi, 6) <> Math.Round(prp, 6) AndAlso Math.Round(prp, 6) <> 0 Then

                            'Mostramos dto para el nuevo precio
                            Dim dtoN As Decimal = Math.Abs(equi - prp)
                            ' Signed percentage of the new price against the supplier price:
                            ' prp 80 and equi 100 give 25, equi 60 gives -25. prp cannot be
                            ' zero here because of the rounded check above, so the division
                            ' cannot fail.
                            Dim dtoPor As Decimal = (((100 / prp) * equi) - 100)
                            Dim dtoStr As String = ""

                            If equi > prp Then
                                dtoStr = INCREMENTO_1 + dtoPor.ToString(FMT)
                            Else
                                dtoStr = DESCUENTO_1 + dtoPor.ToString(FMT)
                            End If

                            'Ahora preguntamos si desa actualizar        
                            If Ent.PH.Setear(H_ACTUALIZA_PRECIO_PROV) _
                            AndAlso Ent.PH.BOOLE1_ _
                            AndAlso MsgBox(DEVMSG_PREC_COMPRA_NVO_PREC_1 + prp.ToString(FMT) + " -> " + equi.ToString(FMT) + DESEA_ACTUALIZAR, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, dtoStr, Entorno, "", 0, False) = MsgBoxResult.Yes _
                            Then
                                'Equi es el precio unitario del presupuesto de compra
                                'Actualizamos el precio del prove.                                     
                                ComproConHelper.StockHelper.ActualizaPrecioProveedor(DPCta.items(CTA_PROV).ValInt32, equi / ctt, prpi.ToString)
                            End If
                        End If

                    End If
                Case PRECIO_COMPRA_PEDIDO
                    Dim precio As Decimal = NNDecimal(row.Cells(PRECIO_UNITARIO).Value)
                    Dim precio1 As Decimal = NNDecimal(row.Cells(PRECIO_COMPRA_PEDIDO).Value)

                    If ComproConHelper.EsCompras _
                    AndAlso ComproConHelper.StockHelper.Art.MUESTK_ _
                    AndAlso precio <> 0 Then
                        'Si esta parametrizado, verificamos si hay
                        'diferencia con algunos de los precios
                        'Obtenemos el precio del prove. 
                        Dim ctt As Decimal = ComproConHelper.Cab.TASA_

                        Dim prp As Decimal = ComproConHelper.StockHelper.GetPrecioProveedor(DPCta.items(CTA_PROV).ValInt32)
                        Dim prpi As Decimal = NNDecimal(ComproConHelper.StockHelper.GetDtoProveedor(DPCta.items(CTA_PROV).ValInt32))

                        Dim actuPreciPro As Boolean

                        'Evaluamos si deseamos actualizar el precio proveedor
                        If Ent.PH.Setear(H_ACTUALIZ_PRECIO_PROV) _
                    AndAlso Ent.PH.BOOLE1_ AndAlso prpi = 0 Then
                            If Not Ent.PH.BOOLE2_ Then
                                actuPreciPro =
                            MsgBox(PREGUNTA_ACTUALIZA_PRECIO_PROV_, MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                            CONSULTA, Entorno, "", 0, False) = MsgBoxResult.Yes
                            Else
                                actuPreciPro = True
                            End If

                            If actuPreciPro Then
                                'Actualizamos el precio del prove en el artículo. Este precio esta con iva                                
                                ComproConHelper.StockHelper.ActualizaPrecioProveedor(DPCta.items(CTA_PROV).ValInt32, prp, precio1.ToString)
                                ' Matching prpi to precio1 skips the difference prompt below
                                ' for the value just stored.
                                prpi = precio1
                            End If
                        End If

                        If (Math.Round(prpi, 6) <> Math.Round(precio1, 6)) Then

                            'Mostramos dto para el nuevo precio
                            Dim dtoStr As String = ""

                            If precio1 > prpi Then
                                dtoStr = INCREMENTO
                            Else
                                dtoStr = DESCUENTO
                            End If

                            'Ahora preguntamos si desa actualizar lo hacemos        
                            If Ent.PH.Setear(H_ACTUALIZA_PRECIO_PROV) _
                            AndAlso Ent.PH.BOOLE1_ _
                            AndAlso MsgBox(DEVMSG_PREC_COMPRA_NVO_PREC + prpi.ToString(FMT) + " -> " + precio1.ToString(FMT) + DESEA_ACTUALIZAR, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, dtoStr, Entorno, "", 0, False) = MsgBoxResult.Yes _
                            Then
                                'Actualizamos el precio del prove en el artículo lo pasamos sin iva al no original.                                          
                                ComproConHelper.StockHelper.ActualizaPrecioProveedor(DPCta.items(CTA_PROV).ValInt32, prp, precio1.ToString)

                            End If
                        End If
                    End If

            End Select

            Select Case Campo
                ' Every field handled above that affects amounts must be listed here as well,
                ' or its change will not refresh the subtotal and totals.
                Case STOCK_COL, PRECIO_UNITARIO, PRECIO_UNI_CTA_CTE, ART_.CODIGO_, DGART_PCTJDTO, PRECIO_COMPRA_PEDIDO, CANTIDAD_EN_UNIDAD, CANTIDAD_EN_BULTO, NUMINT_ART, BULTOS, UNIDXBULTO, PRECIO_PRESENTACION

                    'Actualizamos el subtotal después
                    ' de los eventos                                    
                    ComproConHelper.CalcSubTot(dr)

                    'Recalculamos el total en las propiedades del mismo
                    'objeto del llamador. La grilla no está ligada a la tabla 
                    CalcularTotales()

            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        Finally
            ' The Finally also runs on the Exit Sub paths above, so yaCargoClave is cleared
            ' after every change event whichever branch ran.
            cambiando = False
            yaCargoClave = False
        End Try
    End Sub

    Private Sub DGArt_CeldaEntro(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGArt.CeldaEntro
        Select Case Campo
            Case PRECIO_UNITARIO, PRECIO_UNI_CTA_CTE
                ' A locked price opens only for an empty price on a non-printable row that
                ' already has an article. CeldaDejo locks it again on leaving, so these two
                ' handlers must stay paired.
                If ComproConHelper.PrecioBloqueado _
                AndAlso NNDecimal(row.Cells(Campo).Value) = 0 _
                AndAlso NNInt16(row.Cells(IMPRIMIBLE).Value) = 0 _
                AndAlso NNString(row.Cells(ART_.CODIGO_).Value) <> "" Then
                    'Dejamos el precio editable
                    row.Cells(Campo).ReadOnly = False
                End If
            Case DGART_DESCRI
                If ComproConHelper.PrecioBloqueado Then
                    ' Printable rows keep the description read-only only while the cell is
                    ' active. CeldaDejo reopens it on leaving.
                    If NNInt16(row.Cells(IMPRIMIBLE).Value) = 1 Then
                        row.Cells(Campo).ReadOnly = True
                    End If
                End If

        End Select

    End Sub

    Private Sub DGArt_CeldaDejo(row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGArt.CeldaDejo
        Select Case Campo
            Case PRECIO_UNITARIO, PRECIO_UNI_CTA_CTE
                If ComproConHelper.PrecioBloqueado Then
                    row.Cells(Campo).ReadOnly = True
                End If
            Case DGART_DESCRI
                If ComproConHelper.PrecioBloqueado Then
                    row.Cells(Campo).ReadOnly = False
                End If
        End Select
    End Sub

    Private Sub DGArt_BotonClick(row As DataGridViewRow, campo As String) Handles DGArt.BotonClick
        Select Case campo
            Case DGART_STOCK_COL
                ' This writes to the shared StockHelper.Art, which the price branches reload
                ' when its code differs from the row's.
                ComproConHelper.StockHelper.Art.CODIGO_ = NNString(row.Cells(ART_.CODIGO_).Value)
                'obtenemos el stock depositario del articulo
                If ComproConHelper.StockHelper.Art.Validar Then MostrarDialogStockPorDepositos(ComproConHelper.StockHelper.Art.CODIGO_)
            Case BOTON_ABRIR
                MostrarDialogCargaBultos(NNString(row.Cells(ART_.CODIGO_).Value))
            Case DGART_BOTON
                'Mostrar los memos de descripcion adicional y observaciones
                'de un item de comprobante
                Dim ingreso As New FrmMemo With {.LargoMaximo = 250}
                ingreso.Mostrar(NNString(row.Cells(DGART_DESCRI).Value), INGRESO_OBSERVACIONES)
                If ingreso.DialogResult = DialogResult.OK Then
                    row.Cells(DGART_DESCRI).Value = ingreso.Texto
                End If
        End Select
    End Sub


    Private Sub DGArt_FilaValidada(row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DGArt.FilaValidada
        'Grabamos en caché si esta permitido
        Try

            ' Unlike the cell-change handler, errors here reach ProcesarExcepciones instead of
            ' being swallowed.
            GrabarCache()

            'Actualizamos el subtotal después
            ' de los eventos           
            CalcularTotales()

        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub


End Class

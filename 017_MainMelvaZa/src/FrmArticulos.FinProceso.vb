' Finishes the article form's background operations by branching on CurrentAsyncProcess and
' updating the UI from data tables filled beforehand. After a full query it rebinds the article
' grid, reselects NewCod and updates the footer count. After a per-row query it fills the image,
' the detail panels and each tab's grid. After a save or delete it reports the result and then
' either starts a per-row refresh through BW1 or re-runs Consultar. Exceptions from any branch go
' to ProcesarExcepciones without a message to the user.
Imports Telerik.WinControls
Imports System.Text.Json
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Comunes.FuncionesComunes
Imports BaseForms.FuncionesFront
Imports SylaVel.FuncionesBase
Imports Telerik.WinControls.UI
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports RadarSoft.Reports
Imports Telerik.WinControls.UI.Export
Imports BaseForms
Imports Krypton.Navigator
Imports Krypton.Toolkit

Partial Public Class FrmArticulos
    Inherits BaseForms.FrmBase


#Enable Warning BC42105 ' La función no devuelve un valor en todas las vías de acceso de código
#Enable Warning BC42105 ' La función no devuelve un valor en todas las vías de acceso de código

#Disable Warning BC42105 ' La función no devuelve un valor en todas las vías de acceso de código
#Disable Warning BC42105 ' La función no devuelve un valor en todas las vías de acceso de código

#Region "Metodos Generador"

    ''' <summary>
    ''' Cancelado is never read, so a cancelled run still takes the branch for CurrentAsyncProcess.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case CrudArticulo.ConsultarDatos
                    ' The lookup helpers of the unit and brand fields are attached again each time
                    ' the full query ends.
                    DPDatos_NecesitoBuscadorHelper(Me.DPDatos.items("IdUnidad_"), CType(Me.DPDatos.items("IdUnidad_").Control, BuscadorTextBox).BH)
                    DPDatos_NecesitoBuscadorHelper(Me.DPDatos.items("IdMarca_"), CType(Me.DPDatos.items("IdMarca_").Control, BuscadorTextBox).BH)
                    ' Reset comes first, then the new source, then SetearGrilla, so the grid is
                    ' laid out for the current dtArt.
                    Me.DGArt.Reset()
                    Me.DGArt.DSource = Me.dtArt
                    Me.DGArt.SetearGrilla()


                    Dim itemsfila() As DataRow
                    ' "-1000" means there is no code to reselect, so the current selection stays
                    ' as it is.
                    If NewCod <> "-1000" Then
                        ' Single quotes are doubled for the Select filter, e.g. code O'B becomes
                        ' the filter CODIGO_ = 'O''B'.
                        itemsfila = dtArt.Select(String.Format("CODIGO_ = '{0}'", Replace(NewCod, "'", "''")))
                        If Not itemsfila Is Nothing Then
                            If itemsfila.Length > 0 Then
                                NumFilaSel = dtArt.Rows.IndexOf(itemsfila(0))
                                If NumFilaSel >= 0 Then
                                    Me.DGArt.SeleccionarFila(NumFilaSel)
                                    ' The selected code is also put into StockHelper.Art and
                                    ' validated, so later per-row work uses this article.
                                    StockHelper.Art.CODIGO_ = NewCod
                                    StockHelper.Art.Validar()
                                End If
                            End If
                        End If
                    End If
                    ' With a row limit the footer shows the loaded and total counts, e.g. 100 rows
                    ' of 2500 gives "Cantidad: 100 sobre Un Total de 2500".
                    If LosPrimeros > 0 Then
                        DGArt.Pie = "Cantidad: " & dtArt.Rows.Count & " sobre Un Total de " & CantidadTotal.ToString
                    Else
                        DGArt.Pie = "Cantidad: " & dtArt.Rows.Count
                    End If
                Case CrudArticulo.ConsultarDatosXFila
                    ' The image is fetched for the selected row's code. A Nothing result from
                    ' ByteToImage shows the "no image" resource instead.
                    foto = ByteToImage(Me.StockHelper.ObtenerImagenArticulo(NNString(Me.DGArt.FilaSeleccionada("CODIGO_"))))
                    If foto Is Nothing Then
                        PB.Image = My.Resources.sin_imagen
                    Else
                        PB.Image = foto
                    End If

                    CargarForaneasDP()
                    Me.DPPrecios.Limpiar()
                    Me.DPPrecios.EnlazarDatos(Me.DGArt.FilaSeleccionada)
                    Me.DPStock.EnlazarDatos(Me.DGArt.FilaSeleccionada)

                    ' Each tab section below loads only when its tab is active, or in every case
                    ' when Crud1 is in the cEstadoGrilla or cConsulta state.
                    If Me.SolapaActiva = consPrecios Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then
                        CalcularPrecios()
                        Me.DGPrecios.DSource = dtPro
                        Me.DGPrecios.SetearGrilla()
                    End If
                    If Me.SolapaActiva = consStock Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then
                        Me.DGStock.DSource = dtStkPorDep
                        Me.DGStock.SetearGrilla()
                        ' The stock totals are taken from the first row of dtStk. If dtStk is
                        ' Nothing or empty, the previous panel values stay.
                        If Not dtStk Is Nothing Then
                            If dtStk.Rows.Count > 0 Then
                                DPStock.items("Locales").Valor(False) = dtStk.Rows(0)("Locales")
                                DPStock.items("CantidadTotal").Valor(False) = dtStk.Rows(0)("CantidadTotal")
                                DPStock.items("CantidadComprometida").Valor(False) = dtStk.Rows(0)("CantidadComprometida")
                                DPStock.items("CantidadDisponible").Valor(False) = dtStk.Rows(0)("CantidadDisponible")
                            End If
                        End If
                    End If
                    If Me.SolapaActiva = consListaPrecio Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then
                        Me.DGListas.DSource = dtLis
                        ' When the code is locked, the grid type is switched before SetearGrilla
                        ' so the new layout applies.
                        If CodigoBloqueado = True Then
                            Me.DGListas.Tipo = BaseForms.TiposDeGrillas.JustificarDescripcion
                        End If
                        TitulosListasConMoneda()
                        Me.DGListas.SetearGrilla()
                    End If
                    If Me.SolapaActiva = consComposicion Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then
                        Me.DGComp.DSource = dtComp
                        Me.DGComp.SetearGrilla()
                        ' The composition panel is loaded after the grid is bound, from the same
                        ' selected row.
                        CargarComposicion(Me.DGArt.FilaSeleccionada)
                        PasarDatosComposicion()
                    End If
                    If Me.SolapaActiva = consAplicaciones Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then
                        Me.DGAplicaciones.DSource = dtAplicaciones
                        Me.DGAplicaciones.SetearGrilla()
                    End If

                    If Me.SolapaActiva = consFamilias Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then

                        For Each rowFam As DataRow In dtFamilias.Rows
                            ' Convert.ToInt16 throws above 32767 or on non-numeric values. The
                            ' catch at the end then ends the whole refresh.
                            Dim idxFam As Integer = Convert.ToInt16(rowFam("IdRubro"))
                            Dim dtSource As DataTable = StockHelper.ConsultarFamiliasXTipoXArticulo(StockHelper.Art.CODIGO_, idxFam.ToString, constTodos, constTodos)


                            For Each _Fam As KryptonPage In Me.navFamilias.Pages
                                Dim uniqueName As String = _Fam.UniqueName
                                ' Page UniqueName values must be numeric family ids, otherwise
                                ' CType throws.
                                Dim idFam As Integer = CType(uniqueName, Integer)
                                If idxFam = idFam Then
                                    Dim NewGrilla As BaseForms.Grilla = TryCast(_Fam.Controls("Grilla" & idxFam.ToString), BaseForms.Grilla)
                                    ' A page without its "Grilla<id>" control is skipped, and the
                                    ' loop goes on to the next family.
                                    If NewGrilla Is Nothing Then Exit For
                                    NewGrilla.DSource = dtSource
                                    ' The "del" column is hidden in every family grid before it is
                                    ' laid out.
                                    For Each Item As DataItem In NewGrilla.Items
                                        If Item.Nombre = "del" Then
                                            Item.Oculto = True
                                        End If
                                    Next
                                    NewGrilla.SetearGrilla()
                                    Exit For
                                End If
                            Next

                        Next
                    End If

                    If Me.SolapaActiva = consAtributos Or Crud1.Estado = cEstadoGrilla Or Crud1.Estado = cConsulta Then
                        With DPAtr
                            ' The attribute panel is rebuilt from nothing on each refresh, so no
                            ' items from the previous article remain.
                            .items.Clear()

                            ' The dictionary merges the two sources and yields one control per
                            ' key. The key holds IdRubro values from the first table and
                            ' IdAtributo values from the second.
                            Dim dictAtributos As New Dictionary(Of Integer, DataRow)

                            If dtAtributosXRubYTipo IsNot Nothing Then

                                For Each r As DataRow In dtAtributosXRubYTipo.Rows
                                    Dim id As Integer = CInt(r("IdRubro"))
                                    ' Only the first row for each IdRubro is kept from
                                    ' dtAtributosXRubYTipo.
                                    If Not dictAtributos.ContainsKey(id) Then
                                        dictAtributos(id) = r
                                    End If
                                Next
                            End If

                            If dtAtributosXArticulo IsNot Nothing Then
                                For Each r As DataRow In dtAtributosXArticulo.Rows
                                    Dim id As Integer = CInt(r("IdAtributo"))
                                    ' Article rows overwrite an earlier entry with the same key.
                                    ' For example, if both tables give id 5, the article's row is
                                    ' used.
                                    dictAtributos(id) = r
                                Next
                            End If

                            ' Each key becomes an item named by its id text, with the label taken
                            ' from Nombre and the control type from TipoControl.
                            For Each idAtributo In dictAtributos.Keys
                                Dim row As DataRow = dictAtributos(idAtributo)
                                Dim nombre As String = CStr(row("Nombre"))
                                Dim tipoControl As BaseForms.TiposDeControl = CInt(row("TipoControl"))

                                .items.Add(CStr(idAtributo), nombre, tipoControl, 0, True)
                            Next


                            ' A spacer item named constCrud is added after all attributes, before
                            ' the controls are built.
                            .items.Add(constCrud, constCrud, BaseForms.TiposDeControl.Espaciador, 0, True)

                            ' The controls must exist before the loop below, which reads
                            ' .items(...).Control and sets values.
                            .ReCrearControles()

                            For Each idAtributo As Integer In dictAtributos.Keys
                                ' Each row is read through its dictionary key, which is the
                                ' item name added above.
                                Dim item As DataRow = dictAtributos(idAtributo)

                                ' Combo attributes get their list filled before a value is
                                ' assigned.
                                If CInt(item("TipoControl")) = BaseForms.TiposDeControl.ComboBox Then
                                    DPAtr_NecesitoComboBox(CType(.items(CStr(idAtributo)).Control, KryptonComboBox), CStr(idAtributo))
                                End If

                                ' If the row's table has a Descripcion column, that value wins,
                                ' even if it is DBNull. Otherwise a non-null ValorAtributo is
                                ' used, or the value is cleared.
                                If item.Table.Columns.Contains("Descripcion") Then
                                    .items(CStr(idAtributo)).Valor(False) = item("Descripcion")
                                ElseIf Not IsDBNull(item("ValorAtributo")) Then
                                    .items(CStr(idAtributo)).Valor(False) = item("ValorAtributo")
                                Else
                                    .items(CStr(idAtributo)).Valor(False) = Nothing
                                End If
                            Next

                        End With


                    End If

                Case CrudArticulo.Grabar
                    ' A save counts as successful when GraboOK starts with C001. Any text after it
                    ' is still checked below.
                    If GraboOK.StartsWith(C001) Then
                        ' Grid or query state means a single article was saved, so the form is
                        ' refreshed in place.
                        If Me.Crud1.Estado = cEstadoGrilla Or Me.Crud1.Estado = cConsulta Then
                            MsgBox(rsGrabadoOK, MsgBoxStyle.Information, rsArticulos, rsGestionComercial)
                            Me.ActualizarFilaSeleccionada()
                            DPDatos_NecesitoBuscadorHelper(Me.DPDatos.items("IdUnidad_"), CType(Me.DPDatos.items("IdUnidad_").Control, BuscadorTextBox).BH)
                            DPDatos_NecesitoBuscadorHelper(Me.DPDatos.items("IdMarca_"), CType(Me.DPDatos.items("IdMarca_").Control, BuscadorTextBox).BH)
                            Me.CargarForaneasDP()
                            Me.PasarDatos()
                            Me.CargarFamilias()

                            ' RunWorkerAsync throws if BW1 is still busy, so the per-row refresh
                            ' is simply skipped in that case.
                            If Not BW1.IsBusy Then
                                BW1.RunWorkerAsync(CrudArticulo.ConsultarDatosXFila)
                            End If

                        Else

                            ' Bulk load: "NoII" anywhere in GraboOK picks the failure text, even
                            ' though the result starts with C001.
                            MsgBox(String.Format("{0}", IIf(Not GraboOK.Contains("NoII"), "La carga masiva fue realizada con exito", "No se pudo realizar la carga masiva")), MsgBoxStyle.Information, rsArticulos, rsGestionComercial)
                            Me.Consultar()
                        End If
                        ' The Crud state changes only after a successful save. A failed save
                        ' leaves it unchanged.
                        Me.Crud1.CambiarEstado(cAceptarcancelar)
                    Else
                        ' The error message depends on the state, with the raw GraboOK text added
                        ' to it.
                        If Me.Crud1.Estado = cEstadoGrilla Or Me.Crud1.Estado = cConsulta Then
                            MsgBox(rserrGrabar & GraboOK, MsgBoxStyle.Critical, rsArticulos, rsGestionComercial)
                        Else
                            MsgBox(rserrGrabarNuevo & GraboOK, MsgBoxStyle.Critical, rsArticulos, rsGestionComercial)
                        End If
                    End If

                Case CrudArticulo.BorraRegistro
                    ' Deletion needs FinOK to equal C001 exactly, unlike the prefix test used for
                    ' saves.
                    If FinOK = C001 Then
                        MsgBox(rsBorradoOK, MsgBoxStyle.Information, rsArticulos, rsGestionComercial)
                        Me.Consultar()
                    Else
                        MsgBox(rserrBorrar & FinOK, MsgBoxStyle.Critical, rsArticulos, rsGestionComercial)
                    End If


            End Select
        Catch ex As Exception
            ' Errors from casts or data access in any branch end here, and the user is not told.
            ProcesarExcepciones(ex, constNoInformarAlUsuario, cScriptIncompatible.ScriptBase)
        End Try
    End Sub


#End Region

End Class

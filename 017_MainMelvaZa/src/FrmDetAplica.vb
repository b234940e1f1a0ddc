' Shows the records applied to one accounting entry (Asi) for one of three source tables (Tabla),
' lets the user open the selected row's voucher in its viewer form, and prints the grid. Load
' builds the grid columns and button bars for the chosen Tabla, then Consultar starts the
' background worker. RunAsyncProcess runs the matching query off the UI thread and EndAsyncProcess
' binds the result or closes the form. Selecting a row fills nAsi and ComproHelper.Codigo, which
' the Ver button reads, so Asi and Tabla must be set before the form loads.
Imports Comunes.FuncionesComunes
Imports BaseForms
Imports BaseForms.Excepciones
Imports BE_Comprobantes
Public Class FrmDetAplica
    ''' <summary>
    ''' Entry number passed as the only query parameter; set to 0 just before the form closes when
    ''' the query returns no rows.
    ''' </summary>
    Public Asi As Long
    ''' <summary>
    ''' Chooses the grid columns, the SQL text, the report layout and which cells a row selection
    ''' reads; only the three Tablas values handled below produce columns and a query.
    ''' </summary>
    Public Tabla As String

    ''' <summary>
    ''' Its Codigo is written on every row change and its type flags decide which viewer the Ver
    ''' button opens.
    ''' </summary>
    Private ComproHelper As BEComprobantes
    ''' <summary>
    ''' Filled on the worker thread, then read back on the UI side for binding and for the printed
    ''' row count.
    ''' </summary>
    Private dtAplicaciones As DataTable
    ''' <summary>
    ''' Entry of the selected row; 0 means no usable row, and Ver then does nothing.
    ''' </summary>
    Private nAsi As Integer
    Private Sub FrmDetAplica_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Created before the grid is filled because the selection handler writes into it as
            ' soon as rows appear.
            ComproHelper = New BEComprobantes(Ent)
            Dim GB1 As Grilla
            GB1 = DG1
            GB1.PH = Ent.PH

            Select Case Tabla
                Case Tablas.PVentasDetalle
                    With GB1.Items
                        ' Every column of this table is added as read-only numeric through the
                        ' long overload; the other two tables use the short overload with a width
                        ' and a format.
                        .Add(GVD1.ASIENTO_, GVDH.ASIENTO_, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                        .Add(GVD1.PUNTO_DE_VENTA_, GVDH.PUNTO_DE_VENTA_, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                        .Add(GVD1.NUMERO_DE_COMPROBANTE_, GVDH.NUMERO_DE_COMPROBANTE_, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                        .Add(GVD1.FECHA_, GVDH.FECHA_, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                        .Add(GVD1.SERIE_, GVDH.SERIE_, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                        .Add(GVD1.NUMERO_DE_AJUSTE_, GVDH.NUMERO_DE_AJUSTE_, TiposDeControl.Numerico, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
                    End With
                Case Tablas.PCompras
                    ' The third column shows currency with negatives in red; widths 25, 25, 15 and
                    ' 35.
                    GB1.Items.Add(CH1.ASIENTO_, CH1.FECHA_, 25, String.Empty, Nothing)
                    GB1.Items.Add(CH1.TIPO_, CH1.HASTA_, 25, String.Empty, Nothing)
                    GB1.Items.Add(CH1.NUMERO_, CH1.SALDO_, 15, GuiaTextos.FormatoMoneda_Positivo_Negativo_Rojo, Nothing)
                    GB1.Items.Add(CH1.NUMERO_COMPROBANTE_, CH1.RECIBO_, 35, String.Empty, Nothing)

                Case Tablas.SCVencimientos
                    GB1.Items.Add(GVD1.PUNTO_DE_VENTA_, GVDH.PUNTO_DE_VENTA_, 10, String.Empty, Nothing)
                    GB1.Items.Add(GVD1.NUMERO_DE_COMPROBANTE_, GVDH.NUMERO_DE_COMPROBANTE_, 45, String.Empty, Nothing)
                    GB1.Items.Add(GVD1.ASIENTO_, GVDH.ASIENTO_, 15, String.Empty, Nothing)
                    GB1.Items.Add(SCV1.CUOTAS_, SCV1.VENCIMIENTO_, 15, GuiaTextos.FormatoMoneda, Nothing)
                    GB1.Items.Add(SCV1.ACTUALIZADO_, SCV1.IMPORTE_, 15, GuiaTextos.FormatoMoneda, Nothing)
            End Select

            ' Tipo is set only after all columns have been added.
            GB1.Tipo = TiposDeGrillas.Generica

            Dim BT As Botonera
            BT = BT1
            BT.PH = Ent.PH
            ' Clearing first leaves only the two buttons added here; ReCrearControles builds the
            ' visible buttons from the list, so it must come after the adds.
            BT.Items.Clear()
            BT.Items.Add(GB.Texto_Ver, GB.Visualizar, TiposDeControl.Imagen_y_Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
            BT.Items.Add(GB.Texto_Imprimir, GB.Imprimir, TiposDeControl.Imagen_y_Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
            BT.ReCrearControles()

            Dim BSal As Botonera
            BSal = btSalir
            BSal.PH = Ent.PH
            BSal.Items.Clear()
            BSal.Items.Add(GB.Texto_Salir, GB.Salir, TiposDeControl.Imagen_y_Texto, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, String.Empty, True, String.Empty, Nothing)
            BSal.ReCrearControles()

            ' Runs last so the grid and both bars exist before results arrive.
            Consultar()
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub
    Private Sub Consultar()
        ' The wait cursor set here stays until EndAsyncProcess restores it; the worker argument is
        ' the key both async handlers compare against.
        DG1.Reset()
        Cursor.Current = Cursors.WaitCursor
        BW1.RunWorkerAsync(GC.AsyncProcess)
    End Sub
    ''' <summary>
    ''' Runs on the worker thread: it stores the worker and its event args on Ent, then only saves
    ''' the query result into the field without touching any control.
    ''' </summary>
    Protected Overloads Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Dim Operacion As String
        Operacion = e.Argument.ToString
        If Operacion = GC.AsyncProcess Then
            Dim strSql As String
            strSql = String.Empty
            ' The same single parameter, the entry number, feeds all three queries.
            Dim param As New Dictionary(Of String, Object) From {
                                    {GSQL.Param_Asiento, Asi}
                                }
            Select Case Tabla
                Case Tablas.PVentasDetalle
                    strSql = GSQL.Select_Aplicaciones_PVDetalle
                Case Tablas.PCompras
                    strSql = GSQL.Select_Aplicaciones_Compras
                Case Tablas.SCVencimientos
                    strSql = GSQL.Select_Aplicaciones_Venta

            End Select
            dtAplicaciones = Ent.Query(strSql, param)
        End If
    End Sub
    Protected Overloads Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Try
            Select Case GetCurrentAsyncProcess()
                Case GC.AsyncProcess
                    ' With zero rows the user is told, Asi is reset to 0 and the form closes
                    ' without binding anything.
                    If dtAplicaciones.Rows.Count > 0 Then
                        DG1.DSource = dtAplicaciones
                        DG1.SetearGrilla()
                    Else
                        MsgBox("No se encontraron interacciones", MsgBoxStyle.Information, "Advertencia")
                        Asi = 0
                        Me.Close()
                    End If
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
        ' Outside the Try, so the cursor resets even when binding throws.
        Cursor.Current = Cursors.Default
    End Sub
    Private Sub BtSalir_HizoClick(d As DataItem) Handles btSalir.HizoClick
        Select Case d.Nombre
            Case GB.Texto_Salir
                Me.Close()
        End Select
    End Sub
    Private Sub BT1_HizoClick(d As DataItem) Handles BT1.HizoClick

        Select Case d.Nombre
            Case GB.Texto_Ver

                ' Nothing happens until a row has given both a voucher code and an entry number.
                If ComproHelper.Codigo = String.Empty Or nAsi = 0 Then Return
                ' Either the general view permission or the per-voucher one is enough; the latter
                ' is the prefix joined with the selected row's code.
                If Not Ent.UH.TienePermiso("PERMITIR_VER") AndAlso Not Ent.UH.TienePermiso(GC.Permiso_Ver & ComproHelper.Codigo) Then
                    SinPermiso("No tiene permiso para el ver el comprobante: " & Ent.UH.LastUCPermisos & ".")
                    Exit Sub
                End If
                ' These checks are independent Ifs, not an Else chain, so every flag that is true
                ' opens its own viewer; the collection/payment viewer gets 0 where the
                ' sales/purchase viewers get an empty string.
                If ComproHelper.EsContable Then
                    If ComproHelper.EsVentas Or ComproHelper.EsCompras Then
                        Dim FRM As New FrmVenCom
                        FRM.MostrarDatos(nAsi, String.Empty)
                    End If
                    If ComproHelper.EsCobros Or ComproHelper.EsPagos Then
                        Dim V = New FrmCobPag
                        V.MostrarDatos(nAsi, 0)
                    End If
                End If
                If ComproHelper.EsNOContable Then
                    If ComproHelper.EsVentas Or ComproHelper.EsCompras Then
                        Dim FRM As New FrmNoCon
                        FRM.MostrarDatos(nAsi, String.Empty)
                    End If
                End If

                If ComproHelper.EsCancelatorio Then
                    MsgBox("No hay parametriazados Comprobantes para CO propios.", MsgBoxStyle.Information, "Advertencia")
                End If
                ' The stock form opens non-modally in consult mode, its use case built from the
                ' prefix plus the helper's CODIGO_.
                If ComproHelper.EsDeStock Then
                    Dim FMS As New FrmMovimientosDeStock
                    FMS.UseCase = GC.AccRuta_Movimientos_de_Stock & ComproHelper.Com.CODIGO_
                    FMS.NAsi = nAsi
                    FMS.Modo = GC.ModoConsulta
                    FMS.Show()
                End If
            Case GB.Texto_Imprimir
                Cursor.Current = Cursors.WaitCursor
                ' Report columns repeat the grid columns for the same Tabla with their own widths;
                ' each currency column is formatted as a string and flagged for a subtotal.
                With FastReportes1
                    .FontSize = 8
                    .PH = Ent.PH
                    .Items.Clear()
                    Select Case Tabla
                        Case Tablas.PVentasDetalle
                            .Items.Add(GVD1.ASIENTO_, GVDH.ASIENTO_, 15, String.Empty, Nothing)
                            .Items.Add(GVD1.PUNTO_DE_VENTA_, GVDH.PUNTO_DE_VENTA_, 10, String.Empty, Nothing)
                            .Items.Add(GVD1.NUMERO_DE_COMPROBANTE_, GVDH.NUMERO_DE_COMPROBANTE_, 20, String.Empty, Nothing)
                            .Items.Add(GVD1.FECHA_, GVDH.FECHA_, 10, String.Empty, Nothing)
                            .Items.Add(GVD1.SERIE_, GVDH.SERIE_, 32, String.Empty, Nothing)
                            With .Items.Add(GVD1.NUMERO_DE_AJUSTE_, GVDH.NUMERO_DE_AJUSTE_, 13, GuiaTextos.FormatoMoneda_Reporte, Type.GetType("System.String"))
                                .SubTotal = True
                            End With
                        Case Tablas.PCompras
                            .Items.Add(CH1.ASIENTO_, CH1.FECHA_, 30, String.Empty, Nothing)
                            .Items.Add(CH1.TIPO_, CH1.HASTA_, 30, String.Empty, Nothing)
                            With .Items.Add(CH1.NUMERO_, CH1.SALDO_, 15, GuiaTextos.FormatoMoneda_Reporte, Type.GetType("System.String"))
                                .SubTotal = True
                            End With
                            .Items.Add(CH1.NUMERO_COMPROBANTE_, CH1.RECIBO_, 25, String.Empty, Nothing)
                        Case Tablas.SCVencimientos
                            .Items.Add(GVD1.PUNTO_DE_VENTA_, GVDH.PUNTO_DE_VENTA_, 15, String.Empty, Nothing)
                            .Items.Add(GVD1.NUMERO_DE_COMPROBANTE_, GVDH.NUMERO_DE_COMPROBANTE_, 25, String.Empty, Nothing)
                            .Items.Add(GVD1.ASIENTO_, GVDH.ASIENTO_, 20, String.Empty, Nothing)
                            With .Items.Add(SCV1.CUOTAS_, SCV1.VENCIMIENTO_, 20, GuiaTextos.FormatoMoneda_Reporte, Type.GetType("System.String"))
                                .SubTotal = True
                            End With
                            With .Items.Add(SCV1.ACTUALIZADO_, SCV1.IMPORTE_, 20, GuiaTextos.FormatoMoneda_Reporte, Type.GetType("System.String"))
                                .SubTotal = True
                            End With
                    End Select

                    ' The report prints the grid's current view, while the footer count comes from
                    ' the query table.
                    .dv = DG1.GetDataTable.DefaultView
                    .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                    .Titulo = "Interacciones"
                    .Fecha = "Fecha de Impresión: " & DateTime.Now.ToShortDateString
                    .Total = "Cantidad de Filas: " & dtAplicaciones.Rows.Count
                    .PieDePagina = Ent.Empresa.NOMBRE_ & " - Usuario: " & Ent.Usuario.NOMBRE_
                    .PreView()
                End With
                Cursor.Current = Cursors.Default
        End Select
    End Sub
    ''' <summary>
    ''' A Nothing row leaves the previous nAsi and code in place.
    ''' </summary>
    Private Sub DG1_CambioFilaSeleccionada(r As DataGridViewRow) Handles DG1.CambioFilaSeleccionada
        If r Is Nothing Then Exit Sub
        Select Case Tabla
            Case Tablas.PVentasDetalle
                ' For sales details and due dates the voucher code is taken whole from the
                ' PUNTO_DE_VENTA_ cell.
                nAsi = NNInt32(r.Cells(GVD1.ASIENTO_APLICA_).Value)
                ComproHelper.Codigo = NNString(r.Cells(GVD1.PUNTO_DE_VENTA_).Value)
            Case Tablas.PCompras
                ' For purchases, when the applying entry reads 0, the origin entry is used instead
                ' and the code comes from the ASIENTO_ cell; otherwise it comes from TIPO_. Either
                ' cell must hold at least three characters or Substring throws.
                nAsi = NNInt32(r.Cells(CH1.ASIENTO_APLICA_).Value)
                If nAsi = 0 Then
                    nAsi = NNInt32(r.Cells(CH1.ASIENTO_ORIGEN_).Value)
                    ComproHelper.Codigo = NNString(r.Cells(CH1.ASIENTO_).Value).Substring(0, 3)
                Else
                    ComproHelper.Codigo = NNString(r.Cells(CH1.TIPO_).Value).Substring(0, 3)
                End If
            Case Tablas.SCVencimientos
                nAsi = NNInt32(r.Cells(GVD1.ASIENTO_APLICA_).Value)
                ComproHelper.Codigo = NNString(r.Cells(GVD1.PUNTO_DE_VENTA_).Value)
        End Select
    End Sub
End Class

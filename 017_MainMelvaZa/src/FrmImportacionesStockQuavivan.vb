' Loads the pending items for an invoice number entered in the filter panel, shows them in a grid
' and exports them to an Excel file the user picks. Both the query and the export run on the
' background worker BW1, which is started with the string "toCargarGrilla" or "toGuardar".
' RunAsyncProcess does the work for that string, and EndAsyncProcess updates the screen for the
' same string. The two phases share state through the fields nroFactura, dtFactura, pathArchivo
' and resultado. Guardar is enabled only after a load returns rows, so an export always follows a
' successful query.
Imports JaldaVan
Imports BaseForms
Imports ExcelLibrary.SpreadSheet
Imports Comunes

Public Class FrmImportacionesStockQuavivan

    ''' <summary>
    ''' Created in the Load handler and used by both background branches.
    ''' </summary>
    Private QuavivanHelper As QuavivanNetService
    ''' <summary>
    ''' Filled by the load branch, then bound to the grid in EndAsyncProcess and passed to
    ''' GuardarFactura on export; it is Nothing when no valid number was entered.
    ''' </summary>
    Dim dtFactura As DataTable
    ''' <summary>
    ''' Set on each load and reused for the default file name, so invoice 123 suggests
    ''' "Factura_123".
    ''' </summary>
    Dim nroFactura As Integer
    Dim pathArchivo As String
    ''' <summary>
    ''' Text returned by GuardarFactura; "OK" means success, and any other value is shown to the
    ''' user as the error detail.
    ''' </summary>
    Dim resultado As String
    ''' <summary>
    ''' Kept as a field, so the same dialog is reused for every save.
    ''' </summary>
    Private ReadOnly saveFileDialog As New SaveFileDialog

    Private Sub FrmImportacionesStockQuavivan_Load(sender As Object, e As EventArgs) Handles Me.Load
        QuavivanHelper = New QuavivanNetService()
        ConfigurarControles()
    End Sub

#Region "FILTROS"
    Private Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub
#End Region

    Private Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "Guardar"
                ' Ignored while a load or save is running, because a BackgroundWorker cannot be
                ' started a second time while busy.
                If (Not BW1.IsBusy) Then

                    saveFileDialog.FileName = "Factura_" + nroFactura.ToString()
                    saveFileDialog.DefaultExt = ".xlsx"
                    saveFileDialog.Filter = "Planillas Excel (.xlsx)|*.xlsx"
                    saveFileDialog.Title = "Guardar Importación de Stock Disproquímica"

                    If (saveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                        pathArchivo = saveFileDialog.FileName
                        ' pathArchivo has to be set before the worker starts, because the
                        ' background branch reads it.
                        BW1.RunWorkerAsync("toGuardar")
                    End If

                End If
        End Select
    End Sub

#Region "Botonera Central Inferior"

    Private Sub BTGeneral_HizoClick(ByVal d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "Salir"
                'salir
                If (BW1.IsBusy) Then
                    BW1.CancelAsync()
                End If

                Me.Close()
                Return
        End Select
    End Sub
#End Region

#Region "Proceso asíncrono"

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "GRILLAS|Limpieza de Grillas|ARTICULO|INSERCION")

        ' The string passed to RunWorkerAsync picks the branch, and any other value does nothing.
        Dim ParamProceso As String = e.Argument.ToString()
        Select Case ParamProceso
            Case "toCargarGrilla"
                ' An empty or non-numeric filter yields 0 or less, which skips the query and
                ' clears dtFactura.
                nroFactura = FuncionesComunes.NNInt32(FP.Filtros("Numero de Factura").ToString())
                If (nroFactura > 0) Then
                    dtFactura = QuavivanHelper.ObtenerPendientesPorFactura(nroFactura)
                Else
                    dtFactura = Nothing
                    MsgBox("Debe ingresar el número de factura.", MsgBoxStyle.Exclamation, "Sabio")
                End If
            Case "toGuardar"
                ' Uses the dtFactura from the last load, which Guardar being enabled guarantees
                ' holds rows.
                resultado = QuavivanHelper.GuardarFactura(dtFactura, pathArchivo)
                Worker.ReportProgress(0, "GRILLAS|Finalizó la inserción de nuevas cantidades.")
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        ' Branches on the same process strings that RunAsyncProcess handles.
        Dim ParamProceso As String = Me.CurrentAsyncProcess
        Select Case ParamProceso
            Case "toCargarGrilla"
                DG.DSource = dtFactura
                DG.SetearGrilla()

                ' Guardar is enabled only when the query returned at least one row, so Nothing or
                ' an empty table keeps it disabled.
                If (dtFactura IsNot Nothing AndAlso dtFactura.Rows.Count > 0) Then
                    BTOpciones.Enabled = True
                Else
                    'Se obvia el aviso que informa que no hay artículos pendientes de entrada.
                End If
            Case "toGuardar"
                If (resultado = "OK") Then
                    MsgBox("Se guardó el archivo", MsgBoxStyle.Information, "Sabio")
                    ' After a successful export Guardar stays disabled until another query returns
                    ' rows.
                    BTOpciones.Enabled = False
                Else
                    MsgBox("Ocurrió un error al guardar el archivo." & ControlChars.NewLine & resultado, MsgBoxStyle.Information, "Sabio")
                End If
        End Select
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "Funciones Generales"

    Private Sub ConfigurarControles()

        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Enabled = False
            .Items.Add("Guardar", "+", TiposDeControl.UsaPopup, Nothing, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "12", True, , Nothing).Grupo = "CondicionIVA"
            .ReCrearControles()
        End With

        With BTGeneral
            .PH = Ent.PH
            .ReCrearControles()
        End With

        With DG
            .Titulo = "Items del Pedido"
            .PH = Ent.PH

            ' A hidden column that is not shown to the user.
            .Items.Add("0", "Simbolo", 5, "12").Oculto = True

            .Items.Add("Articulo", "Articulo", 5, "12")
            .Items.Add("Nombre", "Nombre", 3, "12")
            .Items.Add("CodArticuloProv", "C. Art. Prov", 3, "12")
            .Items.Add("NombreProveedor", "Proveedor", 5, "12")
            .Items.Add("CompraAnualMonedaExtranjera", "Compra", 10, "12")
            .Items.Add("CompraAnualMonedaLocal", "Compra es $", 10, "12")
            .Items.Add("Margen", "% Margen", 20, "12")
            .Items.Add("VentasAnuales", "Ventas", 5, "12")
            .Items.Add("Gastos", "Gastos", 5, "12")
            .Items.Add("TotalCosto", "Costo Final", 10, "12")
            .Items.Add("PrecioLista", "Precio Lista", 5, "12")
            .Items.Add("PrecioVenta", "Precio Final", 5, "12").Oculto = True

        End With

        With FP

            .PH = Ent.PH
            .Columnas = 1
            .Height = 110
            .Titulo = "Filtros"
            ' The key "Numero de Factura" has to match the key that RunAsyncProcess reads through
            ' FP.Filtros.
            .Items.Add("Numero de Factura", "Número de Factura", TiposDeControl.Numerico, 300, , Nothing, System.Type.GetType("System.Int32"), Nothing, Nothing, True, Nothing, Nothing, "12", True, , Nothing)

            .ReCrearControles()
        End With

    End Sub

    Public Sub Consultar()
        ' Binds an empty table first, so rows from the previous invoice disappear while the new
        ' query runs.
        DG.DSource = New DataTable
        DG.SetearGrilla()

        If Not BW1.IsBusy Then
            ' Disabled for the duration of the load, so an export cannot use data that is being
            ' replaced; EndAsyncProcess enables it again only if rows came back.
            BTOpciones.Enabled = False
            BW1.RunWorkerAsync("toCargarGrilla")
        End If
    End Sub

#End Region
End Class

' Shows a paged stock query from the AnmatService helper in a grid. Load creates the helper,
' builds the filter panel, button bar and grid columns, and then runs a first query. Consultar
' clears the grid, fills DiccionarioFP with the page start and page size, and starts BW1 with the
' argument "Consultar". RunAsyncProcess runs on the worker. It requests that page and stores the
' returned table and page count in fields. EndAsyncProcess then binds the table and shows the page
' count in the grid footer.
Imports System.ComponentModel
Imports System.ServiceProcess
Imports BaseForms
Imports System.Data
Imports FirebirdSql.Data.FirebirdClient
Imports JaldaVan

Public Class FrmInformesAnmat
    Inherits BaseForms.FrmBase
    ''' <summary>
    ''' Written by RunAsyncProcess on the worker and read by EndAsyncProcess once the worker
    ''' completes.
    ''' </summary>
    Private dtConsultaStock As System.Data.DataTable
    ''' <summary>
    ''' Built by ArmoDiccionario before the worker starts, so RunAsyncProcess can read the PagDesde
    ''' and CantxPag keys.
    ''' </summary>
    Dim DiccionarioFP As Dictionary(Of String, Object)
    ''' <summary>
    ''' Second item of the helper's result tuple, shown only in the grid footer.
    ''' </summary>
    Private cantPaginas As Long
    Private AnmatHelper As JaldaVan.AnmatService
#Region "Formulario Base"

    Private Sub FrmInformesAnmat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The helper must exist before Consultar runs, because the worker calls it.
        AnmatHelper = New JaldaVan.AnmatService(Ent)
        ConfigurarControles()
        Consultar()
    End Sub

#End Region

#Region "FP"

    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Consultar()
    End Sub

    ''' <summary>
    ''' These defaults of 1 and 20 match the fallbacks that ArmoDiccionario adds when the panel
    ''' lacks a key.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(d As DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "PagDesde"
                d.Valor = 1
            Case "CantxPag"
                d.Valor = 20
        End Select
    End Sub

#End Region

#Region "Botonera Y Menu"

    Private Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "Actualizar"
        End Select
    End Sub

#End Region

#Region "AsyncProcess"

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Consultando...")
        ' The argument is the string Consultar passes to RunWorkerAsync, so only that branch does
        ' work.
        Select Case e.Argument.ToString
            Case "Consultar"
                ' With the defaults, this asks for page 1 with 20 rows; Item1 is the rows and
                ' Item2 is the page count.
                Dim tupla = AnmatHelper.GetConsultaStock(CInt(DiccionarioFP("PagDesde")), CInt(DiccionarioFP("CantxPag")))
                ' A non-empty stErrores is taken as failure, whatever the tuple holds.
                If Not String.IsNullOrEmpty(AnmatHelper.stErrores) Then
                    MsgBox("Error: " + AnmatHelper.stErrores, MsgBoxStyle.Critical, "Sabio", "Error", "")
                    ' Returning here leaves an empty table and no pages, which EndAsyncProcess
                    ' then binds.
                    Me.dtConsultaStock = New DataTable
                    Me.cantPaginas = 0
                    Return
                End If
                Me.dtConsultaStock = tupla.Item1
                Me.cantPaginas = tupla.Item2
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        ' Only the Consultar process binds the grid; any other name just resets the cursor.
        Select Case CurrentAsyncProcess
            Case "Consultar"
                With DGBusqueda
                    .DSource = dtConsultaStock
                    .SetearGrilla()
                    .Pie = "Cant. de Páginas: " + CStr(cantPaginas)
                End With
        End Select
        ' Runs after every process, cancelled ones included.
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub ConfigurarControles()
        With BTOpciones
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("Actualizar", "Actualizar", Comunes.Publicos.TiposDeControl.Boton, , True).Grupo = ""
            .ReCrearControles()
        End With
        With FP
            .PH = Ent.PH
            .Columnas = 2
            .Items.Add("PagDesde", "Pagina Desde", Comunes.Publicos.TiposDeControl.Numerico, , , , System.Type.GetType("System.Int32"))
            .Items.Add("CantxPag", "Cantidad x Página", Comunes.Publicos.TiposDeControl.Numerico, , , , System.Type.GetType("System.Int32"))
            .ReCrearControles()
        End With

        With DGBusqueda
            .Titulo = "Consulta de Comprobantes"
            .Tipo = BaseForms.TiposDeGrillas.FacturaVenta
            .PH = Ent2.PH
            .Items.Add("BA", "Baja Anmat", Comunes.Publicos.TiposDeControl.Texto)
            .Items.Add("CO_PRODUCTO", "Código", Comunes.Publicos.TiposDeControl.Texto)
            .Items.Add("NRO_SERIE", "Nro Serie", Comunes.Publicos.TiposDeControl.Texto)
            .Items.Add("DE_PRODUCTO", "Descripcion", Comunes.Publicos.TiposDeControl.Texto)
            .Items.Add("NRO_PARTIDA_LOTE", "Partida Lote", Comunes.Publicos.TiposDeControl.Texto)
            .Items.Add("FE_VENCIMIENTO", "Fecha Venc.", Comunes.Publicos.TiposDeControl.Texto)
            .Items.Add("TR_FABRICANTE", "Trazal. Fabricante", Comunes.Publicos.TiposDeControl.Texto)
        End With
    End Sub
    Private Sub ArmoDiccionario()
        ' Missing keys get 1 and 20, so the CInt lookups in RunAsyncProcess find both keys.
        DiccionarioFP = FP.Filtros
        With DiccionarioFP
            If Not .ContainsKey("PagDesde") Then .Add("PagDesde", 1)
            If Not .ContainsKey("CantxPag") Then .Add("CantxPag", 20)
        End With
    End Sub

    Public Sub Consultar()
        ' Empties the grid while the query runs, so stale rows are not shown.
        Me.DGBusqueda.DSource = New DataTable
        Me.DGBusqueda.SetearGrilla()
        ArmoDiccionario()
        ' If the worker is already busy, nothing new starts and the grid stays empty until the
        ' running query ends.
        If Not Me.BW1.IsBusy Then Me.BW1.RunWorkerAsync("Consultar")
    End Sub

#End Region

End Class

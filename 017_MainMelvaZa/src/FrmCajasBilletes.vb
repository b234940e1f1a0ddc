' Drives the closing of a cash box by counting banknotes per currency. Loading the form builds a
' currency filter, a totals panel and a grid, then runs the first query. A query snapshots the
' filters, loads banknote rows and the box's final balance on a background worker, then binds the
' grid and recomputes totals when the worker ends. Editing a count recalculates that row's
' subtotal and then the totals. Accepting saves the grid rows as a new or modified closing, chosen
' by V_Operacion.
Imports BaseForms
Imports SylaVel
Imports BE_Tesoreria
Imports Comunes

Public Class FrmCajasBilletes
    ''' <summary>
    ''' Used in the window title and the report captions; V_Ape and V_Cie are the two values shown
    ''' in the report title.
    ''' </summary>
    Public V_Caja As String
    Public V_NroMov As Integer
    Public V_Ape As String
    Public V_Cie As String
    ''' <summary>
    ''' Only "Agregar" and "Modificar" act: "Modificar" also loads saved counts, and each value
    ''' picks the matching save call in Aceptar.
    ''' </summary>
    Public V_Operacion As String
    Public V_NumCaja As Integer
    ''' <summary>
    ''' V_Real and V_Pre together choose which final-balance query CargarDataSource runs.
    ''' </summary>
    Public V_Real As Integer
    Public V_Pre As Integer
    Dim Sis As Sistema
    Dim TH As BETesoreria
    Dim Mone As MONEDAS
    ''' <summary>
    ''' Copy of the filter values taken on the UI thread in Consultar, so the background worker
    ''' reads this dictionary rather than the filter panel.
    ''' </summary>
    Dim DiccionarioFP As Dictionary(Of String, Object)
    Dim dtDatos As DataTable
    ''' <summary>
    ''' Final balance from the last query, reset to 0 on each load and left at 0 when no saldo row
    ''' or a null saldo comes back.
    ''' </summary>
    Dim Total As Double
    ''' <summary>
    ''' Grid columns are added hidden here; PersonalizarGrilla shows the four visible ones only
    ''' after data is bound.
    ''' </summary>
    Private Sub FrmCajasBilletes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Sis = New Sistema(Ent)
            Me.Text = "Cierre de " & V_Caja
            ' The currency combo is filled through FP_NecesitoComboBox when the controls are
            ' recreated.
            With FP
                .Columnas = 2
                .PH = Ent.PH
                .Height = 75
                .Items.Add("Moneda", "Moneda", TiposDeControl.Combo, Nothing, Nothing, Nothing, Type.GetType("System.String")).Grupo = "Filtros"
                .ReCrearControles()
            End With
            ' Each caption is paired with an empty label so that, with two columns, every amount
            ' sits on its own row.
            With DP
                .PH = Ent.PH
                .columnas = 2
                .Height = 115
                .items.Add("", "", TiposDeControl._Label, 0, True, Nothing, Nothing, Nothing, Nothing)
                .items.Add("MontoA", "Monto", TiposDeControl._Caption, 0, True, Nothing, Type.GetType("System.Double"), Nothing, Nothing, True).Formato = "F2"

                .items.Add("", "", TiposDeControl._Label, 0, True, Nothing, Nothing, Nothing, Nothing)
                .items.Add("MontoR", "Monto Real Ingresado", TiposDeControl._Caption, 0, True, Nothing, Type.GetType("System.Double"), Nothing, Nothing, True).Formato = "F2"

                .items.Add("", "", TiposDeControl._Label, 0, True, Nothing, Nothing, Nothing, Nothing)
                .items.Add("Diferencia", "Diferencia", TiposDeControl._Caption, 0, True, Nothing, Type.GetType("System.Double"), Nothing, Nothing, True).Formato = "F2"

                .ReCrearControles()
            End With
            With BTOpciones
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add("Aceptar", "Aceptar", TiposDeControl._Button, 0, True, Nothing, Nothing, Nothing, Nothing)
                .Items.Add("Imprimir", "Imprimir", TiposDeControl._Button, 0, True, Nothing, Nothing, Nothing, Nothing)
                .ReCrearControles()
            End With
            With BTGeneral
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add("Salir", "Salir", TiposDeControl._Button)
                .ReCrearControles()
            End With
            With DG
                .PH = Ent.PH
                .Items.Add("NRO_CAJA", "NRO_CAJA", TiposDeControl._Caption).Oculto = True
                .Items.Add("DESCRIPCION", "DESCRIPCION", TiposDeControl._Caption).Oculto = True
                .Items.Add("Cant Billetes", "Cant Billetes", TiposDeControl._Caption).Oculto = True
                .Items.Add("Subtotal", "Subtotal", TiposDeControl._Caption).Oculto = True
                .Items.Add("DETALLE", "DETALLE", TiposDeControl._Caption).Oculto = True
                .Items.Add("TOTAL_A", "TOTAL_A", TiposDeControl._Caption).Oculto = True
                .Items.Add("TOTAL_R", "TOTAL_R", TiposDeControl._Caption).Oculto = True
                .Items.Add("A_REAL", "A_REAL", TiposDeControl._Caption).Oculto = True
                .PuedeEliminar = False
                .PuedeAgregar = False
                .Tipo = TiposDeGrillas.Consulta
            End With
            ' Runs the first query for whatever currency the combo holds once the form is set up.
            FP_ComboChange(FP.Items("Moneda"))
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    Private Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Try
            Consultar()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the currency list with MONE_Id as the value sent to the queries and Descripcion as the
    ''' text shown.
    ''' </summary>
    Private Sub FP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Try
            Select Case d.Nombre
                Case "Moneda"
                    Dim dt = New DataTable
                    Mone = New MONEDAS(Ent)
                    Mone.Consultar(dt)
                    cbo.DataSource = dt
                    cbo.DisplayMember = "Descripcion"
                    cbo.ValueMember = "MONE_Id"
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any change of currency reloads the grid and the balance.
    ''' </summary>
    Private Sub FP_ComboChange(ByVal d As DataItem) Handles FP.ComboChange
        Try
            Select Case d.Nombre
                Case "Moneda"
                    Consultar()
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fires after ValidaCelda has set the row's subtotal, so the panel totals include the edited
    ''' row.
    ''' </summary>
    Private Sub DG_CeldaValidada(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CeldaValidada
        Try
            CalcularTotales()
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only the count column is handled; the subtotal is written before the edit is committed.
    ''' </summary>
    Private Sub DG_ValidaCelda(ByVal row As System.Windows.Forms.DataGridViewRow, ByVal Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DG.ValidaCelda
        Try
            If String.Equals(Campo, "Cant Billetes", StringComparison.OrdinalIgnoreCase) Then
                Dim Cantidad As Integer
                ' EditedFormattedValue is read because the cell's Value still holds the old count
                ' while validating.
                Cantidad = NNInt32(row.Cells(Campo).EditedFormattedValue)
                ' Subtotal is the A_REAL value times the count, e.g. 20 × 7 gives 140.
                row.Cells("Subtotal").Value = NNDecimal(row.Cells("A_REAL").Value) * Cantidad
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    Private Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick
        Try
            Select Case d.Nombre
                Case "Aceptar"
                    Aceptar()
                Case "Imprimir"
                    Imprimir()
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
    Private Sub BTGeneral_HizoClick(ByVal d As DataItem) Handles BTGeneral.HizoClick
        Try
            Select Case d.Nombre
                Case "Salir"
                    ' Cancel tells the caller nothing was saved.
                    DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
#Region "Worker"
    ''' <summary>
    ''' Runs on the worker thread; only the "Consultar" argument does any work.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString
            Case "Consultar"
                CargarDataSource()
        End Select
    End Sub
    ''' <summary>
    ''' Runs after the worker finishes and binds the data that CargarDataSource left in dtDatos.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Try
            Select Case CurrentAsyncProcess
                Case "Consultar"
                    DG.DSource = dtDatos
                    DG.SetearGrilla()
                    PersonalizarGrilla()
                    CalcularTotales()
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
        ' Outside the Try, so the wait cursor set in Consultar is cleared even if binding fails.
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
#End Region
#Region "Funciones Privadas"
    ''' <summary>
    ''' The grid is reset before the worker starts, so old rows are not shown while new ones load.
    ''' </summary>
    Private Sub Consultar()
        DiccionarioFP = FP.Filtros
        DG.Reset()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        BW1.RunWorkerAsync("Consultar")
    End Sub
    ''' <summary>
    ''' Every column is hidden first, so only the four set below are shown, whatever columns the
    ''' query returns.
    ''' </summary>
    Private Sub PersonalizarGrilla()
        For i As Integer = 0 To DG.Items.Count - 1
            DG.Items(i).Oculto = True
        Next
        DG.Items("NRO_CAJA").Etiqueta = "Caja"
        DG.Items("NRO_CAJA").SoloLectura = True
        DG.Items("NRO_CAJA").Oculto = False
        DG.Items("DESCRIPCION").Etiqueta = "Descripción"
        DG.Items("DESCRIPCION").SoloLectura = True
        DG.Items("DESCRIPCION").Formato = "F2"
        DG.Items("DESCRIPCION").Oculto = False
        DG.Items("Cant Billetes").Etiqueta = "Cantidad"
        DG.Items("Cant Billetes").SoloLectura = False
        DG.Items("Cant Billetes").Oculto = False
        DG.Items("Subtotal").Etiqueta = "Total"
        DG.Items("Subtotal").SoloLectura = True
        DG.Items("Subtotal").Oculto = False
        DG.Items("Subtotal").Formato = "F2"
        DG.SetearGrilla()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread; queries banknote rows for the currency, movement and box, and on
    ''' "Modificar" copies the saved counts onto them.
    ''' </summary>
    Sub CargarDataSource()

        Dim mPseudoParams As New Dictionary(Of String, Object)
        Dim Billetes As String
        Total = 0
        mPseudoParams.Add("Moneda", DiccionarioFP("Moneda"))
        mPseudoParams.Add("MOV_NUM", V_NroMov)
        mPseudoParams.Add("NRO_CAJA", V_NumCaja)
        Billetes = "ConsultarBilletes"
        dtDatos = Ent.Query(Billetes, mPseudoParams)
        If dtDatos.Rows.Count > 0 Then
            Dim AReal As Integer
            If V_Operacion = "Modificar" Then
                Dim dtBilletesU As DataTable
                dtBilletesU = Ent.Query("ConsultarBilletesU", mPseudoParams)
                If dtBilletesU.Rows.Count > 0 Then
                    For Each rU As DataRow In dtBilletesU.Rows
                        For Each r As DataRow In dtDatos.Rows
                            ' Each saved count goes onto the banknote row of its own type (TIPO,
                            ' the key the closing is saved under with the box).
                            If NNInt32(r("TIPO")) = NNInt32(rU("TIPO")) Then
                                r("Cant Billetes") = rU("Cant Billetes")
                                ' The count times the A_REAL value, as in DG_ValidaCelda,
                                ' e.g. 5 notes of 100 give 500.
                                r("Subtotal") = NNDecimal(r("A_REAL")) * NNInt32(r("Cant Billetes"))
                            End If
                        Next
                    Next
                End If
            End If
            ' Both flags set, or neither, give -1, so the suffix is empty and the plain query name
            ' is used; V_Real = 1 with V_Pre ≠ 1 gives 0 and "ConsultarSaldoFinalCaja_0"; V_Pre =
            ' 1 with V_Real ≠ 1 gives 1 and "ConsultarSaldoFinalCaja_1".
            AReal = NNInt32(IIf(V_Real = 1 And V_Pre <> 1, 0, IIf(V_Pre = 1 And V_Real <> 1, 1, -1)))
            Dim dtReal As DataTable
            dtReal = Ent.Query("ConsultarSaldoFinalCaja" & NNString(IIf(AReal = -1, "", "_" & AReal)), mPseudoParams)
            If dtReal.Rows.Count > 0 Then
                ' Only the first row's Saldo is used.
                If Not dtReal.Rows(0).Item("Saldo") Is DBNull.Value Then Total = NNDecimal(dtReal.Rows(0).Item("Saldo"))
            End If
        Else
            MsgBox("No existen Billetes con estos datos", MsgBoxStyle.Information, Estado_Procesando)
        End If
    End Sub
    ''' <summary>
    ''' Permission "001" gates saving; failures are reported and the form stays open, while success
    ''' closes it.
    ''' </summary>
    Private Sub Aceptar()
        If Ent.UH.TienePermiso("001") Then
            ' OrElse skips the question when the counted and real amounts match; on a mismatch the
            ' save goes ahead unless the user answers No.
            If DP.items("MontoR").ValDecimal = DP.items("MontoA").ValDecimal OrElse MsgBox("Hay una diferencia que no ha ajustado" & vbCr & "Continúa?", MsgBoxStyle.Question + vbYesNo, Estado_Procesando) <> MsgBoxResult.No Then
                TH = New BETesoreria(Ent)
                ' dtDatos is the grid's bound table, so the counts edited in the grid are what
                ' gets saved.
                If V_Operacion = "Agregar" Then
                    If TH.AgregarC(dtDatos, V_NroMov) Then
                        MsgBox("Cierre de caja Agregado Correctamente", MsgBoxStyle.Information, Estado_Procesando)
                        Close()
                    Else
                        MsgBox("El Cierre de caja No fue Agregado ", MsgBoxStyle.Critical, Estado_Procesando)
                    End If
                End If
                If V_Operacion = "Modificar" Then
                    If TH.ModificarC(dtDatos, V_NroMov) Then
                        MsgBox("Cierre de caja Modificado Correctamente", MsgBoxStyle.Information, Estado_Procesando)
                        Close()
                    Else
                        MsgBox("El Cierre de caja No fue modificado ", MsgBoxStyle.Critical, Estado_Procesando)
                    End If
                End If
            End If
        Else
            FrmBase.SinPermiso("Permiso de " & Ent.UH.LastUCPermisos & " de Cierre de Caja")
        End If
    End Sub
    ''' <summary>
    ''' Permission "003" gates printing; the report prints the grid's current rows with a subtotal
    ''' on the Total column.
    ''' </summary>
    Private Sub Imprimir()
        Try
            If Ent.UH.TienePermiso("003") Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                With FastReportes1
                    .PH = Ent.PH
                    .Items.Clear()
                    .Items.Add("NRO_CAJA", "Caja", 20)
                    .Items.Add("DESCRIPCION", "Descripción", 40)
                    .Items.Add("Cant Billetes", "Cantidad", 20)
                    .Items.Add("Subtotal", "Total", 20).SubTotal = True
                    .dv = DG.GetDataTable().DefaultView
                    .Imagen = FuncionesFront.ByteToImage(Ent.Logo)
                    .Titulo = "CIERRE DE CAJAS FONDOS/BILLETES DEL " & V_Ape & " AL " & V_Cie
                    .Filtros = FP.FiltrosAplicados
                    .Logo1 = "CIERRE CAJAS " & V_Caja
                    .Fecha = "Fecha : " & DateTime.Now.ToShortDateString
                    .PieDePagina = Ent.Empresa.NOMBRE_ & "   -   " & Ent.Usuario.NOMBRE_
                    .PreView()
                End With
            Else
                FrmBase.SinPermiso("Permiso de " & Ent.UH.LastUCPermisos & " de Cierre de Caja")
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
        ' Outside the Try, so the cursor is restored after an error or a missing permission as
        ' well.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Sums the row subtotals, with nulls counted as 0, and compares them with the absolute final
    ''' balance.
    ''' </summary>
    Private Sub CalcularTotales()
        Dim TotalB As Double = 0
        If dtDatos.Rows.Count > 0 Then
            For Each r As DataRow In dtDatos.Rows
                TotalB = TotalB + NNDecimal(IIf(r("Subtotal") Is DBNull.Value, 0, NNDouble(r("Subtotal"))))
            Next
        End If
        DP.items("MontoA").Valor = FormatCurrency(TotalB)
        ' The balance is shown without its sign, e.g. a saldo of -1200 shows as 1200.
        DP.items("MontoR").Valor = FormatCurrency(Math.Abs(Total))
        ' Counted minus real, e.g. 1500 counted against a saldo of -1200 gives 300.
        DP.items("Diferencia").Valor = FormatCurrency(TotalB - Math.Abs(Total))
    End Sub
#End Region

End Class

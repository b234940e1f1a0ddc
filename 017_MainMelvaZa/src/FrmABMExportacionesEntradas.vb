' Maintains the entry records attached to one export, identified by NroExport. Every query filters
' on NroExport, so it must hold the export number before the first refresh runs. Load sets up the
' edit panel DP1, the grid DGEntradas and the exit button, puts the CRUD control into query mode
' and starts a background refresh. RunAsyncProcess fills dtEntradas on the worker, then
' EndAsyncProcess adds a readable control-type column and binds the table to the grid. Accept
' writes the panel row as an add, modify or delete according to the CRUD state, then refreshes
' again.
Imports BaseForms
Imports Comunes.FuncionesComunes

Public Class FrmABMExportacionesEntradas
    Dim Sis As SylaVel.Sistema
    Dim EntradaExport As ENTRADAEXPORTACIONES
    ''' <summary>
    ''' Backing field for NroExport. If it is never set, queries and lookups filter on "NroExport =
    ''' 0".
    ''' </summary>
    Dim nroExport_ As Integer
    ''' <summary>
    ''' A new table is filled on the worker thread for each refresh, and EndAsyncProcess reads it
    ''' back.
    ''' </summary>
    Dim dtEntradas As DataTable

#Region "Propiedades"

    Public Property NroExport As Integer
        Get
            Return nroExport_
        End Get
        Set(ByVal value As Integer)
            nroExport_ = value
        End Set
    End Property

#End Region

    Private Sub FrmABMExportacionesEntradas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sis and EntradaExport are created only here, so every other handler depends on Load
        ' having run first.
        Sis = New SylaVel.Sistema(Me.Ent)
        EntradaExport = New ENTRADAEXPORTACIONES(Me.Ent)
        With DP1
            .PH = Ent.PH
            .items.ImportFromColumns(EntradaExport.Columns)
            .items.Item(EntradaExport.CTMENSAJEPROPIEDADE.ToString).SoloLectura = True
            .items.Item(EntradaExport.DESCRIPCION.ToString).Etiqueta = "Entrada"
            ' The control-type field becomes a combo whose list is supplied by
            ' DP1_NecesitoComboBox.
            .items.Item(EntradaExport.TIPOCONTROL.ToString).TipoControl = TiposDeControl.kryptonCombo
            .items.Item(EntradaExport.TIPOCONTROL.ToString).UsarPk = True

            .ReCrearControles()
        End With
        With DGEntradas
            .PH = Me.Ent.PH
            .Items.Add(EntradaExport.CTMENSAJEPROPIEDADE.ToString, "Propiedade", 5, "", System.Type.GetType("System.Int32"))
            .Items.Add(EntradaExport.NOMBREPROPIEDADE.ToString, "Propiedad", 10, "", System.Type.GetType("System.String"))
            .Items.Add(EntradaExport.DESCRIPCION.ToString, "Key", 10, "", System.Type.GetType("System.String"))
            .Items.Add(EntradaExport.TIPOCONTROL.ToString, "Tipo de Dato", 10, "", System.Type.GetType("System.String"))
            ' The raw numeric type column is hidden. The extra "TipoControl" column shows the enum
            ' name that EndAsyncProcess fills in.
            .Items(EntradaExport.TIPOCONTROL.ToString).Oculto = True
            .Items.Add("TipoControl", "Tipo de Dato", 10, "", System.Type.GetType("System.String")).SoloLectura = True
        End With
        With BTSalir
            .PH = Me.Ent.PH
            .Items.Clear()
            .Items.Add("Salir", "Salir", TiposDeControl.Ninguno, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With
        Crud1.CambiarEstado(ModosABM.Consultar)
        Consultar()

    End Sub

    ''' <summary>
    ''' Builds the lookup for a panel field from the table named in its "Tabla" parameter and an
    ''' optional "XWhere" parameter, passing 500 to the helper. Only the entry-number field gets the
    ''' extra filter to the current export.
    ''' </summary>
    Private Sub DP1_NecesitoBuscadorHelper(d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP1.NecesitoBuscadorHelper
        Dim where As String = ""
        Select Case d.Nombre
            Case EntradaExport.NROENTRADA.ToString
                where = "NroExport = " & nroExport_.ToString
        End Select
        Dim xWhere As String = ""
        If Not IsNothing(d.Parametros("XWhere")) Then
            xWhere = d.Parametros("XWhere").ToString
        End If
        bh = Sis.GetBuscadorHelperXTabla(d.Parametros("Tabla").ToString, xWhere, Nothing, where, 500, "", "")
    End Sub

    Private Sub DP1_NecesitoComboBox(d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP1.NecesitoComboBox
        Select Case d.Nombre
            Case EntradaExport.TIPOCONTROL.ToString
                Dim cb_items As New List(Of KeyValuePair(Of String, String))
                ' Each enum member becomes one combo item, with its numeric value as text for the
                ' key and its name as the display. For example, kryptonCombo shows "kryptonCombo"
                ' and stores its number.
                For Each key In [Enum].GetValues(GetType(TiposDeControl))
                    cb_items.Add(New KeyValuePair(Of String, String)(CType(key, Integer).ToString, key.ToString))
                Next key
                cbo.DataSource = cb_items
                cbo.DisplayMember = "Value"
                cbo.ValueMember = "Key"
        End Select
    End Sub

    Private Sub DP1_Validar(d As DataItem) Handles DP1.ValidarCampo
        ' A table name is required only when USAPK is checked. The else branch clears any earlier
        ' error so it does not linger. This runs for every field, whatever d is.
        If (DP1.items.Item(EntradaExport.USAPK.ToString).ValBoolean AndAlso String.IsNullOrEmpty(DP1.items.Item(EntradaExport.NOMBRETABLA.ToString).ValString)) Then
            DP1.SetError(DP1.items.Item(EntradaExport.NOMBRETABLA.ToString), "Debe seleccionar una Tabla")
        Else
            DP1.SetError(DP1.items.Item(EntradaExport.NOMBRETABLA.ToString), "")
        End If

    End Sub

    Private Sub BTAceptar_HizoClick(d As DataItem) Handles BTAceptar.HizoClick
        Select Case d.Nombre
            Case "Aceptar"
                ' While the panel has errors, nothing is saved and the CRUD state stays as it is.
                If Not DP1.HayErrores Then
                    ' The panel row is copied into the entity before the state check. In query
                    ' state no write happens, but the grid is still refreshed.
                    EntradaExport.SetProperty(DP1.items.GetRow)
                    If Crud1.Estado = ModosABM.Agregar Then
                        EntradaExport.Agregar()
                    End If
                    If Crud1.Estado = ModosABM.Modificacion Then
                        EntradaExport.Modificar()
                    End If
                    If Crud1.Estado = ModosABM.Eliminar Then
                        EntradaExport.Eliminar()
                    End If
                    Consultar()
                    Crud1.CambiarEstado(ModosABM.Consultar)
                End If
        End Select
    End Sub

    Private Sub BTSalir_HizoClick(d As DataItem) Handles BTSalir.HizoClick
        ' Any state other than query counts as pending changes, even if nothing was edited.
        If Crud1.Estado <> ModosABM.Consultar Then
            Dim rs
            rs = MsgBox("Haz realizado cambios. ¿Desea salir sin grabarlos?",
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Volver",
                        "No", "", 0, False)
            ' Only a Yes answer closes the form. Any other answer leaves it open.
            If MsgBoxResult.Yes = rs Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Me.Ent.Worker = Worker
        Me.Ent.WEvent = e
        ' Only the "Refresh" argument does any work. Other arguments return without querying.
        Select Case e.Argument.ToString
            Case "Refresh" 'CONSULTAR
                ' A fresh table is used each time, so the table bound to the grid is never
                ' refilled in place.
                dtEntradas = New DataTable
                Dim where As String = "NroExport = " & nroExport_
                EntradaExport.Consultar(dtEntradas, where)
        End Select
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case "Refresh"
                If Not IsNothing(dtEntradas) Then
                    ' This guard avoids adding the display column twice if the query already
                    ' returned one.
                    If Not dtEntradas.Columns.Contains("TipoControl") Then
                        dtEntradas.Columns.Add("TipoControl")
                    End If
                    For Each rw As DataRow In dtEntradas.Rows
                        ' The stored number is converted to the enum, and its name is written to
                        ' the display column. A number matching no member shows as the number
                        ' itself. The numeric column is then rewritten with the converted integer.
                        Dim Value As TiposDeControl = NNInt32(rw.Item(EntradaExport.TIPOCONTROL.ToString))
                        rw.Item("TipoControl") = Value.ToString
                        rw.Item(EntradaExport.TIPOCONTROL.ToString) = NNInt32(rw.Item(EntradaExport.TIPOCONTROL.ToString))
                    Next
                End If
                DGEntradas.DSource = dtEntradas
                DGEntradas.SetearGrilla()
        End Select
    End Sub

    Private Sub Consultar()
        ' The grid is cleared before the worker starts, so old rows are not shown while the new
        ' query runs.
        DGEntradas.Reset()
        BW1.RunWorkerAsync("Refresh")
    End Sub


End Class

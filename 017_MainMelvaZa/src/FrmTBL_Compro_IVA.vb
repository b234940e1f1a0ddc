''' <summary>
''' A maintenance form for the TBL_COMPRO_IVA table. Its rows pair a voucher code and letter with a
''' code. Load builds the filter panel FP, the detail panel DP and the grid DG, then fills the grid
''' with every row. Picking a grid row copies its values into DP. The ABM and accept buttons write
''' DP back through the shared tabla object and then reload the grid. Sis is created only in Load,
''' so the lookup event depends on Load having run first.
''' </summary>
Public Class FrmTBL_Compro_IVA

    Private Sis As SylaVel.Sistema
    Private tabla As TBL_COMPRO_IVA

    Private Sub FrmTBL_Compro_IVA_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Sis = New SylaVel.Sistema(Ent)

        With Me.FP
            .PH = Ent.PH
            .Items.Add("DES_COMPRO_IVA_", "Comprobante", BaseForms.TiposDeControl.Buscador, 0, True)
            .ReCrearControles()
        End With

        With Me.DP
            .columnas = 1
            .PH = Ent.PH
            .abreForm = AddressOf FrmMainSabio.frmMain_.AbreForm
            .items.Add("CODCOM_", "Comprobante", BaseForms.TiposDeControl.TextBox, 3).Grupo = "Principal"
            .items.Add("LETRA_", "Letra", BaseForms.TiposDeControl.TextBox, 1).Grupo = "Principal"
            .items.Add("CODIGO_", "Código", BaseForms.TiposDeControl.TextBox, 3).Grupo = "Principal"
            .ReCrearControles()
        End With

        Me.tabla = New TBL_COMPRO_IVA(Ent)
        ' With no WHERE argument, Consultar fills tabla.dt with all rows before the grid is bound
        ' to it.
        Me.tabla.Consultar(Me.tabla.dt)

        With Me.DG
            .PH = Ent.PH

            .Items.Add("CODCOM_", "Comprobante", 10)
            .Items.Add("LETRA_", "Letra", 10)
            .Items.Add("CODIGO_", "Código", 10)

            .DSource = Me.tabla.dt
            .SetearGrilla()
        End With

    End Sub

    Private Sub FP_NecesitoBuscadorHelper(ByVal d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case "DES_COMPRO_IVA_"
                ' The filter field's lookup lists the DES_COMPRO_ column of the COMPROBANTES
                ' table.
                bh = Sis.GetBuscadorHelperXTabla("COMPROBANTES", "DES_COMPRO_", Nothing)
        End Select
    End Sub

    Private Sub FP_Consultar(ByVal cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        ' The dictionary is keyed by filter item name. Single quotes are doubled so the value
        ' stays inside the SQL literal, so A'B becomes 'A''B'.
        Me.tabla.Consultar(Me.tabla.dt, " WHERE DES_COMPRO_ = '" & cp("DES_COMPRO_IVA_").ToString.Replace("'", "''") & "' ")
        With Me.DG
            .DSource = Me.tabla.dt
            .SetearGrilla()
        End With
    End Sub

    Private Sub DG_CambioFilaSeleccionada(ByVal r As System.Windows.Forms.DataGridViewRow) Handles DG.CambioFilaSeleccionada
        ' The grid cells are read by column name, so they must match the names given to DG in
        ' Load.
        Me.DP.items("CODCOM_").Valor(False) = r.Cells("CODCOM_").Value.ToString
        Me.DP.items("LETRA_").Valor(False) = r.Cells("LETRA_").Value.ToString
        Me.DP.items("CODIGO_").Valor(False) = r.Cells("CODIGO_").Value.ToString
    End Sub

    Private Sub btABM_HizoClick(ByVal d As BaseForms.DataItem) Handles btABM.HizoClick
        Select Case d.Nombre

            ' After clearing, the panel is in add mode, so the next Aceptar calls Agregar.
            Case Comunes.clsGeneral.ModoLimpiarTODOS_
                Me.DP.Limpiar()
                Me.DP.Estado = BaseForms.EstadosPanel.modoAgregar
            Case Comunes.clsGeneral.ModoImprimir
                With Me.FastReportes1
                    .PH = Ent.PH
                    .Items.Clear()
                    .Items.Add("CODCOM_", "Comprobante", 10)
                    .Items.Add("LETRA_", "Letra", 10)
                    .Items.Add("CODIGO_", "Código", 10)
                    ' The report prints the grid's current default view, so any filter in effect
                    ' is reflected, and the applied filters are also printed as text.
                    .dv = Me.DG.GetDataTable.DefaultView

                    .Imagen = BaseForms.FuncionesFront.ByteToImage(Ent.Logo)
                    .Titulo = "Comprobantes que Discriminan IVA"
                    .Filtros = Me.FP.FiltrosAplicados
                    .PieDePagina = Ent.Empresa.NOMBRE_ & Comunes.clsGeneral.ImpresoPor & Ent.Usuario.NOMBRE_
                    .PreView()
                End With

            Case Comunes.clsGeneral.ModoEliminar
                ' Only the voucher code and letter are copied before Eliminar; CODIGO_ keeps
                ' whatever value tabla already held.
                Me.tabla.CODCOM_ = Me.DP.items("CODCOM_").ValString
                Me.tabla.LETRA_ = Me.DP.items("LETRA_").ValString
                Me.tabla.Eliminar()
                Me.tabla.Consultar(Me.tabla.dt)
                With Me.DG
                    .DSource = Me.tabla.dt
                    .SetearGrilla()
                End With
            Case Comunes.clsGeneral.ModoUltimo
            Case Comunes.clsGeneral.ModoEditar
                ' Edit mode is what makes the next Aceptar call Modificar instead of Agregar.
                Me.DP.Estado = BaseForms.EstadosPanel.modoEditar
        End Select
    End Sub

    Private Sub btAceptarSalir_HizoClick(ByVal d As BaseForms.DataItem) Handles btAceptarSalir.HizoClick
        Select Case d.Nombre
            Case Comunes.clsGeneral.ModoAceptar
                Me.tabla.CODCOM_ = Me.DP.items("CODCOM_").ValString
                Me.tabla.LETRA_ = Me.DP.items("LETRA_").ValString
                ' CODIGO_ is read as an Int16, while the other two fields are read as strings.
                Me.tabla.CODIGO_ = Me.DP.items("CODIGO_").ValInt16
                ' Any state other than modoEditar, including the add mode set by clearing, leads
                ' to Agregar.
                If Me.DP.Estado = BaseForms.EstadosPanel.modoEditar Then
                    Me.tabla.Modificar()
                Else
                    Me.tabla.Agregar()
                End If
                ' As with delete, the grid is reloaded unfiltered after saving.
                Me.tabla.Consultar(Me.tabla.dt)
                With Me.DG
                    .DSource = Me.tabla.dt
                    .SetearGrilla()
                End With
            Case Comunes.clsGeneral.ModoSalir
                ' Closing the form is the only action of the Salir button.
                Me.Close()
            Case Comunes.clsGeneral.ModoCancelar
        End Select
    End Sub

    Private Sub btABM_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btABM.Paint
    End Sub

End Class

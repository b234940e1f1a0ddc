Imports BaseForms
Imports Comunes.FuncionesComunes

''' <summary>
''' Edits a saved journal entry (NumAsi): its date and concept and its lines, each an account with
''' its debit or credit. Aceptar saves them with BEContabilidad.ModificarAsiento, which checks that
''' debits and credits balance; an automatic entry (Auto) keeps its lines matched by line number.
''' </summary>
Public Class FrmDetAsientos
    Inherits FrmBase

    ''' <summary>
    ''' NumAsi must be set before the form is shown, because Load looks the entry up by this number
    ''' and closes the form if it does not exist.
    ''' </summary>
    Public NumAsi As Integer
    ''' <summary>
    ''' When Auto is True the grid can neither add nor delete lines, and the same flag is passed to
    ''' ModificarAsiento when saving.
    ''' </summary>
    Public Auto As Boolean

    ''' <summary>
    ''' This helper is created in Load, and its Asi holds the entry, whose date and concept Grabar
    ''' overwrites just before saving.
    ''' </summary>
    Private ContabilidadHelper As BE_Contabilidad.BEContabilidad
    ''' <summary>
    ''' dtLineas is the grid's data source, so edits made in the grid land in this table, and Grabar
    ''' passes this same table to ModificarAsiento.
    ''' </summary>
    Private dtLineas As DataTable
    ''' <summary>
    ''' The layout has three rows, set up in New: a data panel 90 pixels high, the grid taking all
    ''' the remaining height, and a 48-pixel button bar.
    ''' </summary>
    Private ReadOnly Tabla As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 3}
    Private WithEvents DP As New DataPanel With {.Dock = DockStyle.Fill}
    Private WithEvents DG As New Grilla With {.Dock = DockStyle.Fill}
    Private WithEvents BT As New Botonera With {.Dock = DockStyle.Fill}

    Public Sub New()
        MyBase.New()
        Text = "Asiento"
        Size = New Size(900, 560)
        StartPosition = FormStartPosition.CenterParent
        Tabla.RowStyles.Add(New RowStyle(SizeType.Absolute, 90))
        Tabla.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Tabla.RowStyles.Add(New RowStyle(SizeType.Absolute, 48))
        Tabla.Controls.Add(DP, 0, 0)
        Tabla.Controls.Add(DG, 0, 1)
        Tabla.Controls.Add(BT, 0, 2)
        Panel1.Controls.Add(Tabla)
    End Sub

    Private Sub FrmDetAsientos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ContabilidadHelper = New BE_Contabilidad.BEContabilidad(Ent)
        ContabilidadHelper.Asi = New ASIENTOS(Ent) With {.NUMERO_ = NumAsi}
        ' Exit Sub is needed after Close, because closing from Load does not stop the rest of the
        ' method from running.
        If Not ContabilidadHelper.Asi.Validar() Then
            FrmBase.MsgBox("No existe el asiento " & NumAsi & ".", MsgBoxStyle.Exclamation, "Asientos", "Aceptar", "", 0, False)
            Close()
            Exit Sub
        End If
        Text = "Asiento " & NumAsi

        With DP
            .PH = Ent.PH
            .columnas = 2
            .items.Add("FECHA_", "Fecha", TiposDeControl.Fecha, 0, False, Nothing, GetType(Date))
            .items.Add("CONCEP_", "Concepto", TiposDeControl.Texto, 250, False, Nothing, GetType(String))
            .ReCrearControles()
            .Estado = EstadosPanel.Editando
            ' The stored date and concept are put into the panel only after its controls have been
            ' rebuilt and the panel set to editing.
            .items("FECHA_").Valor = ContabilidadHelper.Asi.FECHA_
            .items("CONCEP_").Valor = ContabilidadHelper.Asi.CONCEP_
        End With

        ' The lines as the entry keeps them (a side and an amount) become a debit and a credit
        ' column, which is what ModificarAsiento reads.
        dtLineas = New DataTable
        For Each c As String In {"CUENTA_", "NOMBRE", "OBSERV_"}
            dtLineas.Columns.Add(c, GetType(String))
        Next
        For Each c As String In {"DEBE_", "HABER_", "TASA_"}
            dtLineas.Columns.Add(c, GetType(Decimal))
        Next
        For Each c As String In {"REGLON_", "CENCOS_", "NROMOV_"}
            dtLineas.Columns.Add(c, GetType(Integer))
        Next
        For Each r As DataRow In ContabilidadHelper.ConsultarDetalleAsiento(NumAsi).Rows
            ' Only TIPO_ = "D" counts as a debit; any other value, empty included, counts as a
            ' credit. For example, MONTO_ 150 with D gives DEBE_ 150 and HABER_ 0, and with H
            ' gives DEBE_ 0 and HABER_ 150.
            Dim debe As Boolean = NNString(r("TIPO_")) = "D"
            ' NROMOV_ always starts at 0, and TASA_ and CENCOS_ go through the NN helpers while
            ' the other columns are copied exactly as read.
            dtLineas.Rows.Add(r("CUENTA_"), r("NOMBRE"), r("OBSERV_"), If(debe, r("MONTO_"), 0D), If(debe, 0D, r("MONTO_")), NNDecimal(r("TASA_")), r("REGLON_"), NNInt32(r("CENCOS_")), 0)
        Next

        With DG
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("CUENTA_", "Cuenta", 15, "", GetType(String))
            ' TASA_, REGLON_, CENCOS_ and NROMOV_ are not grid items, yet they stay in dtLineas
            ' and reach ModificarAsiento along with the edited columns.
            .Items.Add("NOMBRE", "Nombre", 30, "", GetType(String)).SoloLectura = True
            .Items.Add("DEBE_", "Debe", 12, "N2", GetType(Decimal))
            .Items.Add("HABER_", "Haber", 12, "N2", GetType(Decimal))
            .Items.Add("OBSERV_", "Observación", 25, "", GetType(String))
            .Tipo = TiposDeGrillas.Edicion
            .PuedeAgregar = Not Auto
            .PuedeEliminar = Not Auto
            .DSource = dtLineas
            .SetearGrilla()
        End With

        With BT
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add("ACEPTAR", "Aceptar", TiposDeControl.Boton)
            .Items.Add("CANCELAR", "Cancelar", TiposDeControl.Boton)
            .ReCrearControles()
        End With
    End Sub

    Private Sub BT_HizoClick(d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "ACEPTAR"
                Grabar()
            Case "CANCELAR"
                Close()
        End Select
    End Sub

    Private Sub Grabar()
        ' While the date or concept has an error, nothing is written to Asi and nothing is saved.
        If DP.HayErrores Then Exit Sub
        Try
            ' These assignments change Asi before the save is tried, so if ModificarAsiento fails,
            ' Asi still holds the edited date and concept.
            ContabilidadHelper.Asi.FECHA_ = DP.items("FECHA_").ValDateTime
            ContabilidadHelper.Asi.CONCEP_ = DP.items("CONCEP_").ValString
            Dim strErr As String = ""
            ' strErr starts empty, and whatever it holds after the call is appended to the failure
            ' message.
            If ContabilidadHelper.ModificarAsiento(dtLineas, Auto, strErr) Then
                FrmBase.MsgBox("El asiento se modificó.", MsgBoxStyle.Information, "Asientos", "Aceptar", "", 0, False)
                ' DialogResult OK is set only when the save succeeds, which lets the caller tell a
                ' saved entry from a cancelled one.
                DialogResult = DialogResult.OK
                Close()
            Else
                FrmBase.MsgBox("No se pudo modificar el asiento. " & strErr, MsgBoxStyle.Exclamation, "Asientos", "Aceptar", "", 0, False)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

End Class

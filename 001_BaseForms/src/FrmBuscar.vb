' Runs a pick-from-list dialog over the grid inside DG. The private field cf follows the row
' reported by DG.CambioFilaSeleccionada. Enter, a double-click on the form or DG's DobleClick
' copies cf into filaActual and closes with OK, and Escape closes with Cancel. Row painting
' colours rows from an optional ColorFila column and greys the text where an optional Saldo column
' is zero or less.
Imports System.Data
Imports Comunes.FuncionesComunes

Namespace BaseForms
Public Class FrmBuscar
    ''' <summary>
    ''' Set only when the dialog closes with OK; on Cancel it keeps whatever value it had before.
    ''' </summary>
    Public filaActual As DataGridViewRow
    Public focusFiltro As Boolean
    Public tamañoFuente As Decimal

    Private Sub FrmBuscar_Load() Handles MyBase.Load
        ' A Decimal compared with Nothing is compared with 0, so leaving tamañoFuente unset keeps
        ' the grid's existing font.
        If tamañoFuente <> Nothing Then
            Me.DG.DG.StateCommon.DataCell.Content.Font = New Font(Me.DG.DG.StateCommon.DataCell.Content.Font.FontFamily, tamañoFuente)
        End If

        If (Me.DG.DG.Rows.Count > 0) Then
            ' Seeds cf with the first row, so Enter can pick a row before any selection change has
            ' been reported.
            cf = Me.DG.DG.Rows(0)
        End If

    End Sub
    Private Sub FrmBuscar_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Unless focusFiltro is set, focus starts on DG through TomarFoco(False) instead of the
        ' filter.
        If Not focusFiltro Then
            Me.DG.TomarFoco(False)
        End If
    End Sub

    Private Sub FrmBuscar_DoubleClick(sender As Object, e As EventArgs) Handles MyBase.DoubleClick
        If (cf IsNot Nothing) Then
            filaActual = cf
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub FrmBuscar_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            If (cf IsNot Nothing) Then
                filaActual = cf
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private cf As DataGridViewRow
    Private Sub Grilla1_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        cf = r
    End Sub

    Private Sub Grilla1_DoubleClick(sender As Object, e As EventArgs) Handles DG.DobleClick
        ' Unlike Enter, this path also requires a bound data item, so a grid row with no data
        ' behind it is not returned.
        If cf IsNot Nothing AndAlso cf.DataBoundItem IsNot Nothing Then
            filaActual = cf
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles KeyUp. The arrow keys send focus back to DG, and F2 sends it
    ''' to the search box.
    ''' </summary>
    Private Sub FrmBuscar_KeyPress(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
            Me.DG.TomarFoco(False)
        ElseIf e.KeyCode = Keys.F2 Then
            Me.DG.txtBuscador.Focus()
        End If
    End Sub

    Private Sub DG_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles DG.RowPrePaint

        Try

            Dim filas As DataRow
            Dim fila As DataGridViewRow
            fila = Me.DG.DG.Rows(e.RowIndex)
            ' If the row is not bound to a DataRowView, the cast throws and the empty Catch leaves
            ' the row unstyled.
            filas = CType(fila.DataBoundItem, DataRowView).Row

            If filas Is Nothing Then Exit Sub

            Dim colorFondo As String = ""
            Dim colorTexto As String = ""

            If filas.Table.Columns.Contains("ColorFila") Then
                colorFondo = NNString(fila.Cells("ColorFila").Value)
            End If

            If filas.Table.Columns.Contains("Saldo") Then
                ' A Saldo of 0 or -5 turns the row's text to "#F2F2F2"; a Saldo of 3 leaves it
                ' unchanged.
                If NNDecimal(fila.Cells("Saldo").Value) <= 0 Then
                    colorTexto = "#F2F2F2"  'gris
                End If
            End If

            Dim Estilo As New DataGridViewCellStyle
            With Estilo
                If colorFondo <> "" Then
                    .BackColor = System.Drawing.ColorTranslator.FromHtml(colorFondo)
                End If

                If colorTexto <> "" Then
                    .ForeColor = System.Drawing.ColorTranslator.FromHtml(colorTexto)
                End If
            End With

            ' ApplyStyle copies only the values set on Estilo. A row with only a background colour
            ' therefore keeps its text colour, and rows with neither keep their defaults.
            If colorFondo <> "" OrElse colorTexto <> "" Then
                fila.DefaultCellStyle.ApplyStyle(Estilo)
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace

Imports BaseForms

''' <summary>The transactions that the background services pass between databases (TRANSACCIONES).</summary>
Public Class FrmTransacc
    Inherits FrmBase

    ''' <summary>
    ''' Docked to fill, so once Load adds it the grid takes all of Panel1.
    ''' </summary>
    Private ReadOnly DG As New Grilla With {.Dock = DockStyle.Fill}

    Private Sub FrmTransacc_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Transacciones"
        ' The grid is added before the query, so it stays in the panel even when loading fails.
        Me.Panel1.Controls.Add(DG)
        Try
            Dim Tr As New TRANSACCIONES(Ent)
            Tr.Consultar()
            With DG
                .PH = Ent.PH
                .Items.Clear()
                For Each col As DataColumn In Tr.Columns
                    ' Each result column becomes one grid item, headed by its caption, all with
                    ' the same size of 15.
                    .Items.Add(col.ColumnName, col.Caption, 15)
                Next
                .DSource = Tr.dt
                ' Runs only after the items and the data source are both set.
                .SetearGrilla()
            End With
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, Me.Name, Me.Text)
        End Try
    End Sub

End Class

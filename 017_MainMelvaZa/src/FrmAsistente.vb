Imports BaseForms

''' <summary>
''' The assistant of the connections: it opens when the connections file holds none, and from the
''' ribbon. It adds a connection, or edits the one in SeccionActiva, through FrmConexion.
''' </summary>
Public Class FrmAsistente
    Inherits FrmBase

    ''' <summary>
    ''' Section of the connection to edit. Load reads it to decide whether to offer the Editar
    ''' button, so it must be set before the form is shown; empty means there is nothing to edit.
    ''' </summary>
    Public SeccionActiva As String = ""

    Private ReadOnly lblTexto As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12)}
    Private WithEvents BT As New Botonera With {.Dock = DockStyle.Bottom, .Alineado = FlowDirection.RightToLeft}

    Private Sub FrmAsistente_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Asistente de conexiones"
        Me.Size = New Size(520, 260)
        lblTexto.Text = "Para trabajar con el sistema hace falta una conexión a la base de datos de la empresa: " &
            "el servidor, su puerto, la base, el usuario y la clave. Use Probar para comprobarla antes de aceptarla."
        ' The Fill label is added before the Bottom bar so the bar docks first along the bottom
        ' and the label takes the rest.
        Me.Panel1.Controls.Add(lblTexto)
        Me.Panel1.Controls.Add(BT)
        With BT
            .Tipo = TiposDeBotoneras.eManual
            .Items.Clear()
            .Items.Add("Nueva", "Nueva conexión", TiposDeControl.eBoton)
            If SeccionActiva <> "" Then .Items.Add("Editar", "Editar conexión", TiposDeControl.eBoton)
            .Items.Add("Salir", "Salir", TiposDeControl.eBoton)
            ' Rebuilds the buttons from the items just added, so it must come after the last Add.
            .ReCrearControles()
        End With
    End Sub

    Private Sub BT_HizoClick(d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "Nueva", "Editar"
                Using frm As New FrmConexion
                    frm.archXML = Ent.ArchXML
                    frm.seccion = If(d.Nombre = "Editar", SeccionActiva, "")
                    ' Only an accepted FrmConexion closes the assistant with OK. Any other result
                    ' leaves it open for another try.
                    If frm.ShowDialog(Me) = DialogResult.OK Then
                        Me.DialogResult = DialogResult.OK
                        Me.Close()
                    End If
                End Using
            Case "Salir"
                ' Closes without setting a result, which a modal caller sees as Cancel.
                Me.Close()
        End Select
    End Sub

End Class

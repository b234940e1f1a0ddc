' Shows a dialog that loads lot and serial data from a file into a grid and hands it back to the
' caller through DialogResult and the public dtSeriales table. On load, the helpers are built
' first, and then the grid columns and buttons are set up. Importar replaces dtSeriales with the
' table read from the chosen file and rebinds the grid. Aceptar closes with OK only when rows
' exist and the user confirms, and Cancelar clears the rows and closes with Cancel.
Imports BaseForms
Imports SylaVel

Public Class FrmCargaLoteSeriales

    Dim SisHelper As Sistema
    Dim diccionarioFP As Dictionary(Of String, Object)
    Public ComproStockHelper As BE_Comprobantes.BEComproStock
    Public ComproHelper As BE_Comprobantes.BEComprobantes
    Private Sis As SylaVel.Sistema
    ''' <summary>
    ''' Not assigned here, yet used both in the file filter and as the format passed to LeerArchivo,
    ''' so it must hold the extension before Importar is used.
    ''' </summary>
    Public formato As String
    Public dtMovNoCon As DataTable
    ''' <summary>
    ''' Starts as an empty table, so the grid binding and the Aceptar row check work before any
    ''' import.
    ''' </summary>
    Public dtSeriales As New DataTable

#Region "Inicio del Formulario"

    Private Sub FrmCargaLoteSeriales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormulario()
        ConfigurarControles()
    End Sub

#End Region

#Region "Botonera"

    Protected Friend Sub BTGeneral_HizoClick(ByVal d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "Cancelar"
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                ' Emptying the rows means a caller that reads dtSeriales after a Cancel finds no
                ' series.
                If dtSeriales.Rows.Count > 0 Then
                    dtSeriales.Rows.Clear()
                End If
                Me.Close()

            Case "Importar"
                Dim ar As New OpenFileDialog
                ' If formato is ".txt", the filter becomes "Archivos permitidos.txt|*.txt".
                ar.Filter = "Archivos permitidos" & formato & "|*" & formato
                ar.Title = "Cargar Datos"
                ar.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                ar.FileName = ""
                ar.ShowDialog()
                ' The ShowDialog result is not checked; FileName was reset to empty above, so a
                ' dismissed dialog leaves it empty and nothing changes.
                If ar.FileName <> "" Then
                    ' A new table object replaces the old one, which is why the grid source is
                    ' reassigned right after.
                    dtSeriales = ComproStockHelper.LeerArchivo(ar.FileName, formato)
                    DG.DSource = dtSeriales

                    If dtSeriales.Rows.Count = 0 Then
                        FrmBase.MsgBox("No hay Series Cargadas.", MsgBoxStyle.Information, Titulo, ExtendidoFull, "", 0, False)
                    Else
                        DG.SetearGrilla()
                    End If
                End If


            Case "Aceptar"
                If dtSeriales.Rows.Count = 0 Then
                    FrmBase.MsgBox("No hay Series Cargadas.", MsgBoxStyle.Information, Titulo, ExtendidoFull, "", 0, False)
                    Exit Sub
                End If

                ' OK is set only on a Yes answer; closing otherwise leaves the default result.
                If FrmBase.MsgBox("Esta seguro que desea Cargar las Series?", MsgBoxStyle.YesNo, Titulo, ExtendidoFull, "", 0, False) = MsgBoxResult.Yes Then
                    Me.DialogResult = DialogResult.OK

                    Me.Close()
                End If
        End Select
    End Sub

#End Region

#Region "Procedimientos y Funciones"

    Private Sub ConfigurarControles()

        With DG
            .Items.Add("TIPO_COMP", "Tipo Comprobante", BaseForms.TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).SoloLectura = True
            .Items.Add("NRO_COMP", "Comprobante Nro", BaseForms.TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).SoloLectura = True
            .Items.Add("LOTE", "Lote", BaseForms.TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).SoloLectura = True
            .Items.Add("CANT_LOTE", "Cantidad Lote", BaseForms.TiposDeControl.TextBox, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing).SoloLectura = True

            .DSource = dtSeriales
            .SetearGrilla()
        End With

        With BTGeneral
            .PH = Ent.PH
            ' Clearing first keeps the three buttons from being duplicated if the setup runs
            ' again.
            .Items.Clear()
            .Items.Add("Importar", "Importar Datos", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing)
            .Items.Add("Aceptar", "Aceptar  ", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing)
            .Items.Add("Cancelar", "Cancelar  ", BaseForms.TiposDeControl.Boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, "", True, "", Nothing)
            .ReCrearControles()
        End With

    End Sub

    Private Sub LoadFormulario()
        ' SisHelper and ComproStockHelper are built on Ent, while ComproHelper and Sis are built
        ' on Ent2.
        SisHelper = New Sistema(Ent)
        ComproStockHelper = New BE_Comprobantes.BEComproStock(Ent)
        ComproHelper = New BE_Comprobantes.BEComprobantes(Ent2)
        Sis = New SylaVel.Sistema(Ent2)
    End Sub

#End Region

End Class

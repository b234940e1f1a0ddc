Imports BaseForms
Imports Xunit

Public Class GrillaTests

    Private Shared Function Pagina(desde As Integer, hasta As Integer) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("CODIGO", GetType(Integer))
        dt.Columns.Add("NOMBRE", GetType(String))
        For i As Integer = desde To hasta
            dt.Rows.Add(i, If(i Mod 2 = 0, "Ana ", "Luis ") & i.ToString)
        Next
        Return dt
    End Function

    Private Shared Function NuevaGrilla() As Grilla
        Dim g As New Grilla
        g.Items.Add("CODIGO", "Código", TiposDeControl.eNumerico, 0, True, Nothing, GetType(Integer))
        g.Items.Add("NOMBRE", "Nombre", TiposDeControl.eTextBox, 0, True, Nothing, GetType(String))
        Return g
    End Function

    ' The host pages with the four footer buttons, as FrmConsultaCom does: each one raises its event
    ' and the handler loads that page.
    <Fact>
    Public Sub LlenaYPaginaConSusCuatroBotones()
        Dim g = NuevaGrilla()
        Using v As New Ventana(g)
            Dim actual As Integer = 1
            Dim cargar = Sub(n As Integer)
                             actual = n
                             g.DSource = Pagina((n - 1) * 10 + 1, n * 10)
                             g.SetearGrilla()
                         End Sub
            AddHandler g.IrAlPrincipio, Sub() cargar(1)
            AddHandler g.PaginaAnterior, Sub() cargar(Math.Max(1, actual - 1))
            AddHandler g.PaginaSiguiente, Sub() cargar(actual + 1)
            AddHandler g.IrAlFinal, Sub() cargar(5)
            cargar(1)
            g.ConPaginado = True

            Assert.Equal(10, g.Filas.Count)
            Assert.Equal(1, g.Filas(0).Cells("CODIGO").Value)
            g.btnSiguiente.PerformClick()
            Assert.Equal(11, g.Filas(0).Cells("CODIGO").Value)
            g.btnFin.PerformClick()
            Assert.Equal(41, g.Filas(0).Cells("CODIGO").Value)
            g.btnAtras.PerformClick()
            Assert.Equal(31, g.Filas(0).Cells("CODIGO").Value)
            g.btnPrincipio.PerformClick()
            Assert.Equal(1, g.Filas(0).Cells("CODIGO").Value)
        End Using
    End Sub

    ' The search box keeps the rows with any of its "+" words in a text column; its clear button
    ' shows them all again.
    <Fact>
    Public Sub FiltraPorSuBuscadorYLimpiaElFiltro()
        Dim g = NuevaGrilla()
        Using v As New Ventana(g)
            g.DSource = Pagina(1, 10)
            g.MostrarBuscador = True
            g.SetearGrilla()

            g.txtBuscador.Text = "ana"
            v.CerrandoDialogos(Sub() g.TxtBuscador_KeyUp(g.txtBuscador, EventArgs.Empty))
            Assert.Equal(5, g.Filas.Count)

            g.txtBuscador.Text = "ana 2+luis 3"
            v.CerrandoDialogos(Sub() g.TxtBuscador_KeyUp(g.txtBuscador, EventArgs.Empty))
            Assert.Equal(2, g.Filas.Count)

            g.btnLimpiarFiltros.PerformClick()
            Assert.Equal(10, g.Filas.Count)
            Assert.Equal("", g.txtBuscador.Text)
        End Using
    End Sub

    ' A list-bound grid hides the rows, the current one included, whose cells lack the search
    ' text; clearing the box shows them all again.
    <Fact>
    Public Sub FiltraUnaListaAunqueLaFilaActualNoCoincida()
        Dim g = NuevaGrilla()
        Using v As New Ventana(g)
            g.list = Enumerable.Range(1, 4).Select(Function(i) CObj(New With {.CODIGO = i, .NOMBRE = If(i Mod 2 = 0, "Ana", "Luis")})).ToList()
            g.MostrarBuscador = True
            g.SetearGrilla()
            Dim visibles = Function() g.DG.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Visible).ToArray()

            g.txtBuscador.Text = "ana"
            g.TxtBuscador_KeyUp(g.txtBuscador, EventArgs.Empty)
            Assert.Equal({False, True, False, True}, visibles())

            g.btnLimpiarFiltros.PerformClick()
            Assert.Equal({True, True, True, True}, visibles())
        End Using
    End Sub

    ' Ctrl+V on an editable grid with no current cell (an empty one) pastes nothing and throws nothing.
    <Fact>
    Public Sub PegarEnUnaGrillaEditableVaciaNoFalla()
        Dim g = NuevaGrilla()
        g.Tipo = TiposDeGrillas.eEditable
        Using v As New Ventana(g)
            g.DSource = Pagina(1, 0)
            g.SetearGrilla()
            Assert.Null(g.DG.CurrentCell)
            GetType(Grilla).GetMethod("DG_KeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(g, {g.DG, New KeyEventArgs(Keys.Control Or Keys.V)})
        End Using
    End Sub

    ' An editable column's header keeps the grid's own painting (background, caption) under the
    ' orange icon that marks it.
    <Fact>
    Public Sub PintaLaCabeceraDeUnaColumnaEditableDebajoDeSuIcono()
        Dim g = NuevaGrilla()
        g.Tipo = TiposDeGrillas.eEditable
        Using v As New Ventana(g)
            g.DSource = Pagina(1, 3)
            g.SetearGrilla()
            g.DG.BackgroundColor = Drawing.Color.Red
            Dim celda = g.DG.GetCellDisplayRectangle(1, -1, False)
            Using bmp As New Drawing.Bitmap(g.DG.Width, g.DG.Height)
                g.DG.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, g.DG.Width, g.DG.Height))
                Assert.NotEqual(Drawing.Color.Red.ToArgb, bmp.GetPixel(celda.X + 3, celda.Y + celda.Height \ 2).ToArgb)
            End Using
        End Using
    End Sub

End Class

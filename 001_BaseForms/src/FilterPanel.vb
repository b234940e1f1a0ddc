' A WinForms user control that builds a tabbed filter form from a collection of DataItem
' descriptions and turns the user's entries into a name-to-value dictionary. ReCrearControles
' creates one page per group, with a caption or tick box plus an editor for each item, and wires
' editor events to handlers that keep each item's Marcado flag in step with its tick box. Filtrar
' validates every item through Validar and the ErrorProvider, then raises Consultar with the
' dictionary from Filtros. Host forms supply combo contents, search helpers, defaults and extra
' checks by answering the Necesito... and ValidarCampo events, several of which fire while
' ReCrearControles runs. The Recreando_ flag mutes ComboChange during that build.
Option Explicit On

Imports Comunes.FuncionesComunes

Imports System.ComponentModel

Namespace BaseForms
Public Class FilterPanel
    Inherits System.Windows.Forms.UserControl

    Public PH As Comunes.IParametrosHelper
    ''' <summary>
    ''' Item definitions that ReCrearControles lays out and that Filtros, Limpiar and the validation
    ''' methods walk, always in this collection's order.
    ''' </summary>
    Public Items As New DataItems
    ''' <summary>
    ''' Number of caption/editor pairs per grid row; each pair takes two table columns, so 2 gives a
    ''' four-column grid.
    ''' </summary>
    Public Columnas As Integer = 2
    ''' <summary>
    ''' Date items recognised by caption during ReCrearControles; only when both are set do
    ''' HayFechas and the date shortcut buttons work.
    ''' </summary>
    Public diDesde As DataItem
    Public diHasta As DataItem
    ''' <summary>
    ''' Item set handed to the dialog opened by the extra-filters button.
    ''' </summary>
    Public AsisteItems As New DataItems

    ''' <summary>
    ''' Scratch references reused by ReCrearControles and the event handlers; each holds the last
    ''' control created or touched, not a particular item's control.
    ''' </summary>
    Private lbl As Krypton.Toolkit.KryptonLabel
    Private txt As Krypton.Toolkit.KryptonTextBox
    Private fec As FastDatePicker
    Private hor As Windows.Forms.DateTimePicker
    Private chk As Krypton.Toolkit.KryptonCheckBox
    Private bus As BuscadorTextBox
    Private num As NumericTextBox
    Private Ano As CboAno
    Private Mes As CboMeses
    Private CUI As CUIT
    Private cbo As Krypton.Toolkit.KryptonComboBox
    Private rdt As Krypton.Toolkit.KryptonRadioButton
    Private bco As Krypton.Toolkit.KryptonColorButton
    Private Nro As NroCompro
    ''' <summary>
    ''' Shared error store for every editor; HayErrores reads messages back from it, so an item
    ''' counts as invalid exactly while its control has a non-empty message here.
    ''' </summary>
    Private ReadOnly ep As New ErrorProvider With {
            .BlinkRate = 200,
            .BlinkStyle = ErrorBlinkStyle.BlinkIfDifferentError}

    ''' <summary>
    ''' Dialog reused by CmdAsiste_Click each time the extra-filters button is pressed.
    ''' </summary>
    Public WithEvents Dialog As Dialogos

    'EVENTOS 
    Public Event ValidarCampo(ByVal d As DataItem)
    ''' <summary>
    ''' Raised once per search box while controls are built, and again from RecargarBuscadorHelper;
    ''' bh is passed ByRef so a handler can replace the helper the box uses.
    ''' </summary>
    Public Event NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
    Public Event BuscadorPresionaEnter(ByVal d As DataItem)

    ''' <summary>
    ''' Raised for every item after built-in defaults are applied, so a handler's value wins over
    ''' them.
    ''' </summary>
    Public Event NecesitoValorPorDefecto(ByVal d As DataItem)
    ''' <summary>
    ''' Carries the dictionary from Filtros; it is the same instance that the next read of Filtros
    ''' clears and refills.
    ''' </summary>
    Public Event Consultar(ByVal cp As Dictionary(Of String, Object))
    ''' <summary>
    ''' Raised after the combo is styled and before its data source is sorted and measured, so a
    ''' handler fills the list here.
    ''' </summary>
    Public Event NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
    ''' <summary>
    ''' Raised from Salgo when an editor loses focus, after its tick box has been synced with the
    ''' value.
    ''' </summary>
    Public Event NecesitoRecargarEnLeave(ByVal DataItem As DataItem)
    Public Event HizoCheck(ByVal d As DataItem)
    Public Event ComboChange(ByVal d As DataItem)
    ''' <summary>
    ''' Raised by Marcar whenever a tick box changes the Marcado state of its item.
    ''' </summary>
    Public Event HabilitoCampo(ByVal d As DataItem)
    Public Event CambioSolapa(ByVal text As String)
    Public Event LimpiarFiltros()

    ' RecreateControles
    Private AutoScroll_ As Boolean = False
    ''' <summary>
    ''' True only while ReCrearControles runs; CambioCombo checks it so filling and re-binding
    ''' combos raises no ComboChange.
    ''' </summary>
    Private Recreando_ As Boolean = False
    ''' <summary>
    ''' Rebuilt on every read of FiltrosAplicados.
    ''' </summary>
    Private FiltrosApl_ As Dictionary(Of String, String)
    ''' <summary>
    ''' Default group name for items with no Grupo and the text of the first page; empty here so the
    ''' constructor can substitute its fallback.
    ''' </summary>
    Private Titulo_ As String = ""

    ''' <summary>
    ''' Search button placed on the navigator's header; SinBoton toggles its visibility.
    ''' </summary>
    Private ReadOnly btnBuscar As Krypton.Navigator.ButtonSpecNavigator

    ''' <summary>
    ''' Double buffering with user painting limits flicker when the grid is rebuilt or resized.
    ''' </summary>
    Public Sub New()

        ' Llamada requerida por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)

        ' Fuerza al motor de formularios a redibujar el control.
        Me.UpdateStyles()
        ' Titulo_ is always empty at this point, so the first page starts with the fallback
        ' caption until Titulo is set.
        If Titulo_ = "" Then
            Titulo_ = "Datos"
        End If

        TabPage1.Text = Titulo_
        Dialog = New Dialogos

        ' Clicking the header button runs the same validate-then-query path as the panel's own
        ' button.
        btnBuscar = New Krypton.Navigator.ButtonSpecNavigator With {.Text = "Buscar", .Image = My.Resources.lupa16}
        TabControl1.Button.ButtonSpecs.Add(btnBuscar)
        AddHandler btnBuscar.Click, Sub()
                                        Me.Filtrar()
                                    End Sub
    End Sub

    ''' <summary>
    ''' Turns a plain Enter into a Tab so the user moves from field to field without submitting
    ''' anything.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim WParam As System.Windows.Forms.Keys = msg.WParam.ToInt32
        ' The numeric message value is the Windows key-down message; the modifier test exempts
        ' only Ctrl alone, so Ctrl+Enter passes through while Shift+Enter or Ctrl+Shift+Enter
        ' still moves focus.
        If msg.Msg = &H100 And WParam = System.Windows.Forms.Keys.Enter And Control.ModifierKeys <> Keys.Control Then
            SendKeys.Send("{TAB}")
        End If
        ' The original key is still passed on, so base handling and any default button still see
        ' the Enter.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    'PROPIEDADES PUBLICADAS
    Private cp_ As Dictionary(Of String, Object)
    ''' <summary>
    ''' Builds the query parameters: one entry per item keyed by Nombre, taken in Items order.
    ''' </summary>
    Public ReadOnly Property Filtros() As Dictionary(Of String, Object)
        Get
            ' The same dictionary instance is cleared and refilled on every read, so a reference
            ' kept from an earlier read changes too.
            If cp_ Is Nothing Then
                cp_ = New Dictionary(Of String, Object)
            Else
                cp_.Clear()
            End If
            Dim item As DataItem, value As Object
            For Each item In Items
                value = item.Val

                ' An item is included when ticked, when it does not accept nulls (always sent), or
                ' when it is a three-state check box not left in Indeterminate; for example an
                ' unticked nullable check box set to Unchecked is still sent with that value.
                If item.Marcado OrElse Not item.AceptaNulos OrElse ((item.TipoControl = TiposDeControl.eCheckBox AndAlso item.AceptaNulos) AndAlso value <> CheckState.Indeterminate) Then
                    cp_.Add(item.Nombre, value)
                End If
            Next
            Return cp_
        End Get
    End Property

    ''' <summary>
    ''' Builds a caption-to-displayed-value summary of the filters the user actually applied, for
    ''' display.
    ''' </summary>
    Public ReadOnly Property FiltrosAplicados() As Dictionary(Of String, String)
        Get
            ' Each reference to Filtros below rebuilds its dictionary, so the loop works over the
            ' ToArray snapshot.
            FiltrosApl_ = New Dictionary(Of String, String)
            If Filtros IsNot Nothing Then
                If Filtros.Values.Count > 0 Then
                    Dim index As Integer = 0
                    ' index counts positions in the Filtros snapshot, including entries skipped
                    ' below, and is only used to make duplicate captions unique.
                    For Each d In Filtros.ToArray
                        Dim item As DataItem = Items(d.Key)
                        If item IsNot Nothing Then
                            ' Only ticked, visible items with a caption are listed; required items
                            ' that are sent to the query but never ticked do not appear.
                            If item.Marcado AndAlso item.Control.Visible AndAlso item.Etiqueta <> "" Then
                                ' Check boxes and radio buttons contribute their caption with an
                                ' empty value, and only when their value is true.
                                If item.TipoControl = TiposDeControl.eCheckBox Or item.TipoControl = TiposDeControl.eRadioButton Then
                                    If item.ValBoolean Then
                                        FiltrosApl_.Add(NNString(Items(d.Key).Etiqueta.Replace("Ã±", "")), "")
                                    End If
                                Else
                                    ' A repeated caption gets " - " plus its position; for example
                                    ' two items captioned "Fecha" at positions 0 and 3 yield the
                                    ' keys "Fecha" and "Fecha - 3".
                                    If FiltrosApl_.ContainsKey(NNString(Items(d.Key).Etiqueta.Replace("Ã±", ""))) Then
                                        FiltrosApl_.Add(NNString(Items(d.Key).Etiqueta.Replace("Ã±", "") & " - " & index), NNString(Items(d.Key)(False)))
                                    Else
                                        FiltrosApl_.Add(NNString(Items(d.Key).Etiqueta.Replace("Ã±", "")), NNString(Items(d.Key)(False)))
                                    End If
                                End If
                            End If

                        End If
                        ' Incremented for every snapshot entry, whether or not it was listed.
                        index += 1
                    Next
                End If

            End If
            Return FiltrosApl_
        End Get
    End Property

    ''' <summary>
    ''' Both bounds must have been found by ReCrearControles; the date buttons and MarcaFechas do
    ''' nothing otherwise.
    ''' </summary>
    Public ReadOnly Property HayFechas() As Boolean
        Get
            Return (diDesde IsNot Nothing And diHasta IsNot Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Disabling the grid container also disables every generated editor and tick box inside it.
    ''' </summary>
    Public Property Bloqueado() As Boolean
        Get
            Return Not TableLayoutPanel1.Enabled
        End Get
        Set(value As Boolean)
            TableLayoutPanel1.Enabled = Not value
        End Set
    End Property
    ''' <summary>
    ''' Shows or hides the button that opens the extra-filters dialog.
    ''' </summary>
    Public Property ConAsistente() As Boolean
        Get
            Return btnMasFiltros.Visible
        End Get
        Set(value As Boolean)
            btnMasFiltros.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Obtiene o Setea la Presencia o no del Botón Buscar
    ''' </summary>
    ''' <returns>True o False</returns>
    ''' <remarks></remarks>
    Public Property SinBoton() As Boolean
        Get
            ' A zero width in the second column of the layout is the marker for "no search
            ' button".
            Return TableLayoutPanel1.ColumnStyles(1).Width = 0
        End Get
        Set(value As Boolean)
            ' Hiding collapses that column to zero width; showing restores it to a fixed 45 pixels
            ' and makes the header button visible again.
            If value Then
                TableLayoutPanel1.ColumnStyles(1).Width = 0
                btnBuscar.Visible = False
            Else
                btnBuscar.Visible = True
                TableLayoutPanel1.ColumnStyles(1).Width = 45
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads or renames the caption of the currently selected page; setting it does not switch
    ''' pages.
    ''' </summary>
    Public Property SolapaActiva As String
        Get
            Return TabControl1.SelectedPage.Text
        End Get
        Set(value As String)
            TabControl1.SelectedPage.Text = value
        End Set
    End Property


    ''' <summary>
    ''' Overridden so the panel itself never scrolls; the stored value is copied to each generated
    ''' grid by ReCrearControles, so it must be set before that call.
    ''' </summary>
    Public Overrides Property AutoScroll() As Boolean
        Get
            Return AutoScroll_
        End Get

        Set(ByVal value As Boolean)
            AutoScroll_ = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this after ReCrearControles renames only the first page; items without Grupo pick it
    ''' up as their group only on the next ReCrearControles.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    <Description("Titulo del Control")>
    <Browsable(True)>
    Public Property Titulo() As String
        Get
            Return Titulo_
        End Get
        Set(value As String)
            Titulo_ = value
            Page1.Text = Titulo_
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Month range computed by the month buttons before being written to the date items.
    ''' </summary>
    Private fdes, fhas As DateTime
    ''' <summary>
    ''' Opens the dialog modally over AsisteItems, with the wait cursor shown until it returns.
    ''' </summary>
    Private Sub CmdAsiste_Click(sender As Object, e As EventArgs) Handles btnMasFiltros.Click
        If AsisteItems IsNot Nothing Then
            Me.UseWaitCursor = True
            With Dialog
                .Titulo = "Filtros"
                .Tipo = TiposDeDialogos.FilterPanel
                .ItemsFP = AsisteItems
                .Mostrar("", 0, 0, ModoDialog.Dialogo)
            End With

            Me.UseWaitCursor = False
        End If

    End Sub
    ''' <summary>
    ''' The panel's own search button; same path as the header button.
    ''' </summary>
    Private Sub Btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        Filtrar()
    End Sub
    ''' <summary>
    ''' Host forms hear LimpiarFiltros only after every clearable item has been reset.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        Limpiar()
        RaiseEvent LimpiarFiltros()
    End Sub

    ''' <summary>
    ''' Sets both bounds to the current moment, time of day included, and ticks both so they count
    ''' as filters.
    ''' </summary>
    Private Sub BtnHoy_Click(sender As Object, e As EventArgs) Handles btnHoy.Click
        If HayFechas Then
            diDesde.Val = Now()
            diHasta.Val = Now()
            MarcaFechas()
        End If
    End Sub
    ''' <summary>
    ''' First to last day of the current month: the end is the start plus one month minus one day,
    ''' so a 30-day month gives day 1 to day 30 and February ends on the 28th or 29th.
    ''' </summary>
    Private Sub BtnMes_Click(sender As Object, e As EventArgs) Handles btnMes.Click
        If HayFechas Then
            ' The result is kept in the class fields fdes and fhas before being copied to the
            ' items.
            fdes = New Date(Today.Year, Today.Month, 1)
            fhas = fdes.AddMonths(1).AddDays(-1)
            diDesde.Val = fdes
            diHasta.Val = fhas
            MarcaFechas()
        End If
    End Sub

    ''' <summary>
    ''' Moves to the whole month before the one containing the current Desde date, whatever Hasta
    ''' held.
    ''' </summary>
    Private Sub BtnMenosMes_Click(sender As Object, e As EventArgs) Handles btnMenosMes.Click
        If HayFechas Then
            ' Starting from day 1 before subtracting the month avoids day clipping; a Desde on day
            ' 31 still yields day 1 of the previous month and that month's true last day.
            fdes = New Date(diDesde.ValDateTime.Year, diDesde.ValDateTime.Month, 1).AddMonths(-1)
            fhas = fdes.AddMonths(1).AddDays(-1)
            diDesde.Val = fdes
            diHasta.Val = fhas
            MarcaFechas()
        End If

    End Sub
    ''' <summary>
    ''' Moves to the whole month after the one containing Desde, computed the same way as the
    ''' previous-month button.
    ''' </summary>
    Private Sub BtnMasMes_Click(sender As Object, e As EventArgs) Handles btnMasMes.Click
        If HayFechas Then
            fdes = New Date(diDesde.ValDateTime.Year, diDesde.ValDateTime.Month, 1).AddMonths(1)
            fhas = fdes.AddMonths(1).AddDays(-1)
            diDesde.Val = fdes
            diHasta.Val = fhas
            MarcaFechas()
        End If

    End Sub

    ''' <summary>
    ''' Shifts both bounds back one day, so the span between them is kept.
    ''' </summary>
    Private Sub BtnMenosDia_Click(sender As Object, e As EventArgs) Handles btnMenosDia.Click
        If HayFechas Then
            diDesde.Val = diDesde.ValDateTime.AddDays(-1)
            diHasta.Val = diHasta.ValDateTime.AddDays(-1)
            MarcaFechas()
        End If

    End Sub
    ''' <summary>
    ''' Shifts both bounds forward one day, keeping the span.
    ''' </summary>
    Private Sub BtnMasDia_Click(sender As Object, e As EventArgs) Handles btnMasDia.Click
        If HayFechas Then
            diDesde.Val = diDesde.ValDateTime.AddDays(1)
            diHasta.Val = diHasta.ValDateTime.AddDays(1)
            MarcaFechas()
        End If
    End Sub

    ''' <summary>
    ''' Attached to the KeyPress event of most generated editors; it takes no action.
    ''' </summary>
    Private Sub PresionoTeclas(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub
    ''' <summary>
    ''' Called at the end of ReCrearControles so the six date shortcut buttons are shown only when a
    ''' Desde/Hasta pair exists.
    ''' </summary>
    Private Sub MostrarBotonFechas(ver As Boolean)
        btnMenosMes.Visible = ver
        btnMenosDia.Visible = ver
        btnHoy.Visible = ver
        btnMes.Visible = ver
        btnMasDia.Visible = ver
        btnMasMes.Visible = ver
    End Sub

    ''' <summary>
    ''' Maps the search box back to its item and forwards the Enter to the host.
    ''' </summary>
    Private Sub BuscadorPresionoEnter(sender As Object, e As EventArgs)
        Dim d As DataItem = Items.GetItemFromControl(sender)
        RaiseEvent BuscadorPresionaEnter(d)
    End Sub
    ''' <summary>
    ''' Any exception from the lookup or from a host handler is discarded.
    ''' </summary>
    Private Sub CambioCombo(sender As Object, e As EventArgs)
        Try
            If Not Recreando_ Then
                Dim item As DataItem = Items.GetItemFromControl(sender)
                RaiseEvent ComboChange(item)
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Entering an editor ticks its "Chk_" box, which through Marcar marks the item as an active
    ''' filter; items without a box are left alone.
    ''' </summary>
    Private Sub Entro(sender As Object, e As EventArgs)
        Try
            ' The box is searched by name across all pages, since each editor's name equals its
            ' item's Nombre.
            Dim a() As Windows.Forms.Control = TabControl1.Controls.Find("Chk_" & CType(sender, Windows.Forms.Control).Name, True)
            If a.Length > 0 Then
                chk = CType(a(0), Krypton.Toolkit.KryptonCheckBox)
                chk.Checked = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Forwards check-box and radio-button changes to the host with the item they belong to.
    ''' </summary>
    Private Sub HaceCheck(sender As Object, e As EventArgs)
        RaiseEvent HizoCheck(Items.GetItemFromControl(sender))
    End Sub
    Private Sub HizoHotKeyFiltro(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Paints each list entry as a solid swatch: indices 0 to 6 map to white, black, red, green,
    ''' blue, yellow and orange; any other index draws nothing.
    ''' </summary>
    Private Sub PintaItem(sender As Object, e As DrawItemEventArgs)

        Select Case e.Index
            Case 0
                e.Graphics.FillRectangle(Brushes.White, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            Case 1
                e.Graphics.FillRectangle(Brushes.Black, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            Case 2
                e.Graphics.FillRectangle(Brushes.Red, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            Case 3
                e.Graphics.FillRectangle(Brushes.Green, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            Case 4
                e.Graphics.FillRectangle(Brushes.Blue, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            Case 5
                e.Graphics.FillRectangle(Brushes.Yellow, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            Case 6
                e.Graphics.FillRectangle(Brushes.Orange, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        End Select
    End Sub
    ''' <summary>
    ''' Leaving an editor re-syncs its tick box with whether it holds text, so clearing a field
    ''' unticks it and typing leaves it ticked.
    ''' </summary>
    Private Sub Salgo(sender As Object, e As EventArgs)
        Try
            Dim a() As Windows.Forms.Control = TabControl1.Controls.Find("Chk_" & CType(sender, Windows.Forms.Control).Name, True)
            Dim d As DataItem = Items.GetItemFromControl(sender)
            If a.Length > 0 Then
                ' Setting Checked fires Marcar, which updates Marcado and clears the item's error
                ' if it becomes unticked.
                chk = CType(TabControl1.Controls.Find("Chk_" & CType(sender, Windows.Forms.Control).Name, True)(0), Krypton.Toolkit.KryptonCheckBox)
                chk.Checked = (d.ValString <> "")

            End If
            ' Raised even for items that have no tick box; exceptions from the lookup or the
            ' handler are discarded.
            RaiseEvent NecesitoRecargarEnLeave(d)
        Catch ex As Exception
        End Try



    End Sub

    ''' <summary>
    ''' Se realizan las validaciones de los Items.
    ''' </summary>
    ''' <param name="sender">El objeto sobre el que se dispara el Evento, tiene que ser un Control insertado en Items.</param>
    ''' <param name="e"></param>
    ''' <remarks>La validación debe personalizarse en el Formulario que Implemente el Panel de Filtros</remarks>
    Private Sub Validar(sender As Object, e As EventArgs)
        ' Unticked items are never checked here, so an error already set on one stays until Marcar
        ' clears it.
        If sender IsNot Nothing Then
            Dim item As DataItem = Items.GetItemFromControl(sender)
            If item.Marcado Then
                ' Text boxes only require a non-empty value.
                If item.TipoControl = TiposDeControl.eTextBox Or item.TipoControl = TiposDeControl.eTextBoxClave Then
                    If item.ValString = "" Then
                        SetError(item, "Falta ingresar valor")
                    Else
                        SetError(item, "")
                    End If

                End If
                ' The CUIT control does its own check; the empty string argument is passed as-is.
                If item.TipoControl = TiposDeControl.eCUIT Then
                    If Not CType(sender, CUIT).ValidaCuit("") Then
                        SetError(item, "CUIT inválido")
                    Else
                        SetError(item, "")
                    End If
                End If
                ' A search box is valid only if the control reports its entry as validated.
                If item.TipoControl = TiposDeControl.eBuscador Then
                    If Not CType(sender, BuscadorTextBox).EstaValidado Then
                        SetError(item, "Inválido")
                    Else
                        SetError(item, "")
                    End If
                End If
                ' The range check uses the first date items whose caption contains "Desde" and
                ' "Hasta" (case-sensitive here), which need not be diDesde and diHasta.
                If item.TipoControl = TiposDeControl.eFecha Then
                    'Controla la coherencia de los intervalos de fechas seleccionadas por el usuario
                    Dim desde As DataItem = Nothing, hasta As DataItem = Nothing
                    ' The loop stops as soon as both bounds are found.
                    For Each itm As DataItem In Me.Items
                        If itm.TipoControl = TiposDeControl.eFecha AndAlso itm.Etiqueta.Contains( _
                                "Desde" _
                                ) Then
                            desde = itm
                        End If
                        If itm.TipoControl = TiposDeControl.eFecha AndAlso itm.Etiqueta.Contains( _
                            "Hasta" _
                            ) Then
                            hasta = itm
                        End If
                        If desde IsNot Nothing AndAlso hasta IsNot Nothing Then Exit For
                    Next
                    ' Only when both bounds are ticked is the order compared; the message goes on
                    ' the date item being validated, whichever bound it is.
                    If desde IsNot Nothing AndAlso hasta IsNot Nothing AndAlso _
                        desde.Marcado AndAlso hasta.Marcado Then
                        If desde.ValDateTime > hasta.ValDateTime Then
                            'Error
                            SetError(item, "La fecha Desde es mayor que la fecha Hasta")
                        Else
                            'OK
                            SetError(item, "")
                        End If
                    End If
                End If

                ' Raised after the built-in checks so the host can override the message via
                ' SetError.
                RaiseEvent ValidarCampo(item)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the radio button's item Marcado equal to its Checked state.
    ''' </summary>
    Private Sub MarcarRadioButton(sender As Object, e As EventArgs)
        rdt = CType(sender, Krypton.Toolkit.KryptonRadioButton)
        Dim title As DataItem
        If NNString(rdt.Tag) = "Check" Then
            title = Items(rdt.Name.Substring(3))
        Else
            title = Items(rdt.Name)
        End If
        ' Radio buttons are created without a tag, so the control name is the item name;
        ' unchecking a radio button also clears its error.
        title.Marcado = rdt.Checked
        If Not title.Marcado Then
            SetError(title, "")
        End If
    End Sub
    ''' <summary>
    ''' Hiding and showing the first page forces its layout to be redrawn at the new size.
    ''' </summary>
    Private Sub FilterPanel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        TabPage1.Hide()
        TabPage1.Show()
    End Sub

    ''' <summary>
    ''' Manda marcar el DatiItem de las Fechas cuando se pulsan teclas que activan el filtro por rango de días
    ''' </summary>
    ''' <remarks>Hay dos objetos de la clase DataItem que se validan como marcados (Fechas) porque se pueden usar, como es el caso, 
    ''' para definir filtros por intervalos de Fechas</remarks>
    Private Sub MarcaFechas()
        ' Ticking goes through MarcarItem so Marcar runs and the items' Marcado flags follow the
        ' boxes.
        If HayFechas Then
            MarcarItem(diDesde)
            MarcarItem(diHasta)
        End If


    End Sub
    ''' <summary>
    ''' Nothing is queried while any item has an error; HayErrores has already shown the message and
    ''' focused the field.
    ''' </summary>
    Public Sub Filtrar()
        If Not HayErrores() Then
            RaiseEvent Consultar(Me.Filtros)

        End If
    End Sub

    ''' <summary>
    ''' Resets the filters a user can clear: items that are visible, nullable, editable and not
    ''' spacers; required and read-only items keep their values.
    ''' </summary>
    Public Sub Limpiar()
        Try
            For Each itm As DataItem In Items

                If Not (itm.TipoControl = TiposDeControl.eEspacioBlanco) And _
                                Not itm.Oculto And itm.AceptaNulos And Not itm.SoloLectura Then
                    ' Search boxes are cleared through their text rather than through Val.
                    If itm.TipoControl = TiposDeControl.eBuscador Then
                        CType(itm.Control, BuscadorTextBox).Texto = ""
                    Else
                        itm.Val = Nothing
                    End If
                    ' Unticking fires Marcar, so the item stops counting as a filter and its error
                    ' is cleared.
                    Tildar(itm, False)
                    ' Nullable check boxes return to Indeterminate, the state Filtros leaves out.
                    If itm.TipoControl = TiposDeControl.eCheckBox Then itm.Val = CheckState.Indeterminate
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Focuses the first item, in Items order, that has a control and is neither read-only nor
    ''' hidden.
    ''' </summary>
    Public Sub TomarFoco()
        For Each itm As DataItem In Items
            If itm.Control IsNot Nothing AndAlso (Not itm.SoloLectura And Not itm.Oculto) Then
                itm.Control.Focus()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enables or disables an item's editor together with its tick box.
    ''' </summary>
    Public Sub Habilitar(ByVal d As DataItem, Optional habilita As Boolean = True)
        If d IsNot Nothing AndAlso d.Control IsNot Nothing Then

            d.Control.Enabled = habilita
            ' The box is looked for among the editor's siblings, the generated grid of its page.
            Dim c As Krypton.Toolkit.KryptonCheckBox = TryCast(d.Control.Parent.Controls.Find("Chk_" & d.Nombre, True).FirstOrDefault, Krypton.Toolkit.KryptonCheckBox)
            If c IsNot Nothing Then
                c.Enabled = habilita
                ' Disabling also unticks the box, which through Marcar drops the item from the
                ' active filters.
                If Not habilita Then
                    c.Checked = False
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' True as soon as any item is ticked; unticked required items do not count.
    ''' </summary>
    Public Function HayMarcados() As Boolean
        For Each item As DataItem In Items
            If item.Marcado Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Validates every item with a control in Items order and stops at the first one with an error,
    ''' showing its caption and message and moving focus to it.
    ''' </summary>
    Public Function HayErrores() As Boolean
        For Each item As DataItem In Items
            If item.Control IsNot Nothing Then
                ' Runs the same checks as focus-out validation, including the host's ValidarCampo
                ' handler, so errors are fresh even for fields never visited.
                Validar(item.Control, New EventArgs)
                Dim e As String = ep.GetError(item.Control)
                If e <> "" Then
                    FrmBase.MsgBox("Campo " & item.Etiqueta & ": " & e, MsgBoxStyle.Exclamation, "Atención", "Validación", "", 0, False)
                    item.Control.Focus()
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sets an item's tick box and refreshes its Marcado flag; items without a "Chk_" box are
    ''' ignored.
    ''' </summary>
    Public Sub MarcarItem(d As DataItem, Optional IsChequed As Boolean = True)
        Dim c As Krypton.Toolkit.KryptonCheckBox
        If d IsNot Nothing Then
            c = TryCast(d.Control.Parent.Controls.Find("Chk_" & d.Nombre, True).FirstOrDefault, Krypton.Toolkit.KryptonCheckBox)
            If c IsNot Nothing Then
                c.Checked = IsChequed
                ' Called directly because CheckedChanged does not fire when the box already had
                ' this state, and Marcado must still be brought in line.
                Marcar(c, New EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for every tick box; maps the box back to its item and sets Marcado from it.
    ''' </summary>
    Public Sub Marcar(sender As Object, e As EventArgs)
        Dim Title As DataItem
        chk = CType(sender, Krypton.Toolkit.KryptonCheckBox)
        ' Generated caption boxes carry the tag "Check" and are named "Chk_" plus the item name,
        ' so dropping the first four characters gives the item key; check-box items use their own
        ' name.
        If NNString(chk.Tag) = "Check" Then
            Title = Items(chk.Name.Substring(4))
        Else
            Title = Items(chk.Name)
        End If

        ' A three-state box in Indeterminate still reports Checked, so the extra test keeps it
        ' unmarked.
        Title.Marcado = chk.Checked And (chk.CheckState <> CheckState.Indeterminate)
        If Not Title.Marcado Then
            SetError(Title, "")
        End If
        ' Forzar a que se muestre o se oculte aquel que corresponde al Check, según si este está Chequeado o no
        RaiseEvent HabilitoCampo(Title)
    End Sub

    ''' <summary>
    ''' Sets both the visible tick and the Marcado flag without depending on the change event.
    ''' </summary>
    Public Sub Tildar(d As DataItem, Optional tilde As Boolean = True)
        Dim c As Krypton.Toolkit.KryptonCheckBox
        ' Check-box items tick themselves; other items use their "Chk_" box, and items without one
        ' are left unchanged.
        If d.TipoControl <> TiposDeControl.eCheckBox Then
            c = TryCast(d.Control.Parent.Controls.Find("Chk_" & d.Nombre, True).FirstOrDefault, Krypton.Toolkit.KryptonCheckBox)
        Else
            c = DirectCast(d.Control, Krypton.Toolkit.KryptonCheckBox)
        End If
        If c IsNot Nothing Then
            c.Checked = tilde
            d.Marcado = tilde
        End If
    End Sub
    ''' <summary>
    ''' Renames an item's caption, preferring its tick box and falling back to its plain "Lbl_"
    ''' label.
    ''' </summary>
    Public Sub SetLabel(d As DataItem, txt As String)
        Dim lbl As Krypton.Toolkit.KryptonCheckBox, lbl2 As Krypton.Toolkit.KryptonLabel
        If d IsNot Nothing Then
            lbl = TryCast(d.Control.Parent.Controls.Find("Chk_" & d.Nombre, True).FirstOrDefault, Krypton.Toolkit.KryptonCheckBox)
            If lbl IsNot Nothing Then
                lbl.Text = txt
            Else
                lbl2 = TryCast(d.Control.Parent.Controls.Find("Lbl_" & d.Nombre, True).FirstOrDefault, Krypton.Toolkit.KryptonLabel)
                If lbl2 IsNot Nothing Then
                    lbl2.Text = txt
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Built-in defaults applied after controls are created: cleared values (search boxes
    ''' excepted), the current moment for dates and Indeterminate for nullable check boxes.
    ''' </summary>
    Private Sub SetearValoresPorDefecto()
        For Each Item As DataItem In Items
            If Item.TipoControl <> TiposDeControl.eBuscador Then Item.Val = Nothing
            If Item.TipoControl = TiposDeControl.eFecha Then Item.Val = Now()
            If Item.TipoControl = TiposDeControl.eCheckBox AndAlso Item.AceptaNulos = True Then Item.Val = CheckState.Indeterminate
            ' Raised last for each item so the host's default overrides the built-in one.
            RaiseEvent NecesitoValorPorDefecto(Item)
        Next
    End Sub
    ''' <summary>
    ''' Attaches the message to the item's control; an empty string removes it.
    ''' </summary>
    Public Sub SetError(d As DataItem, sError As String)
        ep.SetError(d.Control, sError)
    End Sub

    ''' <summary>
    ''' The helper property is passed ByRef, so Visual Basic writes any helper set by the handler
    ''' back into the search box.
    ''' </summary>
    Public Sub RecargarBuscadorHelper(i As DataItem)
        RaiseEvent NecesitoBuscadorHelper(i, CType(i.Control, BuscadorTextBox).BH)
    End Sub

    ''' <summary>
    ''' Rebuilds all pages and controls from Items; it must run after Items, Columnas, Titulo and
    ''' AutoScroll are set and before values are read or written, since each item's Control is
    ''' assigned here.
    ''' </summary>
    Public Sub ReCrearControles()
        Me.SuspendLayout()

        Dim cIG As IEnumerable(Of DataItem), u As DataItem

        Try

            ' Raised before any combo is created so none of the bindings below reach the host as
            ' ComboChange.
            Recreando_ = True
            'Preparar Items
            For Each u In Items
                ' Items without a group land on the page named after Titulo.
                If u.Grupo Is Nothing Then u.Grupo = Titulo_
            Next

            ' Existing pages and their controls are discarded; event handlers are attached afresh
            ' to the new controls.
            TabControl1.Pages.Clear()
            ' One page per distinct Grupo, in the order groups first appear in Items.
            For Each g In Items.GroupBy(Function(x) x.Grupo)
                cIG = Items.Where(Function(x) x.Grupo = g.Key)
                Dim tp As New Krypton.Navigator.KryptonPage With {.Text = g.Key}
                TabControl1.Pages.Add(tp)
                Dim tlp As New Windows.Forms.TableLayoutPanel With {.BackColor = Color.Transparent}

                tp.Controls.Add(tlp)
                tlp.Dock = DockStyle.Fill
                tlp.Visible = False
                tlp.Controls.Clear()
                tlp.ColumnStyles.Clear()
                tlp.RowStyles.Clear()
                If cIG.Count / Columnas = Int(cIG.Count / Columnas) Then
                    tlp.RowCount = NNInt32(Int((Items.Count / Columnas) + 1))
                Else
                    tlp.RowCount = NNInt32(Int((Items.Count / Columnas) + 2))
                End If

                ' Each item uses a caption column followed by an editor column.
                tlp.ColumnCount = Columnas * 2
                For cc = 1 To tlp.ColumnCount

                    ' Even columns (2, 4, ...) hold editors and share the width by percent, e.g.
                    ' 50% each with Columnas = 2; odd columns hold captions and size to their
                    ' content.
                    If cc / 2 = Int(cc / 2) Then
                        tlp.ColumnStyles.Add(New Windows.Forms.ColumnStyle(Windows.Forms.SizeType.Percent, CInt(100 / Columnas)))
                    Else
                        tlp.ColumnStyles.Add(New Windows.Forms.ColumnStyle(Windows.Forms.SizeType.AutoSize, CInt(100 / tlp.ColumnCount)))
                    End If
                Next
                tlp.SuspendLayout()
                ' col is the editor column; the caption always goes in col - 1.
                Dim row As Integer = 0, col As Integer = 1
                For Each DataItem As DataItem In cIG

                    If DataItem IsNot Nothing Then
                        ' Hidden, unlabeled, check-box, radio-button and spacer items get no
                        ' separate caption; check boxes and radio buttons show their caption as
                        ' their own text.
                        If Not DataItem.Oculto And DataItem.Etiqueta <> "" And _
                            DataItem.TipoControl <> TiposDeControl.eCheckBox And DataItem.TipoControl <> TiposDeControl.eRadioButton And _
                               DataItem.TipoControl <> TiposDeControl.eEspacioBlanco Then
                            ' Nullable items get a tick box as caption so the user can switch the
                            ' filter on and off; required items get a plain label.
                            If DataItem.AceptaNulos Then
                                chk = New Krypton.Toolkit.KryptonCheckBox With {
                                    .AutoSize = True,
                                    .Text = DataItem.Etiqueta
                                }
                                tlp.Controls.Add(chk, col - 1, row)
                                chk.Anchor = AnchorStyles.Left
                                chk.Name = "Chk_" & DataItem.Nombre
                                ' Marcar relies on this tag to strip the "Chk_" prefix from the
                                ' name.
                                chk.Tag = "Check"
                                chk.Enabled = Not DataItem.SoloLectura
                                AddHandler chk.CheckedChanged, AddressOf Marcar
                                chk.Margin = New Padding(0, 0, 0, 0)
                                chk.StateCommon.ShortText.Font = Font
                            Else
                                lbl = New Krypton.Toolkit.KryptonLabel With {
                                    .AutoSize = True,
                                    .Text = DataItem.Etiqueta
                                }
                                tlp.Controls.Add(lbl, col - 1, row)

                                lbl.Dock = DockStyle.Left
                                lbl.Name = "Lbl_" & DataItem.Nombre
                                lbl.Margin = New Padding(0, 0, 0, 0)
                                lbl.StateCommon.ShortText.Font = Font

                            End If

                        End If

                        ' Every editor is named after the item so GetItemFromControl and the
                        ' "Chk_"/"Lbl_" lookups can find it again.
                        Select Case DataItem.TipoControl

                            Case TiposDeControl.eTextBox, TiposDeControl.eTextBoxClave

                                txt = New Krypton.Toolkit.KryptonTextBox With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(txt, col, row)
                                txt.Dock = DockStyle.Fill
                                AddHandler txt.Validated, AddressOf Validar
                                txt.Margin = New Padding(0, 0, 30, 0)

                                txt.StateCommon.Content.Font = Font
                                txt.MinimumSize = New Size(50, 22)
                                txt.MaximumSize = New Size(500, 24)

                                txt.StateCommon.Border.DrawBorders = (CType(((((Krypton.Toolkit.PaletteDrawBorders.Left Or Krypton.Toolkit.PaletteDrawBorders.Top) _
                                            Or Krypton.Toolkit.PaletteDrawBorders.Right) _
                                            Or Krypton.Toolkit.PaletteDrawBorders.Bottom)),
                                         Krypton.Toolkit.PaletteDrawBorders))
                                txt.StateCommon.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
                                txt.StateCommon.Border.Rounding = 4
                                txt.StateCommon.Border.Width = 1

                                txt.AlwaysActive = False
                                txt.StateActive.Border.Color1 = Color.DarkOrange

                                txt.StateActive.Border.DrawBorders = (CType(((((Krypton.Toolkit.PaletteDrawBorders.Left Or Krypton.Toolkit.PaletteDrawBorders.Top) _
                       Or Krypton.Toolkit.PaletteDrawBorders.Right) _
                       Or Krypton.Toolkit.PaletteDrawBorders.Bottom)),
                    Krypton.Toolkit.PaletteDrawBorders))

                                DataItem.Control = txt

                                ' The password variant differs only by masking its characters.
                                If DataItem.TipoControl = TiposDeControl.eTextBoxClave Then txt.PasswordChar = "*"c
                                ' A zero maximum length leaves the text box unlimited.
                                If DataItem.LargoMaximo > 0 Then
                                    txt.MaxLength = DataItem.LargoMaximo
                                Else
                                    txt.MaxLength = 0
                                End If

                                txt.Visible = Not DataItem.Oculto
                                txt.Enabled = Not DataItem.SoloLectura
                                txt.MinimumSize = New Size(80, 20)

                                AddHandler txt.Enter, AddressOf Entro
                                AddHandler txt.Leave, AddressOf Salgo
                                AddHandler txt.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eBuscador

                                bus = New BuscadorTextBox With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(bus, col, row)
                                bus.Dock = DockStyle.Fill
                                DataItem.Control = bus
                                bus.Margin = New Padding(0, 0, 30, 0)

                                bus.MinimumSize = New Size(50, 22)
                                bus.MaximumSize = New Size(500, 24)

                                AddHandler bus.Validar, AddressOf Validar

                                ' The helper is requested before the box receives its other
                                ' settings.
                                RaiseEvent NecesitoBuscadorHelper(DataItem, CType(bus, BuscadorTextBox).BH)

                                bus.PH = PH
                                bus.ColorFondo = Color.FromArgb(255, 230, 200)
                                bus.MuestraBoton = False
                                bus.Visible = Not DataItem.Oculto

                                AddHandler bus.Enter, AddressOf Entro
                                AddHandler bus.Leave, AddressOf Salgo
                                AddHandler bus.PresionoEnter, AddressOf BuscadorPresionoEnter
                                AddHandler bus.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eComboBox

                                cbo = New Krypton.Toolkit.KryptonComboBox With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(cbo, col, row)
                                DataItem.Control = cbo
                                cbo.Margin = New Padding(0, 0, 30, 0)
                                cbo.Visible = Not DataItem.Oculto
                                cbo.Enabled = Not DataItem.SoloLectura
                                cbo.DropDownStyle = ComboBoxStyle.DropDownList
                                cbo.Dock = DockStyle.Fill
                                cbo.StateCommon.ComboBox.Content.Font = Font
                                cbo.StateCommon.Item.Content.ShortText.Font = Font
                                cbo.MinimumSize = New Size(50, 22)
                                cbo.MaximumSize = New Size(500, 24)

                                cbo.StateCommon.ComboBox.Border.DrawBorders = (CType(((((Krypton.Toolkit.PaletteDrawBorders.Left Or Krypton.Toolkit.PaletteDrawBorders.Top) _
                          Or Krypton.Toolkit.PaletteDrawBorders.Right) _
                          Or Krypton.Toolkit.PaletteDrawBorders.Bottom)),
                       Krypton.Toolkit.PaletteDrawBorders))
                                cbo.StateCommon.ComboBox.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
                                cbo.StateCommon.ComboBox.Border.Rounding = 4
                                cbo.StateCommon.ComboBox.Border.Width = 1

                                cbo.AlwaysActive = False
                                cbo.StateActive.ComboBox.Border.Color1 = Color.DarkOrange

                                cbo.StateActive.ComboBox.Border.DrawBorders = (CType(((((Krypton.Toolkit.PaletteDrawBorders.Left Or Krypton.Toolkit.PaletteDrawBorders.Top) _
                    Or Krypton.Toolkit.PaletteDrawBorders.Right) _
                    Or Krypton.Toolkit.PaletteDrawBorders.Bottom)),
                 Krypton.Toolkit.PaletteDrawBorders))

                                ' The host must fill the list here; everything after this works on
                                ' what the handler left in the combo.
                                RaiseEvent NecesitoComboBox(DataItem, cbo)

                                ' A bound DataTable is replaced by a copy sorted on DisplayMember;
                                ' the row check matters because CopyToDataTable fails on an empty
                                ' row set.
                                Dim dtb As System.Data.DataTable = TryCast(cbo.DataSource, System.Data.DataTable)
                                If dtb IsNot Nothing Then
                                    If dtb.Rows.Count > 0 Then
                                        cbo.DataSource = dtb.Select("", cbo.DisplayMember).CopyToDataTable
                                    End If
                                Else
                                    ' Unbound lists are sorted by the combo itself.
                                    If cbo.DataSource Is Nothing Then
                                        cbo.Sorted = True
                                    End If
                                End If
                                ' Seteadores de ancho de las list de los Combos
                                Dim ancho As Integer = 0
                                ' The drop-down is widened to fit the longest entry: its length in
                                ' characters times the font size in points, e.g. 20 characters at
                                ' 9 points gives 180 pixels.
                                For Each i In cbo.Items
                                    Dim dName As String = ""
                                    If TypeOf i Is System.Data.DataRowView Then
                                        dName = DirectCast(i, DataRowView).Item(cbo.DisplayMember).ToString
                                    Else
                                        dName = i.ToString
                                    End If
                                    If dName.Length > ancho Then ancho = dName.Length
                                Next
                                If ancho > 0 Then cbo.DropDownWidth = ancho * CInt(cbo.Font.SizeInPoints)

                                AddHandler cbo.Enter, AddressOf Entro
                                AddHandler cbo.Leave, AddressOf Salgo
                                AddHandler cbo.Validated, AddressOf Validar
                                AddHandler cbo.SelectedValueChanged, AddressOf CambioCombo
                                AddHandler cbo.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eColorCombo

                                bco = New Krypton.Toolkit.KryptonColorButton With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(bco, col, row)
                                DataItem.Control = bco
                                bco.Margin = New Padding(0, 0, 30, 0)
                                bco.Visible = Not DataItem.Oculto
                                bco.StateCommon.Content.ShortText.Font = Font
                                AddHandler bco.Enter, AddressOf Entro
                                AddHandler bco.Leave, AddressOf Salgo
                                AddHandler bco.Validated, AddressOf Validar
                                bco.Dock = DockStyle.Fill
                            Case TiposDeControl.eFecha
                                fec = New FastDatePicker With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(fec, col, row)
                                fec.Dock = DockStyle.Fill
                                fec.Margin = New Padding(0, 0, 30, 0)
                                AddHandler fec.Validated, AddressOf Validar
                                DataItem.Control = fec
                                fec.Visible = Not DataItem.Oculto
                                fec.Enabled = Not DataItem.SoloLectura
                                fec.MinimumSize = New Size(80, 22)
                                fec.MaximumSize = New Size(120, 24)
                                If Not String.IsNullOrEmpty(DataItem.Formato) Then
                                    fec.Format = DateTimePickerFormat.Custom
                                    fec.CustomFormat = DataItem.Formato
                                End If
                                ' The first date captions containing DESDE and HASTA, in any case,
                                ' become the range bounds used by the date buttons.
                                If diDesde Is Nothing AndAlso DataItem.Etiqueta.ToUpper.Contains("DESDE") Then diDesde = DataItem
                                If diHasta Is Nothing AndAlso DataItem.Etiqueta.ToUpper.Contains("HASTA") Then diHasta = DataItem
                                AddHandler fec.KeyPress, AddressOf PresionoTeclas


                            Case TiposDeControl.eHora
                                hor = New Windows.Forms.DateTimePicker With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(hor, col, row)
                                hor.Dock = DockStyle.Fill
                                hor.Margin = New Padding(0, 0, 30, 0)
                                hor.Format = DateTimePickerFormat.Custom
                                hor.CustomFormat = "HH:mm"
                                AddHandler hor.Validated, AddressOf Validar
                                DataItem.Control = hor
                                hor.Visible = Not DataItem.Oculto
                                hor.MinDate = NNDateTime(DBNull.Value)
                                hor.MinimumSize = New Size(80, 22)
                                hor.MaximumSize = New Size(120, 24)

                            ' Check-box items span both columns of their slot, with the caption as
                            ' their own text.
                            Case TiposDeControl.eCheckBox

                                chk = New Krypton.Toolkit.KryptonCheckBox With {.Name = DataItem.Nombre, .Text = DataItem.Etiqueta}
                                tlp.Controls.Add(chk, col - 1, row)
                                tlp.SetColumnSpan(chk, 2)

                                chk.Dock = DockStyle.Fill
                                chk.Margin = New Padding(0, 0, 30, 0)
                                DataItem.Control = chk
                                chk.Visible = Not DataItem.Oculto
                                chk.Enabled = True
                                ' Nullable check boxes get a third state so "no filter" can be
                                ' shown as Indeterminate.
                                chk.ThreeState = DataItem.AceptaNulos
                                chk.StateCommon.ShortText.Font = Font
                                AddHandler chk.CheckedChanged, AddressOf Marcar
                                AddHandler chk.CheckedChanged, AddressOf HaceCheck
                                AddHandler chk.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eNumerico

                                num = New NumericTextBox With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(num, col, row)
                                num.Dock = DockStyle.Fill
                                AddHandler num.Validar, AddressOf Validar
                                num.Margin = New Padding(0, 0, 30, 0)
                                DataItem.Control = num
                                num.MinimumSize = New Size(50, 22)
                                num.MaximumSize = New Size(120, 24)
                                num.Visible = Not DataItem.Oculto
                                AddHandler num.Enter, AddressOf Entro
                                AddHandler num.Leave, AddressOf Salgo
                                AddHandler num.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eNumeroCompro

                                Nro = New NroCompro With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(Nro, col, row)
                                Nro.Dock = DockStyle.Fill
                                AddHandler Nro.Validated, AddressOf Validar
                                Nro.Margin = New Padding(0, 0, 30, 0)
                                DataItem.Control = Nro
                                Nro.SoloLectura = DataItem.SoloLectura
                                Nro.MinimumSize = New Size(80, 22)
                                Nro.MaximumSize = New Size(500, 24)

                                Nro.Visible = Not DataItem.Oculto
                                AddHandler Nro.Enter, AddressOf Entro
                                AddHandler Nro.Leave, AddressOf Salgo
                                AddHandler Nro.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eAnos
                                Ano = New CboAno With {.Name = DataItem.Nombre}
                                Ano.cbo.Name = DataItem.Nombre
                                Ano.MinimumSize = New Size(50, 22)
                                Ano.MaximumSize = New Size(500, 24)

                                tlp.Controls.Add(Ano, col, row)
                                Ano.Name = DataItem.Nombre

                                tlp.Controls.Add(Ano, col, row)
                                Ano.Dock = DockStyle.Fill
                                Ano.Margin = New Padding(0, 0, 30, 0)
                                AddHandler Ano.cbo.SelectedValueChanged, AddressOf CambioCombo
                                DataItem.Control = Ano
                                Ano.Visible = Not DataItem.Oculto

                            Case TiposDeControl.eMeses
                                Mes = New CboMeses With {.Name = DataItem.Nombre}
                                Mes.cbo.Name = DataItem.Nombre
                                tlp.Controls.Add(Mes, col, row)
                                Mes.Dock = DockStyle.Fill
                                Mes.Margin = New Padding(0, 0, 30, 0)
                                Mes.MinimumSize = New Size(50, 22)
                                Mes.MaximumSize = New Size(500, 24)

                                AddHandler Mes.cbo.SelectedValueChanged, AddressOf CambioCombo
                                DataItem.Control = Mes
                                Mes.Visible = Not DataItem.Oculto
                            Case TiposDeControl.eCUIT
                                CUI = New CUIT With {.Name = DataItem.Nombre}
                                tlp.Controls.Add(CUI, col, row)
                                CUI.Dock = DockStyle.Fill
                                CUI.Margin = New Padding(0, 0, 30, 0)
                                CUI.MinimumSize = New Size(50, 22)
                                CUI.MaximumSize = New Size(500, 24)

                                AddHandler CUI.Validar, AddressOf Validar
                                DataItem.Control = CUI
                                CUI.Visible = Not DataItem.Oculto
                                AddHandler CUI.Enter, AddressOf Entro
                                AddHandler CUI.Leave, AddressOf Salgo
                                AddHandler CUI.KeyPress, AddressOf PresionoTeclas

                            Case TiposDeControl.eRadioButton

                                ' Unlike the other editors, radio buttons sit in the editor column
                                ' and leave the caption column empty.
                                Dim rdt As New Krypton.Toolkit.KryptonRadioButton With {.Name = DataItem.Nombre, .Text = DataItem.Etiqueta}
                                tlp.Controls.Add(rdt, col, row)

                                rdt.Dock = DockStyle.Fill
                                rdt.Margin = New Padding(0, 0, 30, 0)
                                DataItem.Control = rdt
                                rdt.Enabled = True
                                rdt.Visible = Not DataItem.Oculto
                                rdt.StateCommon.ShortText.Font = Font
                                AddHandler rdt.CheckedChanged, AddressOf HaceCheck
                                AddHandler rdt.CheckedChanged, AddressOf MarcarRadioButton

                        End Select

                        ' Spacer items have no control but still use up a slot in the grid.
                        If DataItem.Control IsNot Nothing Then
                            DataItem.Control.Font = Font
                            ' A positive ColSpan lets the editor stretch over the following
                            ' columns.
                            If DataItem.ColSpan > 0 Then tlp.SetColumnSpan(DataItem.Control, DataItem.ColSpan)
                        End If

                        ' One 25-pixel row style is added per item rather than per grid row.
                        tlp.RowStyles.Add(New Windows.Forms.RowStyle(Windows.Forms.SizeType.Absolute, 25))
                        ' After the last editor column the next item wraps; with Columnas = 2, col
                        ' goes 1, 3, then back to 1 on the next row.
                        If col < tlp.ColumnCount - 1 Then
                            col = col + 2
                        Else
                            col = 1
                            row = row + 1
                        End If
                    End If
                Next
                tlp.ResumeLayout()
                ' A Padding value starts at all zeros, so setting All gives a 10-pixel margin on
                ' every side.
                Dim PaddingItem As Padding = Nothing
                PaddingItem.All = 10
                tlp.Padding = PaddingItem
                tlp.Visible = True
                ' Copies the value stored by the overridden AutoScroll property.
                tlp.AutoScroll = Me.AutoScroll
                If Me.AutoSize = True Then
                    'Esto se tiene que hacer una vez armadas las grillas
                    Me.Height = 0
                    ' The height is 25 per row, up to the row styles added, e.g. 4 rows give 100
                    ' pixels. It is set again for every tab, so the last tab built decides it.
                    For i As Integer = 0 To Math.Min(tlp.RowCount, tlp.RowStyles.Count) - 1
                        Me.Height += tlp.RowStyles(i).Height
                    Next
                End If
            Next
            'Seteo de Valores por defecto de Filtros
            SetearValoresPorDefecto()
        Catch ex As Exception
        Finally
            Me.ResumeLayout()

            ' The Finally block runs even when the build threw, so layout resumes, the date
            ' buttons reflect HayFechas and the flag is reset.
            MostrarBotonFechas(HayFechas)
            ' From here on combo changes reach the host as ComboChange.
            Recreando_ = False
        End Try
    End Sub

    ''' <summary>
    ''' Label items also lose their caption text. Other kinds hide their "Lbl_" label or "Chk_" box,
    ''' if any, together with the control.
    ''' </summary>
    Public Sub Ocultar(item As DataItem, Optional oculto As Boolean = True)
        ' Spacer items have no control, so they are skipped.
        If item.TipoControl <> TiposDeControl.eEspacioBlanco Then

            If item.TipoControl = TiposDeControl.eCheckBox Then
                item.Control.Visible = Not oculto
            ElseIf item.TipoControl = TiposDeControl.eLabel Then
                item.Control.Visible = Not oculto
                item.Etiqueta = ""
            Else
                ' A caption is looked up first as a plain label, then as a tick box, among the
                ' editor's siblings.
                Dim cap As Windows.Forms.Control = item.Control.Parent.Controls.Find("Lbl_" & item.Nombre, True).FirstOrDefault
                If cap Is Nothing Then cap = item.Control.Parent.Controls.Find("Chk_" & item.Nombre, True).FirstOrDefault
                If cap IsNot Nothing Then cap.Visible = Not oculto
                item.Control.Visible = Not oculto
            End If

        End If

    End Sub

    ''' <summary>
    ''' Page captions are the group names, so the host learns which group is now showing.
    ''' </summary>
    Private Sub TabControl1_SelectedPageChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedPageChanged
        If TabControl1.SelectedPage IsNot Nothing Then
            RaiseEvent CambioSolapa(TabControl1.SelectedPage.Text)
        End If
    End Sub

    Private Sub FilterPanel_ImeModeChanged(sender As Object, e As EventArgs) Handles Me.ImeModeChanged

    End Sub
End Class
End Namespace

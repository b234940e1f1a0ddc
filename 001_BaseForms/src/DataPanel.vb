' Builds an editing panel at run time from a list of DataItem descriptions: ReCrearControles
' groups the items into navigator pages, lays each group out in a TableLayoutPanel of
' label/control column pairs and creates one typed input control per item. The panel fills those
' controls from a grid row or DataRow through EnlazarDatos, switches them between read-only and
' editable through the Estado property, validates them into one shared ErrorProvider and collects
' values back through ObtenerValores and Filtros. Control events are mapped back to their DataItem
' with items.GetItemFromControl and re-raised as panel events, several of them with ByRef
' arguments through which the host supplies helpers, combo contents or parameters. Items must be
' added before ReCrearControles runs, because controls, labels and handlers exist only after it.
Imports Comunes.FuncionesComunes

Namespace BaseForms
Public Class DataPanel

    ''' <summary>
    ''' Every event below carries the DataItem found from the sending control, so the host form can
    ''' add behavior the panel does not know, such as lookups, defaults and extra validation.
    ''' </summary>
    Public Event ValidarCampo(d As DataItem)
    ''' <summary>
    ''' bh is ByRef so a handler can supply the search helper; ConfigurarTextBoxBuscador reads its
    ''' UseCaseABM right after raising this event.
    ''' </summary>
    Public Event NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper)
    Public Event NecesitoValorPorDefecto(ByVal d As DataItem)
    Public Event BuscadorPresionaEnter(ByVal d As DataItem)
    ''' <summary>
    ''' param is ByRef: whatever string a handler leaves in it becomes the search box Params, and it
    ''' stays empty when no handler sets it.
    ''' </summary>
    Public Event BuscadorPresionaBoton(ByVal d As DataItem, ByRef param As String)
    Public Event BuscadorVuelveDelABM(ByVal d As DataItem, ByVal pk As String)
    Public Event MeliPresionaEnter(d As DataItem)
    Public Event MeliPresionaBoton(d As DataItem)
    ''' <summary>
    ''' Raised while a combo is being built, before its items are sorted and measured, so a handler
    ''' fills DataSource or Items here.
    ''' </summary>
    Public Event NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox)
    Public Event NecesitoRecargarEnLeave(ByVal DataItem As DataItem)
    Public Event ComboChange(d As DataItem)
    Public Event EnlazaDato(d As DataItem)
    Public Event HizoCheck(d As DataItem)
    Public Event BuscadorCierra(d As DataItem)
    Public Event ApretaTecla(d As DataItem, e As System.Windows.Forms.KeyPressEventArgs)

    ''' <summary>
    ''' Handed to every BuscadorTextBox and TextBoxMemo the panel creates, so it must be set before
    ''' ReCrearControles.
    ''' </summary>
    Public PH As Comunes.IParametrosHelper
    ''' <summary>
    ''' Item descriptions in display order; this order decides page order, cell placement and which
    ''' control TomarFoco picks.
    ''' </summary>
    Public items As DataItems
    ''' <summary>
    ''' Number of label/control pairs per table row; each pair takes two TableLayoutPanel columns.
    ''' </summary>
    Public columnas As Integer
    ''' <summary>
    ''' Passed to each search box as AbreForm when it is created, so it must be assigned before
    ''' ReCrearControles.
    ''' </summary>
    Public abreForm As BuscadorTextBox.ClickBoton
    Public alturaAutomatica As Boolean = False ' Si se pasa en True es el Form quien maneja la altura
    ''' <summary>
    ''' When set, ReCrearControles applies it to the panel and derives from it the row height used
    ''' for automatic sizing.
    ''' </summary>
    Public fuente As Font

    Private estado_ As EstadosPanel
    Private paleta_ As Krypton.Toolkit.IPaletteBack
    ''' <summary>
    ''' Last grid row bound in consult mode; HaceEditable(False) and the switch to eEditable rebind
    ''' from it.
    ''' </summary>
    Private ultimaLinea As DataGridViewRow

    ''' <summary>
    ''' Kept here instead of on the panel itself and copied to each page's TableLayoutPanel in
    ''' ReCrearControles.
    ''' </summary>
    Private autoScroll_ As Boolean = False
    ''' <summary>
    ''' Row and column counts of the most recently built group table; with several groups they
    ''' describe only the last one.
    ''' </summary>
    Private tlpRows_ As Integer
    Private tlpColumns_ As Integer
    Private ReadOnly minWidth As Integer = 80
    ''' <summary>
    ''' Row height for automatic panel height; replaced by font height plus 5 when fuente is set,
    ''' e.g. a 15 px font gives 20.
    ''' </summary>
    Private minHeight As Integer = 22
    ''' <summary>
    ''' Backing dictionary reused by Filtros on every read.
    ''' </summary>
    Private cp_ As Dictionary(Of String, Object)

    ''' <summary>
    ''' Scratch references shared by the Configurar methods and HaceEditable. ReCrearControles reads
    ''' lbl right after ConfigurarLabel or ConfigurarSubTitulo, so those calls must stay immediately
    ''' before the Controls.Add that places lbl.
    ''' </summary>
    Dim lbl As Krypton.Toolkit.KryptonLabel
    Dim txt As Krypton.Toolkit.KryptonTextBox
    Dim txtMemo As BaseForms.TextBoxMemo
    Dim dp As BaseForms.FastDatePicker
    Dim hora As System.Windows.Forms.DateTimePicker
    Dim chk As Krypton.Toolkit.KryptonCheckBox
    Dim bus As BaseForms.BuscadorTextBox
    Dim txtNum As BaseForms.NumericTextBox
    Dim txtNum2 As BaseForms.NumericTextBox2
    Dim ano As BaseForms.CboAno
    Dim mes As BaseForms.CboMeses
    Dim cbo As Krypton.Toolkit.KryptonComboBox
    Dim rdb As Krypton.Toolkit.KryptonRadioButton
    Dim nroCompro As BaseForms.NroCompro
    Dim nroCuenta As BaseForms.NroCuenta
    Dim cuit As BaseForms.CUIT
    Dim f As FrmWaiting

    ''' <summary>
    ''' Single error provider for all controls; an empty message clears a control's mark, and
    ''' HayErrores, GetError and TieneError read back what Validar or SetError stored.
    ''' </summary>
    Private ReadOnly ep As System.Windows.Forms.ErrorProvider

    ''' <summary>
    ''' Depth-first search: returns parent when it has focus, otherwise the first focused descendant
    ''' in Controls order, or Nothing.
    ''' </summary>
    Private Function FindFocusedControl(parent As Control) As Control
        If parent.Focused Then
            Return parent
        End If

        For Each child As Control In parent.Controls
            Dim focused As Control = FindFocusedControl(child)
            If focused IsNot Nothing Then
                Return focused
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Walks up the Parent chain and matches the exact runtime type only; a subclass of parentType
    ''' is not matched.
    ''' </summary>
    Private Function GetParentOfType(child As Control, parentType As Type) As Control
        Dim parent As Control = child.Parent
        While parent IsNot Nothing
            If parent.GetType() Is parentType Then
                Return parent
            End If

            parent = parent.Parent
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Turns Enter into Tab so Enter moves to the next field; the key still goes on to the base
    ''' handling afterwards, and ApretoTecla also marks Enter as handled in KeyPress.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Dim kp = CType(msg.WParam.ToInt32(), Keys)
        ' ModifierKeys is compared for equality, so only Ctrl alone keeps Enter as Enter;
        ' Ctrl+Shift+Enter is still converted to Tab.
        If msg.Msg = 256 And kp = Keys.Enter And Not (System.Windows.Forms.Control.ModifierKeys = Keys.Control) Then ' recojemos la informacion de la tecla que se oprimio
            SendKeys.Send("{TAB}")
        End If
        ' NOTE: Opting to just let the base class handle everything
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#Region "Propiedades"

    ''' <summary>
    ''' Overridden to keep the flag locally without changing the panel's own scrolling;
    ''' ReCrearControles applies it to each generated table.
    ''' </summary>
    Public Overrides Property AutoScroll As Boolean
        Get
            Return autoScroll_
        End Get
        Set(value As Boolean)
            autoScroll_ = value
        End Set
    End Property
    ''' <summary>
    ''' The navigator holding one page per group; ReCrearControles clears and refills its pages.
    ''' </summary>
    Public ReadOnly Property Nav As Krypton.Docking.KryptonDockableNavigator
        Get
            Return nav_
        End Get
    End Property
    ''' <summary>
    ''' Builds name/value pairs for items with Marcado set, using each item's key value through
    ''' itm(True). The same dictionary instance is cleared and refilled on every read, so a
    ''' reference returned earlier changes too; two marked items with the same Nombre make Add
    ''' throw.
    ''' </summary>
    Public ReadOnly Property Filtros As Dictionary(Of String, Object)
        Get
            If cp_ Is Nothing Then
                cp_ = New Dictionary(Of String, Object)
            Else
                cp_.Clear()
            End If

            For Each itm As DataItem In items
                If itm.Marcado Then
                    cp_.Add(itm.Nombre, itm(True))
                End If
            Next

            Return cp_
        End Get
    End Property
    Public Property GrillaEnlazada As Grilla
        Get
            Return GrillaEnlazada_
        End Get
        Set(value As Grilla)
            GrillaEnlazada_ = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the first page's text, so at least one page must exist; ReCrearControles
    ''' also uses it as the default group name.
    ''' </summary>
    Public Property Caption As String
        Get
            Return Me.Nav.Pages(0).Text
        End Get
        Set(ByVal value As String)
            Me.Nav.Pages(0).Text = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the state reconfigures the controls: consult locks them, editable unlocks them, and
    ''' adding first loads defaults and then unlocks them.
    ''' </summary>
    Public Property Estado As EstadosPanel
        Get
            Return estado_
        End Get
        Set(ByVal value As EstadosPanel)
            Select Case value
                Case EstadosPanel.eConsulta
                    HaceEditable(False)
                Case EstadosPanel.eEditable
                    HaceEditable(True)
                Case EstadosPanel.eAgregando
                    SetearValoresPorDefecto()
                    HaceEditable(True)
            End Select
            ' estado_ is stored only after the Select, so HaceEditable and SetearValoresPorDefecto
            ' still see the previous state while they run.
            estado_ = value
            ' With manual search binding, entering edit mode rebinds the last grid row; in
            ' eEditable, EnlazarDatos then assigns the search boxes from the row directly instead
            ' of raising EnlazaDato.
            If Estado = EstadosPanel.eEditable And conEnlaceManualDeBuscadores Then
                EnlazarDatos(ultimaLinea)
            End If
        End Set
    End Property
    Public Property Paleta As Krypton.Toolkit.IPaletteBack
        Get
            Return paleta_
        End Get
        Set(ByVal value As Krypton.Toolkit.IPaletteBack)
            paleta_ = value
        End Set
    End Property
    ''' <summary>
    ''' Panel mode makes ReCrearControles start the automatic height at 10 instead of 30.
    ''' </summary>
    Public Property TipoCabecera As Krypton.Navigator.NavigatorMode
        Get
            Return Nav.NavigatorMode
        End Get
        Set(value As Krypton.Navigator.NavigatorMode)
            Nav.NavigatorMode = value
        End Set
    End Property
    ''' <summary>
    ''' Row count computed for the last group built by ReCrearControles.
    ''' </summary>
    Public ReadOnly Property Filas As Integer
        Get
            Return Me.tlpRows_
        End Get
    End Property
#End Region

    ''' <summary>
    ''' When True, search-box items are not filled from the row in consult mode; EnlazaDato is
    ''' raised so the host loads them.
    ''' </summary>
    Public conEnlaceManualDeBuscadores As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' Double-buffered custom painting reduces flicker while many child controls are created.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
        UpdateStyles()

        items = New DataItems
        ' BlinkIfDifferentError blinks only when a control's error text changes, so re-validating
        ' the same error stays quiet.
        ep = New System.Windows.Forms.ErrorProvider With {
             .BlinkRate = 200,
             .BlinkStyle = ErrorBlinkStyle.BlinkIfDifferentError
           }
        ' Runs the Estado setter while there are no items: HaceEditable loops over nothing and
        ' rebinding the still empty last row does nothing.
        Estado = EstadosPanel.eConsulta
        columnas = 1
    End Sub

#Region "Eventos"

    Private Sub BuscadorPresionoEnter(sender As Object, e As EventArgs)
        Dim itm As DataItem = items.GetItemFromControl(sender)
        RaiseEvent BuscadorPresionaEnter(itm)
    End Sub
    ''' <summary>
    ''' Raises the event with an empty parameter string and copies the handler's result into the
    ''' search box's Params.
    ''' </summary>
    Private Sub BuscadorPresionoBoton(sender As Object, e As EventArgs)
        Dim itm As DataItem = items.GetItemFromControl(sender)
        Dim param As String = ""
        RaiseEvent BuscadorPresionaBoton(itm, param)
        DirectCast(itm.Control, BaseForms.BuscadorTextBox).Params = param
    End Sub
    Private Sub BuscadorVolvioDelABM(sender As BaseForms.BuscadorTextBox, pk As String)
        Dim itm As DataItem = items.GetItemFromControl(sender)
        RaiseEvent BuscadorVuelveDelABM(itm, pk)
    End Sub
    Private Sub MeliPresionoEnter(sender As Object, e As EventArgs)
        Dim itm As DataItem = items.GetItemFromControl(sender)
        RaiseEvent MeliPresionaEnter(itm)
    End Sub
    Private Sub MeliPresionoBoton(sender As Object, e As EventArgs)
        Dim itm As DataItem = items.GetItemFromControl(sender)
        RaiseEvent MeliPresionaBoton(itm)
    End Sub
    ''' <summary>
    ''' Handlers see the key first; Enter is then marked handled so the text box does not process
    ''' it, while ProcessCmdKey has already turned it into Tab.
    ''' </summary>
    Private Sub ApretoTecla(sender As Object, e As KeyPressEventArgs)
        Dim itm As DataItem = items.GetItemFromControl(sender)
        RaiseEvent ApretaTecla(itm, e)
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Handler for the Validated or Validar event of every input control. It does nothing in
    ''' consult mode and ignores controls that are not registered items. Each type check sets or
    ''' clears the error text of its item; ValidarCampo is raised last, so a host handler can
    ''' override the result through SetError.
    ''' </summary>
    Private Sub Validar(sender As Object, e As EventArgs)
        If Estado <> EstadosPanel.eConsulta Then
            Dim itm As DataItem = items.GetItemFromControl(sender)
            If itm IsNot Nothing Then
                If (itm.TipoControl = TiposDeControl.eTextBox Or itm.TipoControl = TiposDeControl.eTextBoxMemo Or itm.TipoControl = TiposDeControl.eTextBoxClave) Then
                    ' Text boxes: a required item fails when its trimmed text is empty, e.g. three
                    ' spaces give Requerido.
                    If Not itm.AceptaNulos And String.IsNullOrEmpty(itm.ValString.Trim) Then
                        SetError(itm, "Requerido")
                    Else
                        SetError(itm, "")
                    End If
                End If
                If itm.TipoControl = TiposDeControl.eCUIT Then
                    ' The CUIT and account-number checks are delegated to the control itself.
                    If Not DirectCast(sender, BaseForms.CUIT).ValidaCuit("") Then
                        SetError(itm, "CUIT Incorrecto")
                    Else
                        SetError(itm, "")
                    End If
                End If
                If itm.TipoControl = TiposDeControl.eNroCuenta Then
                    If Not DirectCast(sender, BaseForms.NroCuenta).ValidarNroCuenta("") Then
                        SetError(itm, "Nro. Cuenta")
                    Else
                        SetError(itm, "")
                    End If
                End If
                If itm.TipoControl = TiposDeControl.eComboBox Then
                    ' A combo counts as empty only when nothing is selected.
                    If DirectCast(sender, Krypton.Toolkit.KryptonComboBox).SelectedIndex = -1 And Not itm.AceptaNulos Then
                        SetError(itm, "Requerido")
                    Else
                        SetError(itm, "")
                    End If
                End If
                ' Search boxes are checked only when the item is not hidden and has Valida set;
                ' the control reports whether its text resolved.
                If itm.TipoControl = TiposDeControl.eBuscador AndAlso Not itm.Oculto AndAlso itm.Valida Then
                    If Not DirectCast(sender, BaseForms.BuscadorTextBox).EstaValidado Then
                        SetError(itm, "Dato Incorrecto")
                    Else
                        SetError(itm, "")
                    End If
                End If

                RaiseEvent ValidarCampo(itm)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fires through the WithEvents field. Only in consult mode is a new grid selection remembered
    ''' and shown; while editing, the panel keeps the values being typed.
    ''' </summary>
    Private Sub GrillaEnlazada__CambioFilaSeleccionada(r As DataGridViewRow) Handles GrillaEnlazada_.CambioFilaSeleccionada
        If Estado = EstadosPanel.eConsulta Then
            Me.ultimaLinea = r
            EnlazarDatos(r)
        End If
    End Sub
    ''' <summary>
    ''' Exceptions from the lookup or from host handlers are swallowed, so a failing handler does
    ''' not interrupt focus changes; the next three handlers do the same.
    ''' </summary>
    Private Sub Salgo(sender As Object, e As EventArgs)
        Try
            Dim itm As DataItem = items.GetItemFromControl(sender)
            RaiseEvent NecesitoRecargarEnLeave(itm)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CambioCombo(sender As Object, e As EventArgs)
        Try
            Dim itm As DataItem = items.GetItemFromControl(sender)
            RaiseEvent ComboChange(itm)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CheckedChanged(sender As Object, e As EventArgs)
        Try
            Dim itm As DataItem = items.GetItemFromControl(sender)
            RaiseEvent HizoCheck(itm)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BuscadorClosing(sender As Object, e As EventArgs)
        Try
            Dim itm As DataItem = items.GetItemFromControl(sender)
            RaiseEvent BuscadorCierra(itm)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "ReCrearControles"

    ''' <summary>
    ''' Rebuilds everything from items: one navigator page per distinct Grupo, each holding a table
    ''' sized from the items' spans, a label and a control per item, and the handlers that route
    ''' control events back here. Existing pages are removed first, so values must be bound again
    ''' through EnlazarDatos afterwards.
    ''' </summary>
    Public Sub ReCrearControles() ' La Grilla.Poner pone el Estado = Consulta y "enlaza" los datos del panel. Luego si se debe cambiar el estado (en el Evento Grilla.NECESITODATOS) se debe llamar a ReCrearControles y el panel se autoconfigura.

        ' Starting height for alturaAutomatica: 10 in Panel header mode, 30 otherwise, and 50 once
        ' any subtitle has been placed.
        Dim ta As Integer = 0
        If TipoCabecera = Krypton.Navigator.NavigatorMode.Panel Then
            ta = 10
        Else
            ta = 30
        End If

        If fuente IsNot Nothing Then
            Me.Font = fuente
            minHeight = fuente.Height + 5
        End If
        Me.SuspendLayout()

        ' Items without a group fall into a group named after the current caption; this reads
        ' Nav.Pages(0) before the pages are cleared below.
        For Each itm As DataItem In items
            If itm.Grupo Is Nothing Then
                itm.Grupo = Caption
            End If
        Next
        Me.Nav.Pages.Clear()

        Dim tlp As New System.Windows.Forms.TableLayoutPanel
        Dim pg As New Krypton.Navigator.KryptonPage
        Dim itemsdelgrupo As IEnumerable(Of DataItem)
        Dim cantctlsporfila As Decimal

        ' GroupBy keeps the order in which each group first appears, so page order follows the
        ' items list.
        For Each grp As IGrouping(Of String, DataItem) In items.GroupBy(Function(x) x.Grupo)

            itemsdelgrupo = items.Where(Function(x) x.Grupo = grp.Key)

            tlp = New System.Windows.Forms.TableLayoutPanel With {
                .BackColor = System.Drawing.Color.Transparent,
                .Dock = System.Windows.Forms.DockStyle.Fill,
                .Visible = True
            }
            tlp.Controls.Clear()
            tlp.ColumnStyles.Clear()
            tlp.RowStyles.Clear()

            pg = New Krypton.Navigator.KryptonPage With {
                .Text = grp.Key
            }
            pg.Controls.Add(tlp)
            Nav.Pages.Add(pg)

            ' Counts cells for this group: each item adds one for its label plus ColSpan ×
            ' RowSpan, while a subtitle adds a full row width per RowSpan. E.g. columnas = 1 and
            ' three plain items: 3 × (1 + 1) = 6.
            cantctlsporfila = 0D
            For Each itm As DataItem In itemsdelgrupo
                ' Zero spans are normalised to 1 here, so the placement code below sees at least 1
                ' for every item.
                If itm.ColSpan = 0 Then
                    itm.ColSpan = 1
                End If
                If itm.RowSpan = 0 Then
                    itm.RowSpan = 1
                End If
                Dim d As Integer = 1
                If itm.TipoControl = TiposDeControl.eSubTitulo Then
                    d += columnas * 2 * itm.RowSpan
                Else
                    d += CShort((itm.ColSpan * itm.RowSpan))
                End If
                cantctlsporfila += d
            Next
            ' Rows are cells divided by columns plus spare rows. Assigning the Decimal quotient to
            ' the Integer rounds it; if that equals Int of the quotient one row is added,
            ' otherwise Int + 2. E.g. 6 cells / 2 columns = 3 → 4 rows; 7 cells / 2 = 3.5, rounded
            ' to 4, differs from Int 3 → 5 rows.
            tlpColumns_ = columnas * 2
            tlpRows_ = cantctlsporfila / tlpColumns_

            If tlpRows_ = Int(cantctlsporfila / tlpColumns_) Then
                tlpRows_ = NNInt32(Int(cantctlsporfila / tlpColumns_) + 1)
            Else
                tlpRows_ = NNInt32(Int(cantctlsporfila / tlpColumns_) + 2)
            End If

            tlp.RowCount = tlpRows_
            tlp.ColumnCount = tlpColumns_

            ' Odd columns (1-based) hold labels and size to their content; even columns hold
            ' controls and share the width by percentage, e.g. columnas = 2 gives four columns
            ' with 50% for each control column.
            For i As Integer = 1 To tlp.ColumnCount
                If i Mod 2 <> 0 Then
                    tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.AutoSize))
                Else
                    tlp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, CInt(100 / columnas)))
                End If
            Next

            ' Placement cursor: initColumna is the control column, the label goes one column to
            ' its left, and initFila is the current row.
            Dim initFila As Integer = 0
            Dim initColumna As Integer = 1
            Dim conItems As Boolean = False
            tlp.RowStyles.Add(New RowStyle(SizeType.AutoSize, 25))

            tlp.SuspendLayout()
            For Each p In itemsdelgrupo
                If p IsNot Nothing Then
                    ' A page is shown only when it has at least one visible item other than a
                    ' blank spacer.
                    If Not p.Oculto And Not (p.TipoControl = TiposDeControl.eEspacioBlanco) Then
                        conItems = True
                    End If
                    ' Only items captioned beside their control get a separate label; check boxes,
                    ' radio buttons and buttons show their text themselves, and subtitles and
                    ' spacers have none.
                    If Not p.Oculto And p.Etiqueta <> "" And p.TipoControl <> TiposDeControl.eCheckBox And
                           p.TipoControl <> TiposDeControl.eRadioButton And
                           p.TipoControl <> TiposDeControl.eBoton And
                           p.TipoControl <> TiposDeControl.eSubTitulo And
                           p.TipoControl <> TiposDeControl.eEspacioBlanco Then
                        ConfigurarLabel(p)
                        tlp.Controls.Add(lbl, initColumna - 1, initFila)
                        lbl.Margin = New Padding(0, 0, 0, 2)
                    End If
                    ' Each Configurar method creates the control, stores it in p.Control and wires
                    ' its events. Types with no case here, such as eLineaEnBlanco, leave p.Control
                    ' as it was.
                    Select Case p.TipoControl
                        Case TiposDeControl.eTextBox, TiposDeControl.eTextBoxClave
                            ConfigurarTextBox(p)
                        Case TiposDeControl.eNumeroCompro
                            ConfigurarTextBoxNroCompro(p)
                        Case TiposDeControl.eNroCuenta
                            ConfigurarTextBoxNroCuenta(p)
                        Case TiposDeControl.eComboBox
                            ConfigurarComboBox(p)
                        Case TiposDeControl.eBuscador
                            ConfigurarTextBoxBuscador(p)
                        Case TiposDeControl.eTextBoxMemo
                            ConfigurarTextBoxMemo(p)
                        Case TiposDeControl.eFecha
                            ConfigurarDatePicker(p)
                        Case TiposDeControl.eHora
                            ConfigurarTimePicker(p)
                        Case TiposDeControl.eCheckBox
                            ConfigurarCheckBox(p)
                        Case TiposDeControl.eNumerico
                            ConfigurarTextBoxNumerico(p)
                        Case TiposDeControl.eMontos
                            ConfigurarTexBoxMontos(p)
                        Case TiposDeControl.eAnos
                            ConfigurarYearPicker(p)
                        Case TiposDeControl.eMeses
                            ConfigurarMonthPicker(p)
                        Case TiposDeControl.eCUIT
                            ConfigurarTextBoxCuit(p)
                        Case TiposDeControl.eRadioButton
                            ConfigurarRadioButton(p)
                        Case TiposDeControl.eSubTitulo
                            ConfigurarSubTitulo(p)
                            ' A subtitle spans the whole table, which also forces the cursor onto
                            ' the next row below.
                            p.ColSpan = tlp.ColumnCount
                            ta = 50
                        Case TiposDeControl.eLineaEnBlanco
                    End Select

                    If p.Control IsNot Nothing Then
                        ' The focus-info handler is attached only while a debugger is attached.
                        If Debugger.IsAttached Then
                            AddHandler p.Control.Enter, AddressOf ControlEnFoco
                        End If
                        p.Control.MinimumSize = New Size(minWidth, 22)
                        ' For a subtitle the control is the label from ConfigurarSubTitulo, placed
                        ' from the label column so it starts at the left edge.
                        If p.TipoControl = TiposDeControl.eSubTitulo Then
                            tlp.Controls.Add(lbl, initColumna - 1, initFila)
                        Else
                            p.Control.Margin = New Padding(0, 0, 15, 2)
                            tlp.Controls.Add(p.Control, initColumna, initFila)
                        End If

                        If p.ColSpan > 0 Then
                            tlp.SetColumnSpan(p.Control, p.ColSpan)
                        End If
                        If (p.RowSpan > 0) Then
                            tlp.SetRowSpan(p.Control, p.RowSpan)
                        End If
                    End If
                    ' Hidden items that do not keep their space leave the cursor where it is, so
                    ' the next item is given the same cell. Otherwise the cursor moves right by
                    ' ColSpan + 1 while there is room, else wraps to column 1 of the next row.
                    ' E.g. with four columns: start at 1, 1 + 1 < 3 so move to 3; then 3 + 1 < 3
                    ' fails and the next item starts a new row. With columnas = 1 every item gets
                    ' its own row.
                    If Not p.Oculto Or p.DejarEspacioEnOculto Then
                        If initColumna + p.ColSpan < tlp.ColumnCount - 1 Then
                            initColumna += NNInt32(IIf(p.ColSpan = 0 Or p.ColSpan = 1, 2, 2 + p.ColSpan - 1))
                        Else
                            initColumna = 1
                            initFila += 1
                        End If
                    End If
                End If
            Next
            tlp.ResumeLayout()

            tlp.Padding = New Padding(5)
            tlp.Visible = True
            tlp.AutoScroll = autoScroll_
            ' Pages holding only hidden items or spacers stay in the navigator but are not
            ' visible.
            pg.Visible = conItems

        Next

        ' Height is the header allowance plus minHeight + 3 per row of the last table built, e.g.
        ' Panel mode, minHeight 22 and 4 rows: 10 + 4 × 25 = 110.
        If alturaAutomatica Then
            Me.Height = ta
            For i As Integer = 0 To tlp.RowCount - 1
                Me.Height += minHeight + 3 ' Margin
            Next
        End If

        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Debug aid: writes the form name, control name and control size to the status label of the
    ''' FrmBase parent, if there is one.
    ''' </summary>
    Private Sub ControlEnFoco(sender As Object, e As EventArgs)
        Dim control As Control = DirectCast(sender, Control)
        Dim f As FrmBase = Me.ParentForm
        If f IsNot Nothing Then
            f.estInfo.Text = f.Name & "." & control.Name & " de " & control.Size.Width.ToString & " x " & control.Size.Height.ToString
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Prepares values for a new record: most items are cleared (search boxes, dates and plain
    ''' labels keep theirs), required date and time items without a value get the current time, and
    ''' NecesitoValorPorDefecto then lets the host set each item's own default.
    ''' </summary>
    Public Sub SetearValoresPorDefecto() ' para el estado Agregando
        For Each itm As DataItem In items
            If (itm.TipoControl <> TiposDeControl.eBuscador) AndAlso (itm.TipoControl <> TiposDeControl.eFecha) AndAlso (itm.TipoControl <> TiposDeControl.eLabel) Then
                itm(False) = Nothing
            End If
            If (itm.TipoControl = TiposDeControl.eFecha) OrElse (itm.TipoControl = TiposDeControl.eHora) Then
                If Not itm.AceptaNulos AndAlso itm.ValDateTime = Nothing Then
                    itm(False) = Now()
                End If
            End If
            RaiseEvent NecesitoValorPorDefecto(itm)
        Next
    End Sub
    ''' <summary>
    ''' Clears values without changing state: search boxes get empty text, dates reset to today and
    ''' all other items to Nothing.
    ''' </summary>
    Public Sub Limpiar()
        For Each itm As DataItem In items
            If itm.TipoControl = TiposDeControl.eBuscador Then
                DirectCast(itm.Control, BaseForms.BuscadorTextBox).Texto = ""
            ElseIf itm.TipoControl = TiposDeControl.eFecha Then
                DirectCast(itm.Control, BaseForms.FastDatePicker).Value = Today
            Else
                itm(False) = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Focuses the first item in list order that has a control and is neither read-only nor hidden.
    ''' </summary>
    Public Sub TomarFoco()
        For Each itm As DataItem In items
            If itm.Control IsNot Nothing Then
                If Not itm.SoloLectura And Not itm.Oculto Then
                    itm.Control.Focus()
                    Return
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes the pages and the item list, so a later ReCrearControles builds nothing until items
    ''' are added again.
    ''' </summary>
    Public Sub BorrarControles() ' los Elimina
        Me.Nav.Pages.Clear()
        items.Clear()
    End Sub

#Region "Manejo de Items"
    ''' <summary>
    ''' Items without a control are ignored; an empty message clears the mark.
    ''' </summary>
    Public Sub SetError(ByVal d As DataItem, ByVal sError As String)
        If d.Control IsNot Nothing Then
            ep.SetError(d.Control, sError)
        End If
    End Sub
    ''' <summary>
    ''' Asks the host again for the search helper, passing the control's BH ByRef; when BH is
    ''' writable, a helper assigned by the handler is written back to it.
    ''' </summary>
    Public Sub RecargarBuscadorHelper(i As DataItem)
        RaiseEvent NecesitoBuscadorHelper(i, DirectCast(i.Control, BuscadorTextBox).BH)
    End Sub
    Public Sub RecargarComboBox(i As DataItem)
        RaiseEvent NecesitoComboBox(i, DirectCast(i.Control, Krypton.Toolkit.KryptonComboBox))
    End Sub
    ''' <summary>
    ''' Fills items from a grid row; a null row or index -1 does nothing. Items whose name is a grid
    ''' column are set from the cell, except that search boxes under manual binding and
    ''' eCategoriasMeLi items in consult mode raise EnlazaDato instead; items with no matching
    ''' column always raise EnlazaDato so the host can fill them.
    ''' </summary>
    Public Sub EnlazarDatos(row As System.Windows.Forms.DataGridViewRow)
        If row IsNot Nothing AndAlso row.Index <> -1 Then
            For Each itm As DataItem In items
                If row.DataGridView.Columns.Contains(itm.Nombre) Then
                    If conEnlaceManualDeBuscadores And Estado = EstadosPanel.eConsulta And itm.TipoControl = TiposDeControl.eBuscador Then
                        RaiseEvent EnlazaDato(itm)
                    Else
                        If Estado = EstadosPanel.eConsulta And itm.TipoControl = TiposDeControl.eCategoriasMeLi Then
                            RaiseEvent EnlazaDato(itm)
                        Else
                            ' Search boxes and combos receive the cell as a key value (UsarPk
                            ' True); every other type gets it as a display value.
                            itm.UsarPk = (itm.TipoControl = TiposDeControl.eBuscador OrElse itm.TipoControl = TiposDeControl.eComboBox)
                            Dim o As Object = row.Cells(itm.Nombre).Value
                            itm(itm.UsarPk) = o
                        End If
                    End If
                Else
                    RaiseEvent EnlazaDato(itm)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same binding from a DataRow, but every matched item is assigned as a display value and only
    ''' the manual search-box case defers to EnlazaDato.
    ''' </summary>
    Public Sub EnlazarDatos(row As DataRow)
        If row IsNot Nothing Then
            For Each itm As DataItem In items
                If row.Table.Columns.Contains(itm.Nombre) Then
                    If conEnlaceManualDeBuscadores And Estado = EstadosPanel.eConsulta And itm.TipoControl = TiposDeControl.eBuscador Then
                        RaiseEvent EnlazaDato(itm)
                    Else
                        itm(False) = row(itm.Nombre)
                    End If
                Else
                    RaiseEvent EnlazaDato(itm)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Collects non-empty values by item name. Combos contribute their integer value only when it
    ''' is not 0; other items only when their string value is not empty. Any exception, such as a
    ''' repeated Nombre making Add fail, discards everything and returns Nothing.
    ''' </summary>
    Public Function ObtenerValores() As Dictionary(Of String, Object)
        Dim cp As New Dictionary(Of String, Object)
        Try
            For Each matchingItem As DataItem In items
                If matchingItem.TipoControl = TiposDeControl.eComboBox Then
                    If matchingItem.ValInt32 <> 0 Then
                        cp.Add(matchingItem.Nombre, matchingItem.ValInt32)
                    End If
                Else
                    If matchingItem.ValString <> "" Then
                        If IsNumeric(matchingItem(False)) Then
                            cp.Add(matchingItem.Nombre, matchingItem(False))
                        ElseIf Not String.IsNullOrEmpty(matchingItem(False)) Then
                            cp.Add(matchingItem.Nombre, matchingItem(False))
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Return Nothing
        End Try
        Return cp
    End Function
    ''' <summary>
    ''' Shows or hides an item together with its label; blank spacers are left alone and a plain
    ''' label item also loses its caption text. When the item has no stored Label, the label is
    ''' looked up by its generated name, and ElementAt(0) throws if none is found.
    ''' </summary>
    Public Sub Ocultar(ByVal item As DataItem, Optional ByVal oculto As Boolean = True)
        If item.TipoControl <> TiposDeControl.eEspacioBlanco Then
            If item.TipoControl = TiposDeControl.eCheckBox Then
                item.Control.Visible = Not oculto
            ElseIf item.TipoControl = TiposDeControl.eLabel Then
                item.Control.Visible = Not oculto
                item.Etiqueta = ""
            Else
                Dim l As Control
                If item.Label Is Nothing Then
                    l = item.Control.Parent.Controls.Find(esPrefijoLabel & item.Nombre, True).ElementAt(0)
                Else
                    l = item.Label
                End If
                l.Visible = Not oculto
                item.Control.Visible = Not oculto
            End If
        End If
    End Sub
    ''' <summary>
    ''' Changes both the stored caption and what is displayed: check boxes and label items show it
    ''' as their own text, other types on their separate label, found as in Ocultar.
    ''' </summary>
    Public Sub CambiarLabel(ByVal item As DataItem, ByVal sLabel As String)
        If item.TipoControl <> TiposDeControl.eEspacioBlanco Then
            item.Etiqueta = sLabel
            If item.TipoControl = TiposDeControl.eCheckBox Or item.TipoControl = TiposDeControl.eLabel Then
                item.Control.Text = sLabel
            Else
                Dim l As Control
                If item.Label Is Nothing Then
                    l = item.Control.Parent.Controls.Find(esPrefijoLabel & item.Nombre, True).ElementAt(0)
                Else
                    l = item.Label
                End If
                l.Text = sLabel
            End If
        End If
    End Sub
    ''' <summary>
    ''' Re-validates each visible control in item order and stops at the first whose error text is
    ''' not empty: it shows the message, focuses that control and returns True. Because Validar does
    ''' nothing in consult mode, only errors already stored count there.
    ''' </summary>
    Public Function HayErrores() As Boolean
        For Each matchingItem As DataItem In items
            If matchingItem.Control IsNot Nothing Then
                If matchingItem.Control.Visible Then
                    Validar(matchingItem.Control, New EventArgs)
                    Dim errorDescription As String = ep.GetError(matchingItem.Control)
                    If errorDescription <> "" Then
                        FrmBase.MsgBox("Error en " & matchingItem.Etiqueta & ": " & errorDescription, MsgBoxStyle.Exclamation, "Error correspondiente al campo", "Continuar", "", 0, False)
                        matchingItem.Control.Focus()
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Both read the error provider directly, so they reflect the last Validar or SetError call for
    ''' the item's control.
    ''' </summary>
    Public Function GetError(i As DataItem) As String
        Return ep.GetError(i.Control)
    End Function
    Public Function TieneError(i As DataItem) As Boolean
        Return ep.GetError(i.Control) <> ""
    End Function

    ''' <summary>
    ''' Linear search over items by exact Nombre.
    ''' </summary>
    Public Function ContieneItem(nombre As String) As Boolean
        For Each itm As DataItem In Me.items
            If itm.Nombre = nombre Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Runs on a worker thread started by ReCrearControlesAsync: Application.Run gives the waiting
    ''' form its own message loop and blocks until that form closes. The progress bar range is 0 to
    ''' the item count.
    ''' </summary>
    Private Sub MuestraWaiting()
        f = New FrmWaiting
        f.pg1.Minimum = 0
        f.pg1.Value = 0
        f.pg1.Maximum = Me.items.Count
        Application.Run(f)
        f.BringToFront()
    End Sub

    ''' <summary>
    ''' Switches every control between editable (e True) and locked, clearing errors first. Text
    ''' boxes, memos and check boxes marked SoloLectura keep their current setting; numeric, amount,
    ''' voucher and account controls stay read-only when the item is. Afterwards, editing focuses
    ''' the first usable field, while locking rebinds the last grid row so the shown values match
    ''' the grid again.
    ''' </summary>
    Private Sub HaceEditable(ByVal e As Boolean)
        For Each p As DataItem In items
            SetError(p, "")
            Select Case p.TipoControl
                Case TiposDeControl.eComboBox
                    cbo = p.Control
                    cbo.Enabled = e
                Case TiposDeControl.eTextBox, TiposDeControl.eTextBoxClave
                    txt = p.Control
                    If Not p.SoloLectura Then
                        txt.ReadOnly = Not e
                    End If
                Case TiposDeControl.eBuscador
                    bus = p.Control
                    bus.SoloLectura = Not e
                Case TiposDeControl.eTextBoxMemo
                    txtMemo = p.Control
                    If Not p.SoloLectura Then
                        txtMemo.SoloLectura = Not e
                    End If
                Case TiposDeControl.eCheckBox
                    chk = p.Control
                    If Not p.SoloLectura Then
                        chk.Enabled = e
                    End If
                Case TiposDeControl.eRadioButton
                    rdb = p.Control
                    rdb.Enabled = e
                Case TiposDeControl.eFecha
                    dp = p.Control
                    dp.Enabled = e
                Case TiposDeControl.eHora
                    hora = p.Control
                    hora.Enabled = e
                Case TiposDeControl.eMontos
                    txtNum2 = p.Control
                    txtNum2.SoloLectura = Not e Or p.SoloLectura
                Case TiposDeControl.eNumerico
                    txtNum = p.Control
                    txtNum.SoloLectura = Not e Or p.SoloLectura
                Case TiposDeControl.eNumeroCompro
                    nroCompro = p.Control
                    nroCompro.SoloLectura = Not e Or p.SoloLectura
                Case TiposDeControl.eNroCuenta
                    nroCuenta = p.Control
                    nroCuenta.SoloLectura = Not e Or p.SoloLectura
                Case TiposDeControl.eAnos
                    ano = p.Control
                    ano.Enabled = e
                Case TiposDeControl.eMeses
                    mes = p.Control
                    mes.Enabled = e
                Case TiposDeControl.eCUIT
                    cuit = p.Control
                    cuit.SoloLectura = Not e
            End Select
        Next
        If e Then
            TomarFoco()
        Else
            EnlazarDatos(ultimaLinea)
        End If

    End Sub

#Region "Configurar Controles"

    ''' <summary>
    ''' Creates the caption label, named with esPrefijoLabel plus the item name so Ocultar and
    ''' CambiarLabel can find it, and appends a colon when missing. For an eLabel item the label
    ''' itself becomes the item's control, shows Etiqueta as its value, is left-anchored, takes its
    ''' font from Presentacion and defaults to a span of two columns.
    ''' </summary>
    Private Sub ConfigurarLabel(ByRef item As DataItem)
        lbl = New Krypton.Toolkit.KryptonLabel With {
             .Name = esPrefijoLabel & item.Nombre,
             .Text = item.Etiqueta.Trim,
             .Anchor = System.Windows.Forms.AnchorStyles.Right,
             .AutoSize = True
        }
        lbl.StateCommon.ShortText.Font = Me.Font

        If item.TipoControl <> TiposDeControl.eLabel Then
            If Not lbl.Text.EndsWith(":") Then
                lbl.Text &= ":"
            End If
        Else
            item.Control = lbl
            item(False) = item.Etiqueta
            lbl.Anchor = System.Windows.Forms.AnchorStyles.Left
            Select Case item.Presentacion
                Case TiposDePresentacion.eNormal
                    lbl.StateCommon.ShortText.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Regular)
                Case TiposDePresentacion.eBold
                    lbl.StateCommon.ShortText.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold)
                Case TiposDePresentacion.eBoldRight
                    lbl.StateCommon.ShortText.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size + 4, FontStyle.Bold)
                Case TiposDePresentacion.eBold2Right
                    lbl.StateCommon.ShortText.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size + 6, FontStyle.Bold)
                Case TiposDePresentacion.eResaltado
                    lbl.StateCommon.ShortText.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size + 2, FontStyle.Underline)
                Case Else
                    lbl.StateCommon.ShortText.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size + 1, FontStyle.Bold)
            End Select

            If item.ColSpan = 0 Then item.ColSpan = 2
        End If
        item.Label = lbl
    End Sub
    ''' <summary>
    ''' Builds a left-aligned underlined title 4 points larger than the panel font, with 15 px of
    ''' space above and below; ReCrearControles stretches it across all columns.
    ''' </summary>
    Private Sub ConfigurarSubTitulo(ByRef item As DataItem)
        lbl = New Krypton.Toolkit.KryptonLabel With {
             .Name = esPrefijoLabel & item.Nombre,
             .Text = item.Etiqueta,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .AutoSize = True,
             .Anchor = System.Windows.Forms.AnchorStyles.Left,
             .Margin = New System.Windows.Forms.Padding(0, 15, 0, 15)
        }
        lbl.StateCommon.ShortText.Font = Me.Font
        lbl.StateCommon.ShortText.Font = New System.Drawing.Font(lbl.Font.FontFamily, lbl.Font.Size + 4, FontStyle.Underline)
        item.Control = lbl
    End Sub
    ''' <summary>
    ''' Creates a bordered text box, read-only in consult mode or when the item is; both keys and
    ''' validation route back to this panel.
    ''' </summary>
    Private Sub ConfigurarTextBox(ByRef item As DataItem)
        txt = New Krypton.Toolkit.KryptonTextBox With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Visible = Not item.Oculto,
             .ReadOnly = Estado = EstadosPanel.eConsulta Or item.SoloLectura
       }
        txt.StateCommon.Content.Font = Me.Font

        txt.StateCommon.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.All
        txt.StateCommon.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
        txt.StateCommon.Border.Rounding = 4.0!
        txt.StateCommon.Border.Width = 1
        txt.AlwaysActive = False
        txt.StateActive.Border.Color1 = Color.DarkOrange
        txt.StateActive.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.All

        If item.TipoControl = TiposDeControl.eTextBoxClave Then
            txt.PasswordChar = "*"c
        End If

        ' A RowSpan above 1 turns it into a scrolling multi-line box.
        If item.RowSpan > 1 Then
            txt.Multiline = True
            txt.AutoSize = True
            txt.ScrollBars = ScrollBars.Vertical
        End If
        If item.SoloLectura Then
            txt.BackColor = Color.FromArgb(235, 235, 235)
            txt.StateCommon.Back.Color1 = Color.FromArgb(235, 235, 235)
        End If
        If item.LargoMaximo > 0 Then
            txt.MaxLength = item.LargoMaximo
        Else
            txt.MaxLength = 0
        End If

        ' eNormal also caps the width at 500 px; eResaltado draws bold white text on orange.
        Select Case item.Presentacion
            Case TiposDePresentacion.eNormal
                txt.StateCommon.Content.Font = Me.Font
                txt.MaximumSize = New Size(500, 22)
            Case TiposDePresentacion.eBold
                txt.StateCommon.Content.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size + 2, FontStyle.Bold)
            Case TiposDePresentacion.eResaltado
                txt.StateCommon.Content.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size + 2, FontStyle.Bold)
                txt.StateCommon.Back.Color1 = Color.DarkOrange
                txt.StateCommon.Content.Color1 = Color.White
        End Select

        item.Control = txt
        AddHandler txt.Validated, AddressOf Me.Validar
        AddHandler txt.KeyPress, AddressOf Me.ApretoTecla
    End Sub
    ''' <summary>
    ''' Creates the search box and then asks the host for its helper through NecesitoBuscadorHelper,
    ''' which has to run before MuestraBoton is computed from that helper.
    ''' </summary>
    Private Sub ConfigurarTextBoxBuscador(ByRef item As DataItem)
        bus = New BaseForms.BuscadorTextBox With {
             .PH = PH,
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = Estado = EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .ColorFondo = Color.FromArgb(255, 230, 200),
             .AbreForm = abreForm,
             .Font = Me.Font,
             .MaximumSize = New Size(500, 22)
       }
        item.Control = bus


        AddHandler bus.Validar, AddressOf Validar
        RaiseEvent NecesitoBuscadorHelper(item, bus.BH)
        bus.MuestraBoton = (bus.BH.UseCaseABM <> "") ' No muestra boton Visualizar cuado la entidad es no trabajable desde los buscadores de la BD
        AddHandler bus.PresionoEnter, AddressOf Me.BuscadorPresionoEnter
        AddHandler bus.Leave, AddressOf Me.Salgo
        AddHandler bus.PresionoBoton, AddressOf Me.BuscadorPresionoBoton
        AddHandler bus.VolvioDelABM, AddressOf Me.BuscadorVolvioDelABM
        AddHandler bus.Cierra, AddressOf Me.BuscadorClosing
    End Sub
    ''' <summary>
    ''' Creates a memo box with a button captioned with three dots; multi-line and scrollable when
    ''' RowSpan is above 1, otherwise the button is resized to the text height.
    ''' </summary>
    Private Sub ConfigurarTextBoxMemo(ByRef item As DataItem)
        txtMemo = New BaseForms.TextBoxMemo With {
             .PH = PH,
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = Estado = EstadosPanel.eConsulta Or item.SoloLectura,
             .Visible = Not item.Oculto
       }

        txtMemo.btn.Text = "..."
        txtMemo.Font = Me.Font
        If item.LargoMaximo <> 0 Then txtMemo.LargoMaximo = item.LargoMaximo
        item.Control = txtMemo
        If item.RowSpan > 1 Then
            txtMemo.MultiLine = True
            txtMemo.AutoSize = True
            txtMemo.Scrolleable = True
        Else
            txtMemo.MultiLine = False
            txtMemo.btn.Height = txtMemo.txt.Height ' Se ajusta en altura
        End If
        AddHandler txtMemo.Validar, AddressOf Validar
        AddHandler txtMemo.Leave, AddressOf Me.Salgo
    End Sub
    ''' <summary>
    ''' Amount box: unlike most controls, its initial read-only flag comes from the item alone and
    ''' ignores the panel state; eResaltado limits it to 120 px.
    ''' </summary>
    Private Sub ConfigurarTexBoxMontos(ByRef item As DataItem)
        txtNum2 = New NumericTextBox2 With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = item.SoloLectura,
             .Visible = Not item.Oculto,
             .Font = Me.Font
             }
        If item.Presentacion = TiposDePresentacion.eResaltado Then
            txtNum2.MaximumSize = New Size(120, 22)
        End If
        If txtNum2.SoloLectura Then
            txtNum2.Color = Color.FromArgb(235, 235, 235)
        End If
        txtNum2.Presentacion = item.Presentacion
        item.Control = txtNum2
        AddHandler txtNum2.Validar, AddressOf Validar
        AddHandler txtNum2.Leave, AddressOf Me.Salgo
    End Sub
    ''' <summary>
    ''' Numeric box: same pattern as amounts, but the 120 px cap applies to the eNormal
    ''' presentation.
    ''' </summary>
    Private Sub ConfigurarTextBoxNumerico(ByRef item As DataItem)
        txtNum = New NumericTextBox With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = item.SoloLectura,
             .Visible = Not item.Oculto,
             .Font = Me.Font
             }
        If item.Presentacion = TiposDePresentacion.eNormal Then
            txtNum.MaximumSize = New Size(120, 22)
        End If
        If txtNum.SoloLectura Then
            txtNum.Color = Color.FromArgb(235, 235, 235)
        End If
        txtNum.Presentacion = item.Presentacion
        item.Control = txtNum
        AddHandler txtNum.Validar, AddressOf Validar
        AddHandler txtNum.Leave, AddressOf Me.Salgo
    End Sub
    ''' <summary>
    ''' The CUIT box follows the panel state only, not item.SoloLectura.
    ''' </summary>
    Private Sub ConfigurarTextBoxCuit(ByRef item As DataItem)
        cuit = New CUIT With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = Estado = EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .Font = Me.Font,
             .MaximumSize = New Size(500, 24)
             }
        item.Control = cuit
        AddHandler cuit.Validar, AddressOf Validar
    End Sub
    ''' <summary>
    ''' Voucher and account boxes are read-only in consult mode or when the item is, and validate on
    ''' Validated.
    ''' </summary>
    Private Sub ConfigurarTextBoxNroCompro(ByRef item As DataItem)
        nroCompro = New NroCompro With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = Estado = EstadosPanel.eConsulta Or item.SoloLectura,
             .Visible = Not item.Oculto,
             .Font = Me.Font,
             .MaximumSize = New Size(500, 22)
             }
        item.Control = nroCompro
        AddHandler nroCompro.Validated, AddressOf Validar
    End Sub
    Private Sub ConfigurarTextBoxNroCuenta(ByRef item As DataItem)
        nroCuenta = New NroCuenta With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .SoloLectura = Estado = EstadosPanel.eConsulta Or item.SoloLectura,
             .Visible = Not item.Oculto,
             .Font = Me.Font,
             .MaximumSize = New Size(500, 24)
             }
        item.Control = nroCuenta
        AddHandler nroCuenta.Validated, AddressOf Validar
    End Sub
    ''' <summary>
    ''' Creates the combo, lets the host fill it through NecesitoComboBox, then sorts and measures
    ''' its items. SelectedValueChanged is wired last, so the rebinding and initial selection done
    ''' here do not raise ComboChange.
    ''' </summary>
    Private Sub ConfigurarComboBox(ByRef item As DataItem)
        cbo = New Krypton.Toolkit.KryptonComboBox With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Visible = Not item.Oculto,
             .DropDownStyle = ComboBoxStyle.DropDownList
       }
        If item.Presentacion = TiposDePresentacion.eNormal Then
            cbo.MaximumSize = New Size(500, 22)
        End If
        cbo.Font = Me.Font
        cbo.StateCommon.ComboBox.Content.Font = Me.Font
        cbo.StateCommon.Item.Content.ShortText.Font = Me.Font


        cbo.StateCommon.ComboBox.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.All
        cbo.StateCommon.ComboBox.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
        cbo.StateCommon.ComboBox.Border.Rounding = 4.0!
        cbo.StateCommon.ComboBox.Border.Width = 1
        cbo.AlwaysActive = False
        cbo.StateActive.ComboBox.Border.Color1 = Color.DarkOrange
        cbo.StateActive.ComboBox.Border.DrawBorders = Krypton.Toolkit.PaletteDrawBorders.All


        If Estado = EstadosPanel.eConsulta Or item.SoloLectura Then
            cbo.Enabled = False
        Else
            cbo.Enabled = True
        End If

        item.Control = cbo
        AddHandler cbo.Validated, AddressOf Validar

        Dim dt As DataTable

        RaiseEvent NecesitoComboBox(item, cbo)

        ' A filled DataTable source is replaced by a copy sorted on the display column; the member
        ' names are saved first and set again after rebinding. A plain item list is instead sorted
        ' and its first entry selected.
        dt = TryCast(cbo.DataSource, DataTable)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dc As String = cbo.DisplayMember
            Dim vm As String = cbo.ValueMember
            cbo.DataSource = Nothing
            cbo.DataSource = dt.Select("", dc).CopyToDataTable
            cbo.DisplayMember = dc
            cbo.ValueMember = vm
        ElseIf cbo.DataSource Is Nothing Then
            If cbo.Items IsNot Nothing Then
                If cbo.Items.Count > 0 Then
                    cbo.Sorted = True
                    cbo.SelectedIndex = 0
                End If
            End If
        End If
        ' Drop-down width is the longest display text in characters times the font size in points,
        ' e.g. 20 characters at 9 pt give 180 px.
        Dim maxwidth As Integer = 0
        For Each obj As Object In cbo.Items
            Dim s As String = ""

            If TypeOf obj Is DataRowView Then
                s = DirectCast(obj, DataRowView).Item(cbo.DisplayMember).ToString
            Else
                s = obj.ToString
            End If

            If s.Length > maxwidth Then maxwidth = s.Length
        Next
        If maxwidth > 0 Then
            cbo.DropDownWidth = maxwidth * CInt(cbo.Font.SizeInPoints)
        End If

        AddHandler cbo.SelectedValueChanged, AddressOf CambioCombo

    End Sub
    ''' <summary>
    ''' Enabled only outside consult mode and when the item is not read-only; its caption is the
    ''' item's Etiqueta.
    ''' </summary>
    Private Sub ConfigurarCheckBox(ByRef item As DataItem)
        chk = New Krypton.Toolkit.KryptonCheckBox With {
             .Name = item.Nombre,
             .Text = item.Etiqueta,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Enabled = Estado <> EstadosPanel.eConsulta And Not item.SoloLectura,
             .Visible = Not item.Oculto
       }
        If item.Presentacion = TiposDePresentacion.eNormal Then
            chk.MaximumSize = New Size(500, 24)
        End If
        chk.Font = Me.Font
        chk.StateCommon.ShortText.Font = Me.Font
        chk.StateCommon.LongText.Font = Me.Font
        item.Control = chk
        AddHandler chk.CheckedChanged, AddressOf CheckedChanged
    End Sub
    ''' <summary>
    ''' Radio buttons follow the panel state only.
    ''' </summary>
    Private Sub ConfigurarRadioButton(ByRef item As DataItem)
        rdb = New Krypton.Toolkit.KryptonRadioButton With {
             .Name = item.Nombre,
             .Text = item.Etiqueta,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Enabled = Estado <> EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .MaximumSize = New Size(500, 24),
             .Font = Me.Font
       }
        rdb.StateCommon.ShortText.Font = Me.Font
        rdb.StateCommon.LongText.Font = Me.Font
        item.Control = rdb
        AddHandler rdb.CheckedChanged, AddressOf CheckedChanged
    End Sub
    ''' <summary>
    ''' Date picker enabled outside consult mode; the item's AceptaNulos is passed on to the
    ''' control.
    ''' </summary>
    Private Sub ConfigurarDatePicker(ByRef item As DataItem)
        dp = New BaseForms.FastDatePicker With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Enabled = Estado <> EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .AceptaNulos = item.AceptaNulos,
             .Font = Me.Font,
             .MaximumSize = New Size(120, 22)
             }
        item.Control = dp
        AddHandler dp.Validated, AddressOf Me.Validar
    End Sub
    ''' <summary>
    ''' Time picker shown as hours, minutes and seconds; a nullable item gets the picker's check box
    ''' to mark no value.
    ''' </summary>
    Private Sub ConfigurarTimePicker(ByRef item As DataItem)
        hora = New System.Windows.Forms.DateTimePicker With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Enabled = Estado <> EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .Font = Me.Font,
             .Format = DateTimePickerFormat.Custom,
             .CustomFormat = "HH:mm:ss",
             .MinDate = NNDateTime(DBNull.Value),
             .ShowCheckBox = item.AceptaNulos,
             .MaximumSize = New Size(120, 24)
             }
        item.Control = hora
        AddHandler hora.Validated, AddressOf Me.Validar
    End Sub
    ''' <summary>
    ''' Year and month pickers get no validation or change handlers, so Validar never runs for them.
    ''' </summary>
    Private Sub ConfigurarYearPicker(ByRef item As DataItem)
        ano = New BaseForms.CboAno With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Enabled = Estado <> EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .Font = Me.Font,
             .MaximumSize = New Size(120, 24)
             }
        item.Control = ano
    End Sub
    Private Sub ConfigurarMonthPicker(ByRef item As DataItem)
        mes = New BaseForms.CboMeses With {
             .Name = item.Nombre,
             .Dock = System.Windows.Forms.DockStyle.Fill,
             .Enabled = Estado <> EstadosPanel.eConsulta,
             .Visible = Not item.Oculto,
             .Font = Me.Font,
             .MaximumSize = New Size(120, 24)
             }
        item.Control = mes
    End Sub

#End Region


    ''' <summary>
    ''' Rebuilds the controls while a waiting form runs on another thread. The rebuild is marshalled
    ''' to the UI thread with Invoke from a pool task and awaited. The loop then polls every 10 ms
    ''' until the waiting form has a handle or its task has ended, and closes the form on its own
    ''' thread through f.Invoke. f is reset first so the poll waits for the new form, and the parent
    ''' form is activated at the end.
    ''' </summary>
    Public Async Function ReCrearControlesAsync() As Task
        f = Nothing
        Dim espera As Task = Task.Factory.StartNew(AddressOf MuestraWaiting)

        Await Task.Factory.StartNew(Sub()
                                        Invoke(New MethodInvoker(AddressOf ReCrearControles))
                                    End Sub)
        Do Until espera.IsCompleted OrElse (f IsNot Nothing AndAlso f.IsHandleCreated)
            Await Task.Delay(10)
        Loop
        If Not espera.IsCompleted AndAlso Not f.IsDisposed Then
            f.Invoke(New MethodInvoker(AddressOf f.Close))
        End If
        Me.ParentForm.Activate()
    End Function

    ''' <summary>
    ''' Declared WithEvents, so assigning GrillaEnlazada moves the CambioFilaSeleccionada handler to
    ''' the new grid.
    ''' </summary>
    Private WithEvents GrillaEnlazada_ As Grilla

End Class
End Namespace

' Implements a search box: a Krypton text box (txt) with a side button (btn), an optional clear
' button, and a gray italic placeholder shown while the box is empty. Pressing Enter, or leaving
' the box when BuscarOnLeave is set, runs Buscar. Buscar first passes the typed text to
' BH.ValidaTexto; if that fails, it fills a FrmBuscar grid with BH's columns and data and hands
' the chosen row to BH.Selecciona. The side button calls the AbreForm delegate with BH.UseCaseABM
' and reports the returned key through VolvioDelABM. MyTextBox selects all of its text on the
' first focus, whether that focus comes from the keyboard or a mouse click.
Imports Comunes

Namespace BaseForms
Public Class BuscadorTextBox
    Public Sub New()
        InitializeComponent()
        ' The box starts out showing the placeholder, and the CambiaFont call at the end of the
        ' constructor styles it gray italic.
        txt.Text = My.Resources.General.Buscar

        btnLimpiar.Text = ""

        btnLimpiar.ToolTipBody = "Presione para limpiar esta selección, la tecla de atajo es 'Alt + Del'"
        btnLimpiar.ToolTipStyle = Krypton.Toolkit.LabelStyle.SuperTip


        CambiaFont()
    End Sub
    ''' <summary>
    ''' The result parameter is ByRef so the opened form can write a key back, which Btn_Click then
    ''' raises through VolvioDelABM.
    ''' </summary>
    Delegate Sub ClickBoton(skey As String, param As String, modoDialogo As Boolean, ByRef result As String)
    Public PH As Comunes.IParametrosHelper
    Public AbreForm As ClickBoton
    ''' <summary>
    ''' When true, leaving an editable box triggers Buscar, just as Enter does.
    ''' </summary>
    Public BuscarOnLeave As Boolean
    ''' <summary>
    ''' Passed unchanged to AbreForm when it is not empty; when it is empty, Btn_Click builds the
    ''' parameters from the current text.
    ''' </summary>
    Public Params As String

    Public Event PresionoBoton(sender As Object, e As EventArgs)
    Public Event VolvioDelABM(sender As BuscadorTextBox, pk As String)

    ''' <summary>
    ''' Kept after ShowDialog so filaActual can be read; the next Buscar call disposes it before
    ''' creating a new dialog.
    ''' </summary>
    Public frm As FrmBuscar
    Public tamañoFuente As Decimal
    ''' <summary>
    ''' Owned by this control; CambiaFont replaces it and disposes the old instance.
    ''' </summary>
    Private fuenteItalica As Font


    Private WithEvents btnLimpiar As New Krypton.Toolkit.ButtonSpecAny
    Public Property MuestraBotonLimpiar() As Boolean
        Get
            Return txt.ButtonSpecs.Contains(btnLimpiar)
        End Get

        Set(ByVal value As Boolean)
            ' Both branches check Contains, so repeated sets never add the clear button twice or
            ' remove it when it is absent.
            If value AndAlso Not txt.ButtonSpecs.Contains(btnLimpiar) Then
                txt.ButtonSpecs.Add(btnLimpiar)
            ElseIf Not value AndAlso txt.ButtonSpecs.Contains(btnLimpiar) Then
                txt.ButtonSpecs.Remove(btnLimpiar)
            End If
        End Set
    End Property

    Private BH_ As Comunes.IBuscadorHelper
    Public Property BH() As Comunes.IBuscadorHelper
        Get
            Return BH_
        End Get
        Set(ByVal value As Comunes.IBuscadorHelper)
            BH_ = value
        End Set
    End Property


    Public Property Texto() As String
        Get
            Return txt.Text
        End Get
        Set(ByVal value As String)
            ' Restyles the box so placeholder text assigned from code turns gray italic and real
            ' text turns black.
            txt.Text = value
            CambiaFont()
        End Set
    End Property


    Public Property ColorFondo() As Color
        Get
            Return txt.StateCommon.Back.Color1
        End Get
        Set(ByVal value As Color)
            txt.StateCommon.Back.Color1 = value
        End Set
    End Property

    Public Property SoloLectura() As Boolean
        Get
            Return txt.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            txt.ReadOnly = value
        End Set
    End Property
    Public Property MuestraBoton() As Boolean
        Get
            Return btn.Enabled = Krypton.Toolkit.ButtonEnabled.True
        End Get
        Set(ByVal value As Boolean)
            ' Setting true still leaves the button disabled unless AbreForm is assigned and
            ' BH.UseCaseABM is not empty, so the getter can return False after a True assignment.
            If value AndAlso AbreForm IsNot Nothing AndAlso BH.UseCaseABM <> "" Then
                btn.Enabled = Krypton.Toolkit.ButtonEnabled.True
            Else
                btn.Enabled = Krypton.Toolkit.ButtonEnabled.False
            End If
        End Set
    End Property

    Public Overrides Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            ' The font is pushed to the inner box, and the italic placeholder font is then
            ' re-derived from it.
            txt.StateCommon.Content.Font = value
            CambiaFont()
        End Set
    End Property

    Private Sub Btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        ' PresionoBoton fires on every click; the form opens only under the same conditions
        ' MuestraBoton checks.
        RaiseEvent PresionoBoton(Me, e)
        If AbreForm IsNot Nothing AndAlso BH.UseCaseABM <> "" Then
            Dim parametros As String = Params
            ' Example: with Params = "" and the text "123", parametros becomes MiSchema.IDReadOnly
            ' followed by "123"; empty text or placeholder text leaves it empty.
            If parametros = "" AndAlso txt.Text <> "" AndAlso txt.Text <> My.Resources.General.Buscar Then parametros = MiSchema.IDReadOnly + txt.Text 'antes de abrir hay que chequear el id de actual buscador que podria contener el valor y llegar por parametro en caso del ABM, ej: Poliza, pasando unicamente parametros al formulario del buscador en el caso de la poliza
            Dim ret As String = ""
            ' Opened in dialog mode (True); ret stays "" unless the callee assigns it, and
            ' VolvioDelABM fires either way.
            AbreForm.Invoke(BH.UseCaseABM, parametros, True, ret)
            RaiseEvent VolvioDelABM(Me, ret)
        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As EventArgs) Handles btnLimpiar.Click
        RaiseEvent PresionoLimpiar(Me, e)
    End Sub

    Public Event PresionoEnter(sender As Object, e As EventArgs)
    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt.KeyPress
        If e.KeyChar = ControlChars.Cr And Not txt.ReadOnly Then
            Buscar()
            ' Marking the key as handled stops the carriage return from being processed further by
            ' the text box.
            e.Handled = True
        End If
    End Sub

    Public Sub Buscar(Optional focusFiltro As Boolean = True)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try


            ' Any text containing an asterisk is cleared, so the validation below receives an
            ' empty string.
            If txt.Text.Contains("*") Then txt.Text = ""

            If BH.ValidaTexto(txt.Text) Then
                txt.Text = BH.Seleccionado
                RaiseEvent PresionoEnter(Me, New EventArgs)
            Else
                If frm IsNot Nothing Then frm.Dispose()
                frm = New FrmBuscar
                frm.DG.PH = PH
                ' Columns are imported and the data source is set before SetearGrilla runs.
                frm.DG.Items.ImportFromColumns(BH.Campos)
                frm.DG.DSource = BH.Dt

                frm.DG.SetearGrilla()

                frm.Width = BH.Ancho
                frm.focusFiltro = focusFiltro
                frm.tamañoFuente = tamañoFuente

                frm.ShowDialog()
                ' On OK, the row behind the selected grid line goes to BH.Selecciona and the box
                ' takes BH.Seleccionado; any other result raises Cierra instead.
                If frm.DialogResult = DialogResult.OK Then
                    BH.Selecciona(CType(frm.filaActual.DataBoundItem, DataRowView).Row)
                    txt.Text = BH.Seleccionado
                    RaiseEvent PresionoEnter(Me, New EventArgs)
                Else
                    RaiseEvent Cierra(Me, New EventArgs)
                End If


            End If
        Catch ex As Exception
            ' Errors are passed on with empty strings and a Nothing environment, and the cursor is
            ' reset after the Try block.
            Dim ent As SylaVel.Entorno = Nothing
            Excepciones.ProcesarExcepciones(ex, "", "", ent)
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Public Event Validar(sender As Object, e As EventArgs)
    Private Sub Txt_Leave(sender As Object, e As EventArgs) Handles txt.Leave
        If Not txt.ReadOnly And BuscarOnLeave Then
            Buscar()
        End If
    End Sub
    Private Sub Txt_Validated(sender As Object, e As EventArgs) Handles txt.Validated
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        RaiseEvent Validar(Me, e)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub Txt_GotFocus(sender As Object, e As EventArgs) Handles txt.GotFocus
        ' Clearing the placeholder on focus lets typing start in an empty box; LostFocus puts it
        ' back when only whitespace remains.
        If txt.Text = My.Resources.General.Buscar Then txt.Text = ""
        CambiaFont()
    End Sub

    Private Sub Txt_LostFocus(sender As Object, e As EventArgs) Handles txt.LostFocus
        If String.IsNullOrWhiteSpace(txt.Text) Then txt.Text = My.Resources.General.Buscar
        CambiaFont()
    End Sub

    Private Sub CambiaFont()
        ' The placeholder is detected by exact comparison with the resource string, so a user who
        ' types that exact text also gets placeholder styling.
        If txt.Text = My.Resources.General.Buscar Then
            txt.StateCommon.Content.Color1 = Color.Gray
            Dim anterior As Font = fuenteItalica
            ' The new italic font is assigned before the previous one is disposed, so the box is
            ' never left holding a disposed font.
            fuenteItalica = New Font(Font, FontStyle.Italic)
            txt.StateCommon.Content.Font = fuenteItalica
            If anterior IsNot Nothing Then anterior.Dispose()
        Else
            txt.StateCommon.Content.Color1 = Color.Black
            txt.StateCommon.Content.Font = Font
        End If
    End Sub
    Public Event Cierra(sender As Object, e As EventArgs)
    Public Event PresionoLimpiar(sender As Object, e As EventArgs)

    Public ReadOnly Property EstaValidado As Boolean
        Get
            Try
                ' Empty or placeholder text returns False without calling BH.
                If txt.Text = "" OrElse txt.Text = My.Resources.General.Buscar Then Return False

                If BH.ValidaTexto(txt.Text) Then
                    ' Reading this property can rewrite Texto to BH.Seleccionado and raise
                    ' PresionoEnter, but only when the text actually differs.
                    If txt.Text <> BH.Seleccionado Then
                        txt.Text = BH.Seleccionado
                        RaiseEvent PresionoEnter(Me, New EventArgs)
                    End If
                    Return True
                End If

                Return False
            Catch ex As Exception

                Dim ent As SylaVel.Entorno = Nothing
                Excepciones.ProcesarExcepciones(ex, "", "", ent)
                Return False
            End Try
        End Get
    End Property


End Class


Public Class MyTextBox
    Inherits Krypton.Toolkit.KryptonTextBox

    Private alreadyFocused As Boolean

    ''' <summary>
    ''' This is the inner WinForms TextBox of the Krypton control; the handlers attach here because
    ''' focus and mouse events arrive on it.
    ''' </summary>
    Private ReadOnly txt As TextBox

    Public Sub New()

        txt = TextBox

        AddHandler txt.Leave, AddressOf TOnLeave
        AddHandler txt.GotFocus, AddressOf TOnGotFocus
        AddHandler txt.MouseUp, AddressOf TOnMouseUp

    End Sub

    Public Sub TOnLeave(sender As Object, e As EventArgs)
        alreadyFocused = False
    End Sub

    Public Sub TOnGotFocus(sender As Object, e As EventArgs)
        ' Check current mouse button state to see if tabbing into
        ' the TextBox using the keyboard
        If MouseButtons = MouseButtons.None Then
            SelectAll()
            ' Setting the flag here keeps the next mouse-up from selecting the text again.
            alreadyFocused = True
        End If
    End Sub

    Public Sub TOnMouseUp(sender As Object, mevent As MouseEventArgs)
        'if the control did not already have the focus
        If Not alreadyFocused AndAlso SelectionLength = 0 Then
            alreadyFocused = True
            SelectAll()
        End If
    End Sub

End Class

End Namespace

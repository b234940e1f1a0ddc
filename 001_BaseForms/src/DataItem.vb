' Describes one field of a data-entry form (name, caption, data type, kind of control, size,
' layout and flags) and moves values between callers and the WinForms or Krypton control attached
' to it. The constructors only record metadata. The control and its caption label are attached
' later through Control and Label, and until then Valor reads Nothing and a write only remembers
' the value. Valor picks the concrete control class from TipoControl, and the typed Val*
' properties and HaCambiado all read through it, so a change to that mapping affects them too.
' Each write to Valor keeps the raw value as the baseline that HaCambiado and ValAnterior use.
Imports BaseForms.TipoAcceso
Imports Krypton.Toolkit
Imports Comunes.FuncionesComunes

Namespace BaseForms

Public Class DataItem
#Region "Declaraciones"
    Private nombre_ As String
    Private etiqueta_ As String
    Private tipoDato_ As Type
    Private tipoControl_ As TiposDeControl
    Private largoMaximo_ As Integer
    Private aceptaNulos_ As Boolean
    Private ancho_ As Integer
    Private oculto_ As Boolean
    Private soloLectura_ As Boolean
    Private formato_ As String
    Private parametros_ As PropertyCollection
    ''' <summary>
    ''' The editing control attached from outside; Valor casts it according to TipoControl, so the
    ''' two must agree or the casts throw InvalidCastException.
    ''' </summary>
    Private control_ As Control
    ''' <summary>
    ''' Caption label for the control, set through Label or located by CambiarEtiqueta; the
    ''' VisibleChanged handler keeps its visibility in step with the control.
    ''' </summary>
    Private label_ As KryptonLabel
    ''' <summary>
    ''' Last value written through Valor, whether or not a control was attached; HaCambiado compares
    ''' against it and ValAnterior converts it.
    ''' </summary>
    Private valorAnterior_ As Object
    Private grupo_ As String
    Private marcado_ As Boolean
    Private agregarCheckBoxHeader_ As Boolean
    Private usarPk_ As Boolean
    Private dejarEspacioEnOculto_ As Boolean
    Private subTotal_ As Boolean
    Private colSpan_ As Short
    Private rowSpan_ As Short
    Private presentacion_ As TiposDePresentacion
    Private habilitado_ As Boolean
    Private imagen_ As Image
    Private valida_ As Boolean
    Private tab_ As String
#End Region

#Region "Constructores"
    ''' <summary>
    ''' Leaves every field at its default, so all flags including Valida are False and TipoDato,
    ''' Control and Label are Nothing until set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets up a text-box field with no length limit that accepts nulls. TipoDato is kept as given
    ''' and may stay Nothing, because no default is derived here. Valor is never written, so the
    ''' baseline stays Nothing and Valida stays False.
    ''' </summary>
    Public Sub New(ByVal aNombre As String, _
                   ByVal aEtiqueta As String, _
                   ByVal aAncho As Integer, _
                   Optional ByVal aFormato As String = "", _
                   Optional ByVal aTipoDato As System.Type = Nothing)

        Me.Nombre = aNombre
        Me.Etiqueta = aEtiqueta
        Me.TipoDato = aTipoDato
        Me.TipoControl = TiposDeControl.eTextBox
        Me.LargoMaximo = 0
        Me.AceptaNulos = True
        Me.Ancho = aAncho
        Me.Formato = aFormato
        Me.UsarPk = False
        Me.DejarEspacioEnOculto = False
        subTotal_ = False
    End Sub

    ''' <summary>
    ''' Builds a field of any control kind. It picks a data type when none is passed, stores the
    ''' initial value as the baseline and marks the field valid.
    ''' </summary>
    Public Sub New(ByVal aNombre As String, _
                   ByVal aEtiqueta As String, _
                   Optional ByVal aTipoControl As TiposDeControl = TiposDeControl.eTextBox, _
                   Optional ByVal aLargoMaximo As Integer = 0, _
                   Optional ByVal aAceptaNulos As Boolean = True, _
                   Optional ByVal sParametros As PropertyCollection = Nothing, _
                   Optional ByVal aTipoDato As System.Type = Nothing, _
                   Optional ByVal aValor As Object = Nothing, _
                   Optional ByVal sGrupo As String = Nothing, _
                   Optional bSoloLectura As Boolean = False, _
                   Optional nColSpan As Short = 0, _
                   Optional nRowSpan As Short = 0)

        ' Text-like kinds, numeric and lookup kinds, date and time kinds, and the check box each
        ' get a default type. Any other kind (combo, radio, color and so on) keeps TipoDato as
        ' Nothing.
        If aTipoDato Is Nothing Then
            Select Case aTipoControl
                Case TiposDeControl.eTextBox, TiposDeControl.eTextBoxMemo, TiposDeControl.eCUIT, TiposDeControl.eTextBoxClave, TiposDeControl.eNroCuenta
                    aTipoDato = System.Type.GetType(t.String)
                Case TiposDeControl.eNumerico, TiposDeControl.eBuscador
                    aTipoDato = System.Type.GetType(t.Int32)
                Case TiposDeControl.eFecha, TiposDeControl.eHora
                    aTipoDato = System.Type.GetType(t.DateTime)
                Case TiposDeControl.eCheckBox
                    aTipoDato = System.Type.GetType(t.Boolean)
            End Select
        End If
        Me.Nombre = aNombre
        Me.Etiqueta = aEtiqueta
        Me.TipoDato = aTipoDato
        Me.TipoControl = aTipoControl
        Me.LargoMaximo = aLargoMaximo
        Me.AceptaNulos = aAceptaNulos
        ' control_ is always Nothing during construction, so this only records aValor as the
        ' baseline for HaCambiado and ValAnterior, without touching any control.
        Me.Valor(False) = aValor
        Me.Parametros = sParametros
        Me.Grupo = sGrupo
        Me.UsarPk = False
        Me.DejarEspacioEnOculto = False
        subTotal_ = False
        Me.SoloLectura = bSoloLectura
        Me.ColSpan = nColSpan
        Me.RowSpan = nRowSpan
        Valida = True
    End Sub
#End Region

#Region "Propiedades"
    Public Property Imagen() As Image
        Get
            Return imagen_
        End Get
        Set(ByVal value As Image)
            imagen_ = value
        End Set
    End Property

    Public Property Presentacion() As TiposDePresentacion
        Get
            Return presentacion_
        End Get
        Set(ByVal value As TiposDePresentacion)
            presentacion_ = value
        End Set
    End Property

    Public Property ColSpan() As Short
        Get
            Return colSpan_
        End Get
        Set(ByVal value As Short)
            colSpan_ = value
        End Set
    End Property

    Public Property RowSpan() As Short
        Get
            Return rowSpan_
        End Get
        Set(ByVal value As Short)
            rowSpan_ = value
        End Set
    End Property

    ''' <summary>
    ''' When nulls are not accepted, the getter returns True whatever was stored. For example, with
    ''' AceptaNulos = False and a stored False, the result is True.
    ''' </summary>
    Public Property AgregarCheckBoxHeader() As Boolean
        Get
            Return (agregarCheckBoxHeader_ Or Not Me.AceptaNulos)
        End Get
        Set(ByVal value As Boolean)
            agregarCheckBoxHeader_ = value
        End Set
    End Property

    ''' <summary>
    ''' Forced to True in the same way whenever AceptaNulos is False, so clearing Marcado has a
    ''' visible effect only on fields that accept nulls.
    ''' </summary>
    Public Property Marcado() As Boolean
        Get
            Return (marcado_ Or Not Me.AceptaNulos)
        End Get
        Set(ByVal value As Boolean)
            marcado_ = value
        End Set
    End Property

    Public Property Formato() As String
        Get
            Return formato_
        End Get
        Set(ByVal value As String)
            formato_ = value
        End Set
    End Property

    Public Property Control() As Control
        Get
            Return control_
        End Get
        Set(ByVal value As Control)
            control_ = value
        End Set
    End Property

    Public Property Label() As KryptonLabel
        Get
            Return label_
        End Get
        Set(ByVal value As KryptonLabel)
            label_ = value
        End Set
    End Property

    Public Property Grupo() As String
        Get
            Return grupo_
        End Get
        Set(ByVal value As String)
            grupo_ = value
        End Set
    End Property

    Public Property SoloLectura() As Boolean
        Get
            Return soloLectura_
        End Get
        Set(ByVal value As Boolean)
            soloLectura_ = value
        End Set
    End Property

    Public Property Oculto() As Boolean
        Get
            Return oculto_
        End Get
        Set(ByVal value As Boolean)
            oculto_ = value
        End Set
    End Property

    Public Property Ancho() As Integer
        Get
            Return ancho_
        End Get
        Set(ByVal value As Integer)
            ancho_ = value
        End Set
    End Property

    Public Property Parametros() As PropertyCollection
        Get
            Return parametros_
        End Get
        Set(ByVal value As PropertyCollection)
            parametros_ = value
        End Set
    End Property

    Public Property AceptaNulos() As Boolean
        Get
            Return aceptaNulos_
        End Get
        Set(ByVal value As Boolean)
            aceptaNulos_ = value
        End Set
    End Property

    Public Property LargoMaximo() As Integer
        Get
            Return largoMaximo_
        End Get
        Set(ByVal value As Integer)
            largoMaximo_ = value
        End Set
    End Property

    Public Property TipoControl() As TiposDeControl
        Get
            Return tipoControl_
        End Get
        Set(ByVal value As TiposDeControl)
            tipoControl_ = value
        End Set
    End Property

    Public Property TipoDato() As Type
        Get
            Return tipoDato_
        End Get
        Set(ByVal value As Type)
            tipoDato_ = value
        End Set
    End Property

    Public Property Etiqueta() As String
        Get
            Return etiqueta_
        End Get
        Set(ByVal value As String)
            etiqueta_ = value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return nombre_
        End Get
        Set(ByVal value As String)
            nombre_ = value
        End Set
    End Property

    Public Property UsarPk() As Boolean
        Get
            Return usarPk_
        End Get
        Set(ByVal value As Boolean)
            usarPk_ = value
        End Set
    End Property

    Public Property DejarEspacioEnOculto() As Boolean
        Get
            Return dejarEspacioEnOculto_
        End Get
        Set(ByVal value As Boolean)
            dejarEspacioEnOculto_ = value
        End Set
    End Property

    Public Property SubTotal() As Boolean
        Get
            Return subTotal_
        End Get
        Set(ByVal value As Boolean)
            subTotal_ = value
        End Set
    End Property

    Public Property Habilitado() As Boolean
        Get
            Return habilitado_
        End Get
        Set(ByVal value As Boolean)
            habilitado_ = value
        End Set
    End Property

    Public Property Valida() As Boolean
        Get
            Return valida_
        End Get
        Set(ByVal value As Boolean)
            valida_ = value
        End Set
    End Property

    ''' <summary>
    ''' pk matters only for the lookup text box and the combo box: True reads the selected key,
    ''' False reads the displayed text. The setter honours pk only for the combo box.
    ''' </summary>
    Public Property Valor(Optional ByVal pk As Boolean = False) As Object
        Get
            ' With no control attached, every read returns Nothing, including for kinds that would
            ' otherwise return DBNull.Value.
            If Me.control_ Is Nothing Then
                Return Nothing
            End If
            Select Case Me.TipoControl
                Case TiposDeControl.eBuscador
                    If pk Then
                        Return DirectCast(Me.control_, BuscadorTextBox).BH.PKSeleccionada
                    Else
                        Return DirectCast(Me.control_, BuscadorTextBox).Texto
                    End If

                Case TiposDeControl.eComboBox
                    If pk Then
                        ' When nothing is selected (for example, text typed that matches no item),
                        ' the typed text is returned in place of a key.
                        If DirectCast(Me.control_, KryptonComboBox).SelectedValue Is Nothing Then
                            Return DirectCast(Me.control_, KryptonComboBox).Text
                        Else
                            Return DirectCast(Me.control_, KryptonComboBox).SelectedValue
                        End If
                    Else
                        Return DirectCast(Me.control_, KryptonComboBox).Text
                    End If

                Case TiposDeControl.eTextBox, TiposDeControl.eTextBoxClave
                    Return DirectCast(Me.control_, KryptonTextBox).Text

                Case TiposDeControl.eTextBoxMemo
                    Return DirectCast(Me.control_, TextBoxMemo).Texto

                Case TiposDeControl.eCheckBox
                    Return DirectCast(Me.control_, KryptonCheckBox).CheckState

                Case TiposDeControl.eFecha
                    With DirectCast(Me.control_, FastDatePicker)
                        ' An unset date comes back as DBNull.Value, so it can be written to a
                        ' nullable database column; any other date passes through NNDate.
                        If .Value = Nothing Then
                            Return DBNull.Value
                        Else
                            Return NNDate(.Value)
                        End If
                    End With

                Case TiposDeControl.eHora
                    With DirectCast(Me.control_, System.Windows.Forms.DateTimePicker)
                        ' DBNull.Value is returned only when the picker shows its check box and
                        ' the box is unticked. Otherwise the date part and milliseconds are
                        ' dropped; for example, 14:05:30.750 gives 14:05:30.
                        If .ShowCheckBox And Not .Checked Then
                            Return DBNull.Value
                        Else
                            Return New TimeSpan(.Value.Hour, .Value.Minute, .Value.Second)
                        End If
                    End With

                Case TiposDeControl.eNumerico
                    Return DirectCast(Me.control_, NumericTextBox).Valor

                Case TiposDeControl.eAnos
                    Return DirectCast(Me.control_, CboAno).Valor

                Case TiposDeControl.eMeses
                    Return DirectCast(Me.control_, CboMeses).Valor

                Case TiposDeControl.eCUIT
                    Return DirectCast(Me.control_, CUIT).Valor

                Case TiposDeControl.eNroCuenta
                    Return DirectCast(Me.control_, NroCuenta).Valor

                Case TiposDeControl.eRadioButton
                    Return DirectCast(Me.control_, KryptonRadioButton).Checked

                Case TiposDeControl.eColorCombo
                    ' The colour is read as a packed ARGB integer, and the setter rebuilds it with
                    ' Color.FromArgb, so both directions round-trip through Int32.
                    Return DirectCast(Me.control_, KryptonColorButton).SelectedColor.ToArgb

                Case TiposDeControl.eNumeroCompro
                    Return DirectCast(Me.control_, NroCompro).TextoAGrabar

                Case TiposDeControl.eLink
                    Return DirectCast(Me.control_, KryptonLinkLabel).Text
                Case TiposDeControl.eMontos
                    Return DirectCast(Me.control_, NumericTextBox2).Valor
                ' Kinds not listed, eLabel among them, read back as Nothing even though the setter
                ' writes eLabel.
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As Object)
            ' The baseline is recorded before the null-control check, so writes made before a
            ' control is attached still count for HaCambiado.
            valorAnterior_ = value
            If Me.control_ Is Nothing Then Exit Property
            Select Case Me.TipoControl
                Case TiposDeControl.eBuscador
                    With DirectCast(Me.control_, BuscadorTextBox)
                        ' If the lookup accepts the text, the control shows the lookup's own
                        ' selected entry rather than the raw text passed in.
                        If .BH.ValidaTexto(NNString(value)) Then
                            .Texto = .BH.Seleccionado
                        Else
                            .Texto = NNString(value)
                        End If
                    End With

                Case TiposDeControl.eTextBox, TiposDeControl.eTextBoxClave
                    ' A Formato other than this constant right-aligns the text and formats the
                    ' value through Format. A few upper-cased formats map to fixed patterns, and
                    ' one of them adds a suffix. When the upper-cased format equals the outer
                    ' constant, the text is left unchanged.
                    If Me.Formato <> a.am.뀟끲 Then
                        DirectCast(Me.control_, KryptonTextBox).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                        Select Case Me.Formato.ToUpper
                            Case a.am.뀂끓
                                DirectCast(Me.control_, KryptonTextBox).Text = Format(value, Me.Formato)
                            Case a.am.뀧끒
                                DirectCast(Me.control_, KryptonTextBox).Text = Format(value, a.am.뀂끁)
                            Case a.am.뀂뀓
                                DirectCast(Me.control_, KryptonTextBox).Text = Format(value, a.am.뀂끁) & a.am.뀂뀞
                            Case a.am.뀟끲
                            Case Else
                                DirectCast(Me.control_, KryptonTextBox).Text = Format(value, Me.Formato)
                        End Select
                    Else
                        DirectCast(Me.control_, KryptonTextBox).Text = NNString(value)
                    End If

                Case TiposDeControl.eTextBoxMemo
                    DirectCast(Me.control_, TextBoxMemo).Texto = NNString(value)

                Case TiposDeControl.eComboBox

                    If pk Then
                        DirectCast(Me.control_, KryptonComboBox).SelectedValue = value
                    Else
                        DirectCast(Me.control_, KryptonComboBox).Text = NNString(value)
                    End If

                Case TiposDeControl.eCheckBox

                    ' A nullable check box takes three states. A value whose type name matches the
                    ' constant is cast directly to a CheckState. Otherwise the integer form
                    ' decides: 0 unticks, 1 ticks, and above 1 is Indeterminate (for example, 2).
                    ' A negative number leaves the state as it was.
                    If AceptaNulos Then
                        If value IsNot Nothing AndAlso value.GetType().Name = t.Int32 Then
                            DirectCast(Me.control_, KryptonCheckBox).CheckState = CType(value, System.Windows.Forms.CheckState)
                        Else
                            If NNInt32(value) = 0 Then DirectCast(Me.control_, KryptonCheckBox).CheckState = System.Windows.Forms.CheckState.Unchecked
                            If NNInt32(value) = 1 Then DirectCast(Me.control_, KryptonCheckBox).CheckState = System.Windows.Forms.CheckState.Checked
                            If NNInt32(value) > 1 Then DirectCast(Me.control_, KryptonCheckBox).CheckState = System.Windows.Forms.CheckState.Indeterminate
                        End If
                    Else
                        ' Without nulls the box is two-state, and any value is reduced to True or
                        ' False by NNBoolean.
                        DirectCast(Me.control_, KryptonCheckBox).Checked = NNBoolean(value)
                    End If

                Case TiposDeControl.eFecha
                    DirectCast(Me.control_, FastDatePicker).Value = NNDateTime(value)

                Case TiposDeControl.eHora
                    With DirectCast(Me.control_, System.Windows.Forms.DateTimePicker)
                        ' Only the hours, minutes and seconds parts are used and placed on today's
                        ' date. For example, a TimeSpan of 1.02:00:00 shows as 02:00:00 today,
                        ' because its day part is dropped.
                        Dim ts As TimeSpan = NNTimeSpan(value)
                        .Value = New Date(Now.Year, Now.Month, Now.Day, ts.Hours, ts.Minutes, ts.Seconds)
                    End With

                Case TiposDeControl.eNumerico
                    ' For this one format the number is formatted to text and parsed back with
                    ' CDbl, so the control receives the value in the shape that format produces.
                    If Formato = a.am.뀂끓 Then
                        DirectCast(Me.control_, NumericTextBox).Valor = CDbl(Format(NNDouble(value), Me.Formato))
                    Else
                        DirectCast(Me.control_, NumericTextBox).Valor = NNDouble(value)
                    End If


                Case TiposDeControl.eAnos
                    DirectCast(Me.control_, CboAno).Valor = NNInt32(value)

                Case TiposDeControl.eMeses
                    DirectCast(Me.control_, CboMeses).Valor = NNInt32(value)

                Case TiposDeControl.eCUIT
                    DirectCast(Me.control_, CUIT).Valor = NNString(value)

                Case TiposDeControl.eRadioButton
                    DirectCast(Me.control_, KryptonRadioButton).Checked = NNBoolean(value)

                Case TiposDeControl.eColorCombo
                    DirectCast(Me.control_, KryptonColorButton).SelectedColor = Color.FromArgb(NNInt32(value))

                Case TiposDeControl.eNumeroCompro
                    DirectCast(Me.control_, NroCompro).TextoAGrabar = NNString(value)
                Case TiposDeControl.eNroCuenta
                    DirectCast(Me.control_, NroCuenta).Valor = NNString(value)
                Case TiposDeControl.eLink
                    DirectCast(Me.control_, KryptonLinkLabel).Text = NNString(value)
                Case TiposDeControl.eLabel
                    DirectCast(Me.control_, KryptonLabel).Text = NNString(value)
                Case TiposDeControl.eMontos
                    DirectCast(Me.control_, NumericTextBox2).Valor = NNDouble(value)
                ' Kinds with no mapping leave the control untouched, but the baseline above has
                ' already been updated.
                Case Else
                    Exit Property
            End Select
        End Set
    End Property
    Public Event CambiarVisibilidad As EventHandler

    ''' <summary>
    ''' For a check box the caption is the box's own text. For other kinds the caption label is
    ''' found by a name prefix plus the control's name, searching the parent's controls recursively.
    ''' The first match is stored in label_, so the visibility handler follows it from then on.
    ''' </summary>
    Public Sub CambiarEtiqueta(ByVal Text As String)
        Try
            Etiqueta = Text
            If TipoControl = TiposDeControl.eCheckBox Then
                Control.Text = Etiqueta
            Else
                ' If no label carries that name, the stored Etiqueta changes but nothing on screen
                ' does.
                If Control.Parent.Controls.Find(a.am.뀭뀎 & Control.Name, True).Count = 0 Then Exit Sub
                label_ = TryCast(Control.Parent.Controls.Find(a.am.뀭뀎 & Control.Name, True).ElementAt(0), KryptonLabel)
                label_.Text = Etiqueta
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing until a control is attached. Each call adds another subscription, but the
    ''' handler only copies visibility, so a repeated run gives the same result.
    ''' </summary>
    Public Sub AddVisibleChangedEventHandler()
        If Me.Control IsNot Nothing Then
            AddHandler Me.Control.VisibleChanged, AddressOf Control_CambiarVisibilidad
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the control's Visible onto its caption label; label_ must be set first, through
    ''' Label or CambiarEtiqueta, or nothing happens.
    ''' </summary>
    Private Sub Control_CambiarVisibilidad(sender As Object, e As System.EventArgs)
        If label_ IsNot Nothing Then
            If Control.Visible = True Then
                label_.Visible = True
            Else
                label_.Visible = False
            End If
        End If
    End Sub

    Public Property Tab() As String
        Get
            Return tab_
        End Get
        Set(ByVal value As String)
            tab_ = value
        End Set
    End Property

    ''' <summary>
    ''' Compares the baseline with the current key-mode reading as strings. For example, if the
    ''' baseline "ABC" was written to a text box and the user edited it to "ABD", the result is
    ''' True. For a combo box, a baseline holding text is compared with the selected key.
    ''' </summary>
    Public ReadOnly Property HaCambiado() As Boolean
        Get
            Return NNString(valorAnterior_) <> ValString
        End Get
    End Property

    ''' <summary>
    ''' Reads with pk True (the key for a lookup or combo box) but writes with the default pk False
    ''' (the displayed text), so a value read here and written back may not give the same selection.
    ''' </summary>
    Public Property ValString() As String
        Get
            Return NNString(Me.Valor(True))
        End Get
        Set(ByVal value As String)
            Me.Valor = value
        End Set
    End Property

    ''' <summary>
    ''' ValDateTime, ValSingle, ValDouble, ValDecimal, ValByte and ValBoolean read with pk False, so
    ''' for a combo box they convert the displayed text rather than the key.
    ''' </summary>
    Public ReadOnly Property ValDateTime() As Date
        Get
            Return NNDateTime(Me.Valor)
        End Get
    End Property

    Public ReadOnly Property ValTimeSpan() As TimeSpan
        Get
            ' A TimeSpan Valor is returned as it is. Otherwise takes the time of day from the date
            ' conversion of Valor, to whole seconds.
            Dim v As Object = Me.Valor
            If TypeOf v Is TimeSpan Then Return DirectCast(v, TimeSpan)
            Dim d As Date = NNDateTime(v)

            Return New TimeSpan(d.Hour, d.Minute, d.Second)
        End Get
    End Property

    Public ReadOnly Property ValSingle() As Single
        Get
            Return NNSingle(Me.Valor)
        End Get
    End Property

    Public ReadOnly Property ValDouble() As Double
        Get
            Return NNDouble(Me.Valor)
        End Get
    End Property

    Public ReadOnly Property ValDecimal() As Decimal
        Get
            Return NNDecimal(Me.Valor)
        End Get
    End Property

    Public ReadOnly Property ValByte() As Byte()
        Get
            Return NNByte(Me.Valor)
        End Get
    End Property

    ''' <summary>
    ''' The integer readers use pk True, so for a lookup or combo box they convert the selected key,
    ''' which is what an id column would hold.
    ''' </summary>
    Public ReadOnly Property ValInt32() As Integer
        Get
            Return NNInt32(Me.Valor(True))
        End Get
    End Property

    Public ReadOnly Property ValInt16() As Int16
        Get
            Return NNInt16(Me.Valor(True))
        End Get
    End Property

    Public ReadOnly Property ValInt64() As Int64
        Get
            Return NNInt64(Me.Valor(True))
        End Get
    End Property

    Public Property ValBoolean() As Boolean
        Get
            Return NNBoolean(Me.Valor)
        End Get
        Set(ByVal value As Boolean)
            ' Goes through the Valor setter, so it also resets the baseline used by HaCambiado.
            Me.Valor = value
        End Set
    End Property

    ''' <summary>
    ''' Converts the last written value to Int64 whatever its original type, which makes it useful
    ''' mainly for fields whose previous value was a numeric key.
    ''' </summary>
    Public ReadOnly Property ValAnterior() As Int64
        Get
            Return NNInt64(valorAnterior_)
        End Get
    End Property

#End Region

End Class

End Namespace

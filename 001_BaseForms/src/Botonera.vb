' Provides a panel of Krypton buttons built from a DataItems list, and reports which item was
' clicked. Setting Tipo fills Items with a preset list (unless it is eManual) and then calls
' ReCrearControles. ReCrearControles disposes the old buttons and creates one button per eligible
' item, storing each button in the item's Control. Clicks flow through HaceClick, which maps the
' clicked button back to its item and raises HizoClick. Items must exist before Tipo is set,
' because the setter clears and fills it.
Imports Krypton.Toolkit

Namespace BaseForms
Public Class Botonera
    Public PH As Comunes.IParametrosHelper
    ''' <summary>
    ''' Entries from which ReCrearControles builds buttons. Each rendered entry gets its button
    ''' stored in Control, and HaceClick and SetImage rely on that link.
    ''' </summary>
    Public Items As DataItems
    ''' <summary>
    ''' Backing field for Tipo, written by the Tipo setter, which also rebuilds the buttons.
    ''' </summary>
    Private Tipo_ As TiposDeBotoneras
    ''' <summary>
    ''' Raised for each button click, carrying the item that Items associates with the clicked
    ''' button.
    ''' </summary>
    Public Event HizoClick(d As DataItem)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
              ControlStyles.OptimizedDoubleBuffer Or _
              ControlStyles.UserPaint, True)
        Me.UpdateStyles()
        ' Items must be created before Tipo is assigned, because the Tipo setter clears and fills
        ' it. Swapping these two lines would fail with a null reference.
        Me.Items = New DataItems
        ' Default preset, so a new instance starts with Aceptar and Cancelar buttons.
        Me.Tipo = TiposDeBotoneras.eAceptarCancelar
    End Sub
    ''' <summary>
    ''' Wraps the panel's own FlowDirection. Changing it alone does not reorder existing buttons;
    ''' the direction-dependent creation order only takes effect at the next ReCrearControles.
    ''' </summary>
    Public Property Alineado As System.Windows.Forms.FlowDirection
        Get
            Return Me.FlowDirection
        End Get
        Set(value As System.Windows.Forms.FlowDirection)
            Me.FlowDirection = value
        End Set
    End Property

    Public Property Tipo As TiposDeBotoneras
        Get
            Return Tipo_
        End Get
        Set(value As TiposDeBotoneras)
            Tipo_ = Value
            ' eManual keeps whatever the caller put in Items, and every other type discards the
            ' current entries and loads its preset. Each preset entry uses the same resource text
            ' as name and label, and the image lookup in ReCrearControles matches on that name.
            If Tipo <> TiposDeBotoneras.eManual Then
                Items.Clear()
                Select Case Me.Tipo
                    Case TiposDeBotoneras.eAceptarCancelar
                        With Me.Items
                            .Add(My.Resources.Aceptar, My.Resources.Aceptar, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Cancelar, My.Resources.Cancelar, BaseForms.TiposDeControl.eBoton)
                        End With
                    Case TiposDeBotoneras.eAceptarCancelarSalir
                        With Me.Items
                            .Add(My.Resources.Aceptar, My.Resources.Aceptar, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Cancelar, My.Resources.Cancelar, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Salir, My.Resources.Salir, BaseForms.TiposDeControl.eBoton)
                        End With
                    Case TiposDeBotoneras.eABMSimple
                        With Me.Items
                            .Add(My.Resources.Nuevo, My.Resources.Nuevo, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Editar, My.Resources.Editar, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Borrar, My.Resources.Borrar, BaseForms.TiposDeControl.eBoton)
                        End With
                    Case TiposDeBotoneras.eABMFull
                        With Me.Items
                            .Add(My.Resources.Nuevo, My.Resources.Nuevo, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Editar, My.Resources.Editar, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Borrar, My.Resources.Borrar, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Imprimir, My.Resources.Imprimir, BaseForms.TiposDeControl.eBoton)
                            .Add(My.Resources.Copiar, My.Resources.Copiar, BaseForms.TiposDeControl.eBoton)
                        End With
                    Case TiposDeBotoneras.eSalir
                        With Me.Items
                            .Add(My.Resources.Salir, My.Resources.Salir, BaseForms.TiposDeControl.eBoton)
                            ' Only eSalir changes the direction, placing its single button at the
                            ' right. Other presets keep whatever direction was set before.
                            Me.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
                        End With
                End Select
            End If
            ' Runs for every type, including eManual, so reassigning Tipo also refreshes the
            ' buttons after a caller edits Items.
            Me.ReCrearControles()
        End Set
    End Property

    Public Overloads Sub BorrarControles()
        ' Empties both the item list and the panel, so the next ReCrearControles shows no buttons
        ' until items are added again.
        Me.Items.Clear()
        Me.Controls.Clear()
    End Sub

    Public Overloads Sub ReCrearControles()
        Me.SuspendLayout()
        ' Disposing a child removes it from Controls, so walking from the end keeps the remaining
        ' indexes valid.
        For idx As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(idx).Dispose()
        Next
        Me.Controls.Clear()
        Dim b As KryptonButton
        Dim Desde As Integer
        Dim Hasta As Integer
        Dim Paso As Integer
        ' Flow directions that place the first added control at the right or bottom get the items
        ' in reverse, so the visual order still matches Items. Example: with Items [Aceptar,
        ' Cancelar] and RightToLeft, Cancelar is added first and sits rightmost, then Aceptar goes
        ' to its left, reading Aceptar, Cancelar.
        If Me.Alineado = Windows.Forms.FlowDirection.LeftToRight Or Me.Alineado = Windows.Forms.FlowDirection.TopDown Then
            Desde = 0
            Hasta = Me.Items.Count - 1
            Paso = 1
        Else
            Desde = Me.Items.Count - 1
            Hasta = 0
            Paso = -1
        End If
        For i = Desde To Hasta Step Paso
            Dim d As DataItem = Me.Items(i)

            If Not d Is Nothing Then
                ' An item whose label equals the ElementoSinNombre resource text, or that is not
                ' of button type, gets no button and keeps whatever Control it already had.
                If d.Etiqueta <> My.Resources.ElementoSinNombre And d.TipoControl = BaseForms.TiposDeControl.eBoton Then
                    b = New KryptonButton
                    With b
                        .Name = d.Nombre
                        .Text = d.Etiqueta
                        .Visible = Not (d.Oculto)
                        ' Width steps by label length: more than 15 characters gives 160, 11 to 15
                        ' gives 140, and anything shorter gives 120. A 12-character label gets
                        ' 140.
                        Select Case d.Etiqueta.Length
                            Case Is > 15
                                .Width = 160
                            Case Is > 10
                                .Width = 140
                            Case Else
                                .Width = 120
                        End Select
                        .Height = 38
                        .Margin = New Padding(1)
                        .StateCommon.Content.Image.ImageH = PaletteRelativeAlign.Near
                        .StateCommon.Content.Image.ImageV = PaletteRelativeAlign.Center
                        .StateCommon.Content.Padding = New Padding(-1, -1, -1, -1)
                        .StateCommon.Content.ShortText.MultiLine = InheritBool.True
                        .StateCommon.Content.ShortText.MultiLineH = PaletteRelativeAlign.Near
                        .StateCommon.Content.ShortText.TextH = PaletteRelativeAlign.Near
                        .StateCommon.Content.ShortText.TextV = PaletteRelativeAlign.Center
                        .StateCommon.Content.ShortText.Trim = PaletteTextTrim.EllipsisCharacter
                        .StateCommon.Content.ShortText.Font = Me.Font
                        ' Known names get a fixed icon. Any other name falls back to an image
                        ' resource named by the item's Grupo, or to settings32 when Grupo is unset
                        ' or names no image.
                        Select Case d.Nombre
                            Case My.Resources.Nuevo
                                .Values.Image = My.Resources.pageAdd32
                            Case My.Resources.Editar
                                .Values.Image = My.Resources.pageEdit32
                            Case My.Resources.Borrar
                                .Values.Image = My.Resources.pageMinus32
                            Case My.Resources.Imprimir
                                .Values.Image = My.Resources.printer32
                            Case My.Resources.Copiar
                                .Values.Image = My.Resources.copiar32
                            Case My.Resources.Aceptar
                                .Values.Image = My.Resources.check32
                            Case My.Resources.Cancelar
                                .Values.Image = My.Resources.close32
                            Case My.Resources.Salir
                                .Values.Image = My.Resources.power32
                            Case My.Resources.Buscar
                                .Values.Image = My.Resources.lupa32
                            Case My.Resources.Filtros
                                .Values.Image = My.Resources.anota32
                            Case My.Resources.Ayuda
                                .Values.Image = My.Resources.foco32
                            Case My.Resources.Certificados
                                .Values.Image = My.Resources.torta32
                            Case My.Resources.Procesos
                                .Values.Image = My.Resources.barras32
                            Case Else
                                If d.Grupo <> My.Resources.ElementoSinNombre AndAlso TypeOf My.Resources.ResourceManager.GetObject(d.Grupo) Is Image Then
                                    .Values.Image = My.Resources.ResourceManager.GetObject(d.Grupo)
                                Else
                                    .Values.Image = My.Resources.settings32
                                End If
                        End Select
                        ' TabIndex uses the item's index, so tab order follows Items even when
                        ' buttons were added in reverse.
                        .TabIndex = i
                        .Enabled = Not d.SoloLectura
                    End With
                    ' Every button shares one handler; the d.Control link set next is what lets
                    ' HaceClick find the item again.
                    AddHandler b.Click, AddressOf HaceClick
                    d.Control = b
                    Me.Controls.Add(b)
                End If
            End If
        Next
        Me.WrapContents = True 'si es true al agotar el ancho salta

        Me.ResumeLayout()
    End Sub
    Private Sub HaceClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Items resolves the clicked button back to its DataItem through the Control link set in
        ' ReCrearControles.
        RaiseEvent HizoClick(Me.Items.GetItemFromControl(sender))
    End Sub
    ''' <summary>
    ''' Replaces a rendered button's icon. d must not be Nothing, and an item whose Control is not a
    ''' KryptonButton is left unchanged.
    ''' </summary>
    Public Sub SetImage(ByVal d As DataItem, ByVal img As System.Drawing.Image)
        Dim b As KryptonButton = TryCast(d.Control, KryptonButton)
        If Not b Is Nothing Then b.Values.Image = img
    End Sub

End Class
End Namespace

' Coordinates the controls of an add, edit, delete and browse screen: an ABM button bar, an
' accept/cancel bar, a grid, a filter text box, a filter panel, a main data panel, and lists of
' extra panels and editable grids. Property setters link the grid into the data panel and the
' filter box, and push PH to the children. Each click on either bar goes through CambiarEstado,
' which enables or disables the pieces for the current EstadosPanel mode, and then reaches the
' form through BotoneraABMClick.
Imports Comunes

Namespace BaseForms
Public Class CRUD
    Inherits ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Necesario para la compatibilidad del Diseñador de componentes
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el diseñador.
        InitializeComponent()

    End Sub

    'Component reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on explicit disposal, and the Finally makes sure
            ' the base class is disposed even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de componentes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de componentes necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de componentes.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Holds the current mode as a String, although it is always compared with EstadosPanel values,
    ''' and starts in query mode.
    ''' </summary>
    Private Estado_ As String = EstadosPanel.eConsulta
    Private WithEvents BotoneraABM_ As Botonera
    Private WithEvents BotoneraAceptar_ As Botonera
    Private WithEvents Grilla_ As Grilla
    Private WithEvents FilterTextbox_ As FilterTextBox
    Private WithEvents DataPanel_ As DataPanel
    Private WithEvents FilterPanel_ As FilterPanel
    Private PH_ As IParametrosHelper

    Property PH() As IParametrosHelper
        Get
            Return PH_
        End Get
        Set(Value As IParametrosHelper)
            ' The value reaches only children that are already assigned, so PH must be set after
            ' the grid, filter box, filter panel and data panel. Assigning Nothing clears only
            ' this field and leaves the children's PH unchanged.
            PH_ = Value
            If Value IsNot Nothing Then
                If Grilla_ IsNot Nothing Then Grilla_.PH = Value
                If FilterTextbox_ IsNot Nothing Then FilterTextbox_.PH = Value
                If FilterPanel_ IsNot Nothing Then FilterPanel_.PH = Value
                If DataPanel_ IsNot Nothing Then DataPanel_.PH = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raised after either button bar has been handled, so subscribers see Estado and the controls
    ''' already switched.
    ''' </summary>
    Public Event BotoneraABMClick(ByVal d As DataItem)
    Property Estado() As String
        Get
            Return Estado_
        End Get
        Set(Value As String)
            Estado_ = Value
        End Set
    End Property

    Property BotoneraABM() As Botonera
        Get
            Return BotoneraABM_
        End Get
        Set(Value As Botonera)
            BotoneraABM_ = Value

        End Set
    End Property
    Property BotoneraAceptar() As Botonera
        Get
            Return BotoneraAceptar_
        End Get
        Set(Value As Botonera)
            BotoneraAceptar_ = Value

        End Set
    End Property
    Property GrillaABM As Grilla
        Get
            Return Grilla_
        End Get
        Set(Value As Grilla)
            ' Linking runs from both sides: this setter links an existing DPABM and FTABM, and
            ' their setters link back to an existing grid, so the assignment order does not
            ' matter. The filter panel is never linked.
            Grilla_ = Value
            If DPABM IsNot Nothing Then DPABM.GrillaEnlazada = GrillaABM
            If FTABM IsNot Nothing Then FTABM.Grilla = GrillaABM
        End Set
    End Property

    Property FTABM As FilterTextBox
        Get
            Return FilterTextbox_
        End Get
        Set(Value As FilterTextBox)
            FilterTextbox_ = Value
            If GrillaABM IsNot Nothing AndAlso Value IsNot Nothing Then FilterTextbox_.Grilla = GrillaABM
        End Set
    End Property

    Property FPABM As FilterPanel
        Get
            Return FilterPanel_
        End Get
        Set(Value As FilterPanel)
            FilterPanel_ = Value

        End Set
    End Property

    Property DPABM As DataPanel
        Get
            Return DataPanel_
        End Get
        Set(Value As DataPanel)
            DataPanel_ = Value
            If GrillaABM IsNot Nothing AndAlso Value IsNot Nothing Then DPABM.GrillaEnlazada = GrillaABM
        End Set
    End Property
    ''' <summary>
    ''' The list reference is fixed but callers fill it with panels that follow the main data panel
    ''' between modes; Nothing entries are skipped.
    ''' </summary>
    Private ReadOnly Paneles_ As New List(Of DataPanel)
    ReadOnly Property OtrosPaneles() As List(Of DataPanel)
        Get
            Return Paneles_
        End Get

    End Property

    Private ReadOnly GrillasEditables_ As New List(Of Grilla)
    ReadOnly Property GrillasEditables() As List(Of Grilla)
        Get
            Return GrillasEditables_
        End Get

    End Property
    ''' <summary>
    ''' Accept and Cancel are enabled exactly when the mode is not query, while the ABM bar, grid
    ''' and filters are enabled only in query mode, so browsing and editing exclude each other.
    ''' Query mode also focuses the grid and resets every data panel; the other modes are pushed to
    ''' the panels by the ABM click handler, not here.
    ''' </summary>
    Public Sub CambiarEstado(Optional ByVal e As EstadosPanel = EstadosPanel.eConsulta)

        Estado = e
        With BotoneraAceptar
            .Items(MiAceptarBoton.NombreDeAceptar).Control.Enabled = Estado <> EstadosPanel.eConsulta
            .Items(MiAceptarBoton.NombreDeCancelar).Control.Enabled = Estado <> EstadosPanel.eConsulta
        End With

        If BotoneraABM IsNot Nothing Then BotoneraABM.Enabled = Estado = EstadosPanel.eConsulta
        If GrillaABM IsNot Nothing Then GrillaABM.Enabled = Estado = EstadosPanel.eConsulta
        If FTABM IsNot Nothing Then FTABM.Enabled = Estado = EstadosPanel.eConsulta
        If FPABM IsNot Nothing Then FPABM.Enabled = Estado = EstadosPanel.eConsulta
        If GrillaABM IsNot Nothing Then If Estado = EstadosPanel.eConsulta Then GrillaABM.Focus()
        If Estado = EstadosPanel.eConsulta Then If DPABM IsNot Nothing Then DPABM.Estado = EstadosPanel.eConsulta


        For Each p As DataPanel In OtrosPaneles
            If Estado = EstadosPanel.eConsulta Then If p IsNot Nothing Then p.Estado = EstadosPanel.eConsulta

        Next

        ' Only eAgregando and eEditable make these grids editable with add and delete allowed.
        ' eEliminar, like eConsulta, leaves them read-only, and SetearGrilla applies the change.
        For Each g As Grilla In GrillasEditables
            If Estado = EstadosPanel.eAgregando Or Estado = EstadosPanel.eEditable Then
                g.Tipo = TiposDeGrillas.eEditable
                g.PuedeAgregar = True
                g.PuedeEliminar = True
            Else
                g.Tipo = TiposDeGrillas.eConsulta
                g.PuedeAgregar = False
                g.PuedeEliminar = False
            End If
            g.SetearGrilla()
        Next
    End Sub

    ''' <summary>
    ''' Add and Edit call CambiarEstado and then put the main and extra panels in the same mode.
    ''' Delete only calls CambiarEstado, so the panels keep their mode while Accept and Cancel
    ''' become available. Any other item is only forwarded.
    ''' </summary>
    Private Sub BotoneraABM__HizoClick(ByVal d As DataItem) Handles BotoneraABM_.HizoClick
        Select Case d.Nombre
            Case MiBotonera.NombreDeAgregar
                CambiarEstado(EstadosPanel.eAgregando)
                DPABM.Estado = EstadosPanel.eAgregando
                For Each p As DataPanel In OtrosPaneles
                    If p IsNot Nothing Then p.Estado = EstadosPanel.eAgregando

                Next

            Case MiBotonera.NombreDeEditar
                CambiarEstado(EstadosPanel.eEditable)
                DPABM.Estado = EstadosPanel.eEditable
                For Each p As DataPanel In OtrosPaneles
                    If p IsNot Nothing Then p.Estado = EstadosPanel.eEditable

                Next

            Case MiBotonera.NombreDeEliminar
                CambiarEstado(EstadosPanel.eEliminar)
        End Select

        RaiseEvent BotoneraABMClick(d)

    End Sub

    ''' <summary>
    ''' Cancel returns everything to query mode. Accept only sends the MiSistema.TDT keystrokes to
    ''' the focused control and leaves the mode unchanged.
    ''' </summary>
    Private Sub BotoneraAceptar__HizoClick(ByVal d As DataItem) Handles BotoneraAceptar_.HizoClick
        Select Case d.Nombre
            Case MiAceptarBoton.NombreDeCancelar
                CambiarEstado(EstadosPanel.eConsulta)

            Case MiAceptarBoton.NombreDeAceptar
                My.Computer.Keyboard.SendKeys(MiSistema.TDT)

        End Select
        RaiseEvent BotoneraABMClick(d)

    End Sub
End Class
End Namespace

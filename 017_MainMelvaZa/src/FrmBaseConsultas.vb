Imports Comunes.FuncionesComunes

Namespace Global.BaseForms

    ''' <summary>
    ''' Base of the query forms: a filter panel on top, the result grid, a totals panel and two
    ''' button bars. The derived form fills the panels in its Load and overrides the handlers it needs.
    ''' </summary>
    Public Class FrmBaseConsultas
        Inherits FrmBase

        ''' <summary>
        ''' Owns FastReportes1, which is created with this container, so Dispose below releases it
        ''' along with the form.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Disposes the owned components only on an explicit dispose, not on the finalizer path,
        ''' then lets the base form release its own resources.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
            Me.FP = New FiltrosConsultas()
            Me.DG = New Grilla()
            Me.DP = New DataPanel()
            Me.BTOpciones = New BotoneraConsultas()
            Me.BTGeneral = New BotoneraConsultas()
            Me.FastReportes1 = New FastReportes(Me.components)
            CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.Panel1.SuspendLayout()
            Me.TableLayoutPanel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Panel1
            '
            Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
            '
            'TableLayoutPanel1
            '
            Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
            Me.TableLayoutPanel1.ColumnCount = 2
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
            Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
            Me.TableLayoutPanel1.Controls.Add(Me.DG, 0, 1)
            Me.TableLayoutPanel1.Controls.Add(Me.DP, 0, 2)
            Me.TableLayoutPanel1.Controls.Add(Me.BTOpciones, 0, 3)
            Me.TableLayoutPanel1.Controls.Add(Me.BTGeneral, 1, 3)
            Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
            Me.TableLayoutPanel1.SetColumnSpan(Me.DG, 2)
            Me.TableLayoutPanel1.SetColumnSpan(Me.DP, 2)
            Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
            Me.TableLayoutPanel1.RowCount = 4
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
            '
            'FP
            '
            Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
            Me.FP.Name = "FP"
            Me.FP.TabIndex = 0
            '
            'DG
            '
            Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
            Me.DG.Name = "DG"
            Me.DG.TabIndex = 1
            Me.DG.Tipo = TiposDeGrillas.Grilla_de_datos_de_SQL
            '
            'DP
            '
            Me.DP.Dock = System.Windows.Forms.DockStyle.Fill
            Me.DP.Name = "DP"
            Me.DP.TabIndex = 2
            '
            'BTOpciones
            '
            Me.BTOpciones.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
            Me.BTOpciones.AutoSize = True
            Me.BTOpciones.Name = "BTOpciones"
            Me.BTOpciones.TabIndex = 3
            '
            'BTGeneral
            '
            Me.BTGeneral.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
            Me.BTGeneral.Anchor = System.Windows.Forms.AnchorStyles.Right
            Me.BTGeneral.AutoSize = True
            Me.BTGeneral.Name = "BTGeneral"
            Me.BTGeneral.TabIndex = 4
            '
            'FrmBaseConsultas
            '
            Me.ClientSize = New System.Drawing.Size(1008, 689)
            Me.Name = "FrmBaseConsultas"
            CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.Panel1.ResumeLayout(False)
            Me.TableLayoutPanel1.ResumeLayout(False)
            Me.TableLayoutPanel1.PerformLayout()
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' The layout has two columns split 60/40 and four rows. FP spans the top row at its
        ''' natural height, DG spans the second row and takes all spare height, DP spans the third,
        ''' and the last row holds BTOpciones in the left cell and BTGeneral in the right.
        ''' </summary>
        Protected Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Protected Friend WithEvents FP As FiltrosConsultas
        ''' <summary>
        ''' Set up as an SQL data grid. Derived forms fill it and react to it through the DG_
        ''' handlers below.
        ''' </summary>
        Protected Friend WithEvents DG As Grilla
        Protected Friend WithEvents DP As DataPanel
        ''' <summary>
        ''' Flows left to right from the left cell. BTGeneral flows right to left and is anchored to
        ''' the right edge of its cell, so the two bars grow toward opposite sides.
        ''' </summary>
        Protected Friend WithEvents BTOpciones As BotoneraConsultas
        Protected Friend WithEvents BTGeneral As BotoneraConsultas
        Protected Friend WithEvents FastReportes1 As FastReportes

        ''' <summary>Name of the description item that a lookup of the filter panel fills.</summary>
        Protected Friend FP_DescripcionName As String = String.Empty

#Region "Filter panel"
        ''' <summary>
        ''' Each handler here is empty and bound to its event by this class's Handles clause. Since
        ''' the call is virtual, a derived form only overrides the method and receives the event
        ''' without adding a Handles clause of its own.
        ''' </summary>
        Protected Friend Overridable Sub FP_Consultar(ByVal cp As Dictionary(Of String, Object)) Handles FP.Consultar
        End Sub
        ''' <summary>
        ''' bh is ByRef so an override can hand a finder helper back to the panel. If the override
        ''' does not assign it, the panel gets back what it passed in.
        ''' </summary>
        Protected Friend Overridable Sub FP_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        End Sub
        Protected Friend Overridable Sub FP_BuscadorPresionaEnter(ByVal d As DataItem) Handles FP.BuscadorPresionaEnter
        End Sub
        Protected Friend Overridable Sub FP_NecesitoComboBox(ByVal d As DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        End Sub
        ''' <summary>
        ''' The base leaves the item d untouched, so without an override it keeps whatever value the
        ''' panel gave it.
        ''' </summary>
        Protected Friend Overridable Sub FP_NecesitoValorPorDefecto(ByVal d As DataItem) Handles FP.NecesitoValorPorDefecto
        End Sub
        Protected Friend Overridable Sub FP_HizoCheck(ByVal d As DataItem) Handles FP.HizoCheck
        End Sub
        Protected Friend Overridable Sub FP_ComboChange(ByVal d As DataItem) Handles FP.ComboChange
        End Sub
        Protected Friend Overridable Sub FP_HabilitoCampo(ByVal d As DataItem) Handles FP.HabilitoCampo
        End Sub
#End Region

#Region "Grid"
        ''' <summary>
        ''' DobleClick is the grid's own event and DoubleClick is the standard control event. They
        ''' are separate, so overriding one does not handle the other.
        ''' </summary>
        Protected Friend Overridable Sub DG_DobleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DG.DobleClick
        End Sub
        Protected Friend Overridable Sub DG_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DG.DoubleClick
        End Sub
        ''' <summary>
        ''' Receives the newly selected row itself, while DG_SelectionChanged below gets no
        ''' arguments and must read the selection from DG.
        ''' </summary>
        Protected Friend Overridable Sub DG_CambioFilaSeleccionada(ByVal r As DataGridViewRow) Handles DG.CambioFilaSeleccionada
        End Sub
        Protected Friend Overridable Sub DG_SelectionChanged() Handles DG.SelectionChanged
        End Sub
        ''' <summary>
        ''' e is ByRef in these cell handlers, so an override can assign new event arguments back to
        ''' the grid.
        ''' </summary>
        Protected Friend Overridable Sub DG_CeldaEntro(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DG.CeldaEntro
        End Sub
        Protected Friend Overridable Sub DG_CeldaValidada(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DG.CeldaValidada
        End Sub
        Protected Friend Overridable Sub DG_FilaValidada(ByVal row As DataGridViewRow, ByRef e As DataGridViewCellEventArgs) Handles DG.FilaValidada
        End Sub
        ''' <summary>
        ''' The arguments carry Cancel. The base never sets it, so without an override no cell is
        ''' held back here.
        ''' </summary>
        Protected Friend Overridable Sub DG_ValidaCelda(ByVal row As DataGridViewRow, ByVal Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DG.ValidaCelda
        End Sub
        ''' <summary>
        ''' Gets the row and the column name where Enter was pressed, so an override can branch on
        ''' campo without reading the current cell.
        ''' </summary>
        Protected Friend Overridable Sub DG_PresionoEnter(ByVal row As DataGridViewRow, ByVal campo As String) Handles DG.PresionoEnter
        End Sub
        Protected Friend Overridable Sub DG_GroupClick(ByVal Row As Krypton.Toolkit.Suite.Extended.Outlook.Grid.OutlookGridRow) Handles DG.GroupClick
        End Sub
#End Region

#Region "Button bars"
        ''' <summary>
        ''' The pressed button arrives as its DataItem. Overrides branch on d.Nombre, the name the
        ''' button was added with, as FrmAsistente's click handler does.
        ''' </summary>
        Protected Friend Overridable Sub BTOpciones_HizoClick(ByVal d As DataItem) Handles BTOpciones.HizoClick
        End Sub
        ''' <summary>
        ''' Fired by the right-hand bar only, so the same button name on both bars reaches two
        ''' different handlers.
        ''' </summary>
        Protected Friend Overridable Sub BTGeneral_HizoClick(ByVal d As DataItem) Handles BTGeneral.HizoClick
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Filter panel of the query forms, with the names of the filters they share.
    ''' </summary>
    Public Class FiltrosConsultas
        Inherits FilterPanel

        ''' <summary>
        ''' Each property returns the entry of Items under its own name through NameOf. An item must
        ''' therefore be added under exactly that name, and renaming a property changes the key it
        ''' looks up.
        ''' </summary>
        Public ReadOnly Property Asiento As DataItem
            Get
                Return Items(NameOf(Asiento))
            End Get
        End Property
        Public ReadOnly Property CBTesoreria As DataItem
            Get
                Return Items(NameOf(CBTesoreria))
            End Get
        End Property
        Public ReadOnly Property Chofer As DataItem
            Get
                Return Items(NameOf(Chofer))
            End Get
        End Property
        Public ReadOnly Property Cliente As DataItem
            Get
                Return Items(NameOf(Cliente))
            End Get
        End Property
        Public ReadOnly Property CodPos As DataItem
            Get
                Return Items(NameOf(CodPos))
            End Get
        End Property
        Public ReadOnly Property DC As DataItem
            Get
                Return Items(NameOf(DC))
            End Get
        End Property
        Public ReadOnly Property DCC As DataItem
            Get
                Return Items(NameOf(DCC))
            End Get
        End Property
        Public ReadOnly Property DDV As DataItem
            Get
                Return Items(NameOf(DDV))
            End Get
        End Property
        Public ReadOnly Property DesdeCta As DataItem
            Get
                Return Items(NameOf(DesdeCta))
            End Get
        End Property
        Public ReadOnly Property DesdeCtaBco As DataItem
            Get
                Return Items(NameOf(DesdeCtaBco))
            End Get
        End Property
        Public ReadOnly Property FormaPago As DataItem
            Get
                Return Items(NameOf(FormaPago))
            End Get
        End Property
        Public ReadOnly Property HDV As DataItem
            Get
                Return Items(NameOf(HDV))
            End Get
        End Property
        Public ReadOnly Property HastaCta As DataItem
            Get
                Return Items(NameOf(HastaCta))
            End Get
        End Property
        Public ReadOnly Property HastaCtaBco As DataItem
            Get
                Return Items(NameOf(HastaCtaBco))
            End Get
        End Property
        Public ReadOnly Property Total As DataItem
            Get
                Return Items(NameOf(Total))
            End Get
        End Property
        Public ReadOnly Property Transporte As DataItem
            Get
                Return Items(NameOf(Transporte))
            End Get
        End Property
        ''' <summary>
        ''' Vehiculo here is a filter item; the button bar's Vehiculos is a different key, so the
        ''' two do not collide.
        ''' </summary>
        Public ReadOnly Property Vehiculo As DataItem
            Get
                Return Items(NameOf(Vehiculo))
            End Get
        End Property

        ''' <summary>Names of the filter and total items of the pending-lines query.</summary>
        Public NotInheritable Class Var
            ''' <summary>
            ''' Values equal the member names, and Cap below holds each caption under the same
            ''' member name, so a caller pairs Var.Suma with Cap.Suma.
            ''' </summary>
            Public Const CheckMostrarComoLista As String = "CheckMostrarComoLista"
            Public Const Suma As String = "Suma"
            Public Const Cantidad As String = "Cantidad"
            Public Const PromedioPonderado As String = "PromedioPonderado"
        End Class

        ''' <summary>Captions of those items.</summary>
        Public NotInheritable Class Cap
            ''' <summary>
            ''' CheckMostrarComoLista and PromedioPonderado have captions that differ from their
            ''' keys. Suma and Cantidad use the key text as the caption.
            ''' </summary>
            Public Const CheckMostrarComoLista As String = "Mostrar como lista"
            Public Const Suma As String = "Suma"
            Public Const Cantidad As String = "Cantidad"
            Public Const PromedioPonderado As String = "Promedio ponderado"
        End Class
    End Class

    ''' <summary>
    ''' Button bar of the query forms, with the names of the buttons they share.
    ''' </summary>
    Public Class BotoneraConsultas
        Inherits Botonera

        ''' <summary>
        ''' Uses the same NameOf lookup as the filter panel: each property finds the button added
        ''' under its own name in Items.
        ''' </summary>
        Public ReadOnly Property Agregar As DataItem
            Get
                Return Items(NameOf(Agregar))
            End Get
        End Property
        Public ReadOnly Property Cobrar As DataItem
            Get
                Return Items(NameOf(Cobrar))
            End Get
        End Property
        Public ReadOnly Property Consultar As DataItem
            Get
                Return Items(NameOf(Consultar))
            End Get
        End Property
        Public ReadOnly Property Eliminar As DataItem
            Get
                Return Items(NameOf(Eliminar))
            End Get
        End Property
        Public ReadOnly Property Facturar As DataItem
            Get
                Return Items(NameOf(Facturar))
            End Get
        End Property
        Public ReadOnly Property Imprimir As DataItem
            Get
                Return Items(NameOf(Imprimir))
            End Get
        End Property
        Public ReadOnly Property Modificar As DataItem
            Get
                Return Items(NameOf(Modificar))
            End Get
        End Property
        Public ReadOnly Property Revisar As DataItem
            Get
                Return Items(NameOf(Revisar))
            End Get
        End Property
        Public ReadOnly Property Salir As DataItem
            Get
                Return Items(NameOf(Salir))
            End Get
        End Property
        Public ReadOnly Property Seleccionadas As DataItem
            Get
                Return Items(NameOf(Seleccionadas))
            End Get
        End Property
        Public ReadOnly Property Staff As DataItem
            Get
                Return Items(NameOf(Staff))
            End Get
        End Property
        Public ReadOnly Property Vehiculos As DataItem
            Get
                Return Items(NameOf(Vehiculos))
            End Get
        End Property
        Public ReadOnly Property Ventas As DataItem
            Get
                Return Items(NameOf(Ventas))
            End Get
        End Property
        ''' <summary>
        ''' Ver and Consultar are separate keys; a bar that adds only one of them is reached through
        ''' that property alone.
        ''' </summary>
        Public ReadOnly Property Ver As DataItem
            Get
                Return Items(NameOf(Ver))
            End Get
        End Property
    End Class

End Namespace

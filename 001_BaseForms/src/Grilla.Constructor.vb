' Declares the events, default settings and constructor of a grid user control whose other members
' are defined elsewhere in the partial class. The constructor enables buffered custom painting,
' sets the font, creates the item collection and sets the grid mode before calling Reset.
Imports FastReport
Namespace BaseForms
Partial Public Class Grilla
    Inherits System.Windows.Forms.UserControl

    Public Event NecesitoComboBox As NecesitoComboBoxEventHandler
    Public Event NecesitoBuscadorHelper As NecesitoBuscadorHelperEventHandler
    Public Event BuscadorPresionaEnter As BuscadorPresionaEnterEventHandler
    Public Event RowHeaderClick As RowHeaderClickEventHandler
    Public Event ReportRowClick As ReportRowClickEventHandler
    Public Event CambioCelda As CambioCeldaEventHandler

    Private Tipo_ As TiposDeGrillas = TiposDeGrillas.eConsulta
    Private PermitirReajustarTamañoFilas_ As Boolean = True
    Private CargandoDatos_ As Boolean = False
    Private MostrarBuscadorAutomaticamente_ As Boolean = True
    Private strPieOriginal As String = ""

    ''' <summary>
    ''' WithEvents lets methods handle this FastReport data band's events through Handles clauses.
    ''' </summary>
    Private WithEvents RowBand As FastReport.DataBand

    Private molstHeaderCheckBox As New Dictionary(Of Integer, CheckBox)

    Public Sub New()
        InitializeComponent()
        ' These three styles together make the control paint itself in one buffered pass, which
        ' reduces flicker. UpdateStyles applies them immediately.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()
        Me.Font = New Font("", 9.0F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Items = New DataItems()
        Tipo = TiposDeGrillas.eConsulta
        Reset()
        Titulo = ""
        OcultarColumnas = False
    End Sub

End Class
End Namespace

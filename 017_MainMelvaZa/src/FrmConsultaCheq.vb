Imports BaseForms
Imports Comunes.FuncionesComunes

''' <summary>
''' The third-party cheques that went through a cash turn: those whose movements carry the turn
''' ANroMov (of register ACaja) from ADesde to AHasta.
''' </summary>
Public Class FrmConsultaCheq
    Inherits FrmBase

    ''' <summary>
    ''' These must be set before the form is shown; Load reads ANroMov, ADesde and AHasta into the
    ''' query.
    ''' </summary>
    Public ACaja As Integer
    Public ANroMov As Integer
    Public ADesde As Date
    Public AHasta As Date

    Private WithEvents DG As Grilla
    Private WithEvents BT As Botonera
    Private dtCheques As DataTable

    ''' <summary>
    ''' The grid and the button bar are built in code and added to Panel1, with the bar docked at
    ''' the bottom.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        DG = New Grilla With {.Dock = DockStyle.Fill, .Name = "DG", .Tipo = TiposDeGrillas.Consulta, .Titulo = "Cheques de terceros"}
        BT = New Botonera With {.Dock = DockStyle.Bottom, .Name = "BT", .Alineado = FlowDirection.RightToLeft, .AutoSize = True}
        Panel1.Controls.Add(DG)
        Panel1.Controls.Add(BT)
        ClientSize = New Size(900, 500)
        Text = "Cheques del turno"
    End Sub

    Private Sub FrmConsultaCheq_Load(sender As Object, e As EventArgs) Handles Me.Load
        With BT
            .PH = Ent.PH
            ' The list is cleared first so the bar holds only Imprimir and Salir, and
            ' ReCrearControles is called once it is complete.
            .Items.Clear()
            .Items.Add("Imprimir", "&Imprimir", TiposDeControl.Boton)
            .Items.Add("Salir", "&Salir", TiposDeControl.Boton)
            .ReCrearControles()
        End With
        DG.PH = Ent.PH
        ' Parameters are cleared first so none left from an earlier query are sent with this one.
        Ent.DB.ClearAllParameters()
        Ent.DB.AddParameter("NROMOV", ANroMov)
        Ent.DB.AddParameter("DESDE", ADesde)
        Ent.DB.AddParameter("HASTA", AHasta)
        ' GP's result is placed before each parameter name in the SQL text.
        Dim p As String = Ent.DB.GP()
        ' The turn number is matched against M.CAJA_ and both date limits are inclusive; the LEFT
        ' JOIN keeps cheques without a bank row, with BANCO empty, and rows are ordered by
        ' movement date, then cheque number.
        dtCheques = Ent.Query("SELECT C.NUMERO_ AS NUMERO, B.NOMBRE_ AS BANCO, C.FECVEN_ AS VENCE, C.TITULA_ AS TITULAR, C.MONTO_ AS IMPORTE, M.FECHA_ AS FECHA, M.ESTADO_ AS ESTADO, M.ASIENT_ AS ASIENTO" &
                              " FROM MOVCHEQUES3 M INNER JOIN CHEQUES3 C ON C.NUMINT_ = M.NUMINT_ LEFT JOIN BANCOS B ON B.NUMERO_ = C.BANCO_" &
                              " WHERE M.CAJA_ = " & p & "NROMOV AND M.FECHA_ >= " & p & "DESDE AND M.FECHA_ <= " & p & "HASTA ORDER BY M.FECHA_, C.NUMERO_")
        DG.DSource = dtCheques
        ' The footer shows the row count, e.g. "Cheques: 0" when nothing matches.
        DG.Pie = "Cheques: " & dtCheques.Rows.Count.ToString
        DG.SetearGrilla()
    End Sub

    ''' <summary>
    ''' Buttons are matched by the name given as the first argument of Items.Add.
    ''' </summary>
    Private Sub BT_HizoClick(d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "Imprimir"
                DG.Report.Print()
            Case "Salir"
                Close()
        End Select
    End Sub

End Class

' Windows form for generating month-by-month adjustment entries. On load it builds the helpers,
' reads the result-accounts and REI parameters, lays out the controls and shows the indices that
' match the filter panel. Changing any year or month rebuilds the shared fechaDsd and fechaHst
' fields, validates them and refreshes the grid. The Procesar button then walks those fields one
' month at a time.
Imports BaseForms
Imports Comunes.FuncionesComunes

Public Class FrmAjuste
    Private Sis As SylaVel.Sistema
    Private ContableHelper As BE_Contabilidad.BEContabilidad
    Private dtIndices As DataTable
    Private CtasDeResultado As String, CtaREI As String
    Private fechaDsd As DateTime, fechaHst As DateTime

    Private Sub FrmAjuste_Load(sender As Object, e As EventArgs) Handles Me.Load
        Ent.UseCase = Me.UseCase
        Me.Sis = New SylaVel.Sistema(Ent)
        Me.ContableHelper = New BE_Contabilidad.BEContabilidad(Ent)

        ' If the RESULTADOS parameter cannot be set, a fixed fallback list is used. If CUENTAREI
        ' cannot be set, CtaREI stays Nothing.
        If Ent.PH.Setear("RESULTADOS") Then
            Me.CtasDeResultado = Ent.PH.TEXTO1_
        Else
            Me.CtasDeResultado = "8,9,95"
        End If
        If Ent.PH.Setear("CUENTAREI") Then
            Me.CtaREI = Ent.PH.TEXTO1_
        End If
        ' Controls must exist before the query, because ConsultarIndices reads its filters from
        ' the panel items created here.
        Me.ConfigurarControles()
        Me.dtIndices = Me.ContableHelper.ConsultarIndices(Me.FP.Filtros)
        Me.DGIndices.DSource = Me.dtIndices
        Me.DGIndices.SetearGrilla()
    End Sub

    Protected Friend Sub FP_NecesitoComboBox(d As DataItem) Handles FP.ComboChange
        Select Case d.Nombre
            Case "DESDEA", "DESDEM", "HASTAA", "HASTAM"
                Try
                    ' Each bound is day 1 of its month. A month outside 1 to 12, or a bad year,
                    ' throws. If only fechaHst fails, fechaDsd already holds the new value while
                    ' fechaHst keeps the old one, and the grid is not refreshed.
                    fechaDsd = New DateTime(NNInt16(FP.Items("DESDEA").Valor), NNInt16(FP.Items("DESDEM").Valor), 1)
                    fechaHst = New DateTime(NNInt16(FP.Items("HASTAA").Valor), NNInt16(FP.Items("HASTAM").Valor), 1)
                Catch ex As ArgumentOutOfRangeException
                    Exit Sub
                End Try
                ' The returned flag is ignored. The error it sets on DESDEM is what HayErrores
                ' later reports.
                Me.ValidarFechas()
                With DGIndices
                    .DSource = Me.ContableHelper.ConsultarIndices(Me.FP.Filtros)
                    .SetearGrilla()
                End With
        End Select
    End Sub

    Protected Friend Sub BTOpciones_HizoClick(d As DataItem) Handles BTOpciones.HizoClick
        Select Case d.Nombre
            Case "PROCGENERAR"
                Me.GenerarAsientoAjuste()
        End Select
    End Sub

    Protected Friend Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case "SALIR"
                Me.Close()
        End Select
    End Sub

    Private Sub ConfigurarControles()
        With Me.FP
            .Items.Clear()
            .Columnas = 2
            .PH = Me.Ent.PH
            .Height = 120
            .Items.Add("DESDEA", "Periodo", TiposDeControl.TEXTBOX, , , , Type.GetType("System.Int32"))
            .Items.Add("DESDEM", "Mes", TiposDeControl.COMBO, , , , Type.GetType("System.Int32"))
            ' Two locked spacers separate the Desde pair from the Hasta pair.
            .Items.Add("", "", TiposDeControl.ESPACIO, lock:=True)
            .Items.Add("", "", TiposDeControl.ESPACIO, lock:=True)
            .Items.Add("HASTAA", "Hasta", TiposDeControl.TEXTBOX, , , , Type.GetType("System.Int32"))
            .Items.Add("HASTAM", "Mes", TiposDeControl.COMBO, , , , Type.GetType("System.Int32"))
            .ReCrearControles()
        End With

        With Me.DGIndices
            .PH = Me.Ent.PH
            .Items.Add("CODIGO", "Indice", TiposDeControl.LABEL, lock:=True)
            .Items.Add("DESCRIPCION", "Descripcion", TiposDeControl.LABEL, lock:=True)
            .Items.Add("MEDDIF", "Medicion Diferente a la Fecha", TiposDeControl.LABEL, lock:=True)
            ' dtIndices is still Nothing on first load, so the grid starts empty until the load
            ' handler rebinds it.
            .DSource = Me.dtIndices
            .SetearGrilla()
        End With

        With Me.BTOpciones
            .PH = Me.Ent.PH
            .Items.Clear()
            .Items.Add("PROCGENERAR", "Procesar", TiposDeControl.BOTON, lock:=True).Grupo = "PROCESO"
            .ReCrearControles()
        End With

        With Me.BTGeneral
            .PH = Me.Ent.PH
            .Items.Clear()
            .Items.Add("SALIR", "Salir", TiposDeControl.BOTON, lock:=True)
            .ReCrearControles()
        End With
    End Sub

    Private Sub GenerarAsientoAjuste()
        ' Blocks processing while ValidarFechas has left an error on the panel.
        If Me.FP.HayErrores() Then
            FrmBase.MsgBox("Hay Errores de Validacion, revise", MsgBoxStyle.Exclamation, "Validaciones", "REVISE", "")
            Exit Sub
        End If
        Try
            ' If no combo has changed yet, both fields are DateTime.MinValue and the loop does not
            ' run.
            Dim laFecha As DateTime = fechaDsd
            ' fechaHst is exclusive. From month 1 to month 3 of one year, the loop covers months 1
            ' and 2, and equal bounds produce nothing.
            While laFecha < fechaHst
                'Para cada fecha
                Me.ContableHelper.Asi = New ASIENTOS(Me.Ent) With {.ASIDEP_ = Me.Ent.Usuario.DEPOSI_, _
                                            .ASINUM_ = 0, .CONCEP_ = "AJUSTE " & laFecha.Year & "/" & NombreMes(laFecha.Month), .FECHA_ = laFecha, _
                                            .NUMERO_ = 0, .OCULTA_ = False, .RESPON_ = Me.Ent.Usuario.NUMERO_, _
                                            .TIPO_ = NNInt16(ETipoAsientos.AJUSTE), .PRESUP_ = False}
                ' AddMonths keeps day 1, so every iteration starts on the first of a month.
                laFecha = laFecha.AddMonths(1)
            End While

        Catch ex As Exception
            ' Any exception in the loop stops processing of the remaining months and is shown to
            ' the user.
            FrmBase.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", "REVISE", "")
        End Try

    End Sub

    Private Function ValidarFechas() As Boolean
        Dim flgRet As Boolean = False
        ' Only a start later than the end is rejected. Equal months pass validation.
        If fechaDsd > fechaHst Then
            FP.SetError(FP.Items("DESDEM"), "La fecha Hasta debe ser posterior a la Desde")
        Else
            FP.SetError(FP.Items("DESDEM"), "")
            flgRet = True
        End If

        Return flgRet
    End Function
End Class

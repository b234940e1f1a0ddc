' Runs one stored export from its number, given directly or read from the form's parameters. Load
' checks the number, then builds one text filter per stored input the caller did not preset, plus
' the two buttons. Ejecutar merges the presets with the panel's values and hands them to the
' background worker. The worker fills dsDatos, or leaves it Nothing and keeps the error text.
' EndAsyncProcess then either reports that failure or loads the export's report layout onto the
' data, to preview or print it.
Imports BaseForms
Imports SylaVel
Imports Comunes.FuncionesComunes

''' <summary>
''' Runs the export NroExportacion: asks for its inputs (prefilled with Prefiltros, which also
''' win over the stored values), runs the queries of its files and shows the export's report on
''' the result, or prints it to Impresora when ImprimeDirecto, and closes when done if
''' CerrarAlFinalizar.
''' </summary>
Public Class FrmExportaciones
    Inherits FrmBase

    ''' <summary>
    ''' Zero means the number has not been set; Load then tries to read it from Parametros.
    ''' </summary>
    Public NroExportacion As Integer
    Public Prefiltros As Dictionary(Of String, Object)
    Public ImprimeDirecto As Boolean
    Public CerrarAlFinalizar As Boolean
    Public Impresora As String = ""

    Private Const kEjecutar As String = "Ejecutar"
    Private Const kSalir As String = "Salir"
    Private Const kPrefijoExportacion As String = "Exp_"

    Private WithEvents FP As FilterPanel
    Private WithEvents BT As Botonera
    Private Exp As EXPORTACIONES
    Private dsDatos As DataSet
    Private errEjecucion As String = ""

    Public Sub New()
        MyBase.New()
        FP = New FilterPanel With {.Dock = DockStyle.Fill, .Name = "FP", .SinBoton = True}
        BT = New Botonera With {.Dock = DockStyle.Bottom, .Name = "BT", .Alineado = FlowDirection.RightToLeft, .AutoSize = True}
        Panel1.Controls.Add(FP)
        Panel1.Controls.Add(BT)
        ClientSize = New Size(700, 400)
        Text = "Exportación"
    End Sub

    Private Sub FrmExportaciones_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Opened from a menu, the export number comes in the parameters as Exp_<number>.
        If NroExportacion = 0 AndAlso Parametros IsNot Nothing AndAlso Parametros.Trim.StartsWith(kPrefijoExportacion) Then
            ' For example, Parametros " Exp_12 " is trimmed to "Exp_12", and the text after the
            ' four-character prefix, "12", gives 12.
            NroExportacion = NNInt32(Parametros.Trim.Substring(kPrefijoExportacion.Length))
        End If
        ' An empty dictionary stands in for none, so ContainsKey below and the copy in Ejecutar
        ' need no null checks.
        If Prefiltros Is Nothing Then Prefiltros = New Dictionary(Of String, Object)

        Exp = New EXPORTACIONES(Ent) With {.NUMERO_ = NroExportacion}
        ' On an invalid number the form closes before any panel or button is built.
        If Not Exp.Validar() Then
            FrmBase.MsgBox("El número de exportación " & NroExportacion.ToString & " no es válido.", MsgBoxStyle.Information, "Exportaciones")
            Close()
            Exit Sub
        End If
        Text = Exp.NOMBRE_

        ' One filter a stored input that the caller did not give.
        Dim BE As New BEExportaciones(Ent)
        With FP
            .PH = Ent.PH
            .Items.Clear()
            Dim dtEntradas As DataTable = BE.ConsultarEntradas(NroExportacion)
            If dtEntradas IsNot Nothing Then
                For Each r As DataRow In dtEntradas.Rows
                    Dim clave As String = NNString(r("KEY_"))
                    ' Rows with an empty key are skipped. A preset key gets no control, so the
                    ' user cannot change that value.
                    If clave <> "" AndAlso Not Prefiltros.ContainsKey(clave) Then
                        .Items.Add(clave, NNString(r("NOMBRE_")), TiposDeControl.TextBox, 0, True, Nothing, GetType(String), NNString(r("VALDEF_")))
                    End If
                Next
            End If
            .ReCrearControles()
        End With
        With BT
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(kEjecutar, "&Ejecutar", TiposDeControl.Boton)
            .Items.Add(kSalir, "&Salir", TiposDeControl.Boton)
            .ReCrearControles()
        End With
    End Sub

    Private Sub FrmExportaciones_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' A direct print runs at once, with the caller's filters.
        If ImprimeDirecto AndAlso Exp IsNot Nothing Then Ejecutar()
    End Sub

    Private Sub BT_HizoClick(d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case kEjecutar
                Ejecutar()
            Case kSalir
                Close()
        End Select
    End Sub

    Private Sub Ejecutar()
        ' A run that is still in progress makes further clicks do nothing.
        If BW1.IsBusy Then Exit Sub
        ' The copy starts from the presets, and panel values are added only for new keys, so
        ' presets win. For example, presets {A=1} and panel {A=2, B=3} give {A=1, B=3}.
        Dim filtros As New Dictionary(Of String, Object)(Prefiltros)
        For Each k In FP.Filtros
            If Not filtros.ContainsKey(k.Key) Then filtros.Add(k.Key, k.Value)
        Next
        BW1.RunWorkerAsync(filtros)
    End Sub

    Protected Overrides Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Worker.ReportProgress(0, "Consultando datos...")
        ' Cleared on each run, so a failure message shows only this run's error.
        errEjecucion = ""
        Try
            dsDatos = New BEExportaciones(Ent).ConsultarDatos(NroExportacion, CType(e.Argument, Dictionary(Of String, Object)))
        Catch ex As Exception
            ' Nothing is the signal EndAsyncProcess reads to report the failure instead of
            ' building the report.
            dsDatos = Nothing
            errEjecucion = ex.Message
        End Try
    End Sub

    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)
        If dsDatos Is Nothing Then
            FrmBase.MsgBox("No se pudo ejecutar la exportación: " & errEjecucion, MsgBoxStyle.Exclamation, Exp.NOMBRE_)
            Exit Sub
        End If
        Dim IR As New BaseForms.IntelliReport With {.PH = Ent.PH, .Titulo = Exp.NOMBRE_}
        ' The layout comes from the export's FASTRE_ text; the data comes from the dataset the
        ' worker built.
        IR.Rep.LoadFromString(Exp.FASTRE_)
        IR.Ds = dsDatos
        If ImprimeDirecto Then
            IR.Print(Impresora)
        Else
            IR.Preview()
        End If
        ' Reached only after the report ran, so a failed run leaves the form open even when
        ' CerrarAlFinalizar is set.
        If CerrarAlFinalizar Then Close()
    End Sub

End Class

' Partial form code that runs stock adjustments through NeoHelper and RowaHelper and writes the
' outcome message into the shared field resultado. It also opens the selected voucher in FrmNoCon
' and refreshes this form when that window closes, unless BW1 is still running. Delegate types and
' a small order data class complete the file.
Imports FastReport
Imports FastReport.Barcode
Imports BaseForms
Imports BE_Comprobantes
Imports Serilog
Imports Serilog.Core
Imports Telerik.WinControls

Partial Public Class FrmPrepara1
    Inherits BaseForms.FrmBase

#Region "NEO Helper - Ajuste de Stock"

    ''' <summary>
    ''' As an Async Sub it returns to the caller at the Await, so resultado is set later and cannot
    ''' be awaited.
    ''' </summary>
    Private Async Sub DoAjustarNEO()
        ' Usa el helper Async para ajustar el stock de Neo
        Dim ajustados As Integer = Await NeoHelper.UpdateAllStock()
        ' A result of -1 means failure; any other count is appended, so 5 gives the adjust message
        ' followed by "5".
        If ajustados = -1 Then
            resultado = ModConstantesComprobantesControls.MENSAJE_ERROR_NEO
        Else
            resultado = ModConstantesComprobantesControls.MENSAJE_AJUSTES_NEO & ajustados.ToString
        End If
    End Sub

#End Region

#Region "Rowa Helper - Ajuste de Stock"
    Private Async Sub DoAjustarRowa()
        ' Usa el helper Async para ajustar el stock de Rowa
        If RowaHelper.Conectar Then
            Dim ajustados As Integer = Await RowaHelper.UpdateAllStock()
            resultado = ModConstantesComprobantesControls.MENSAJE_AJUSTES_Rowa & ajustados.ToString
        Else
            resultado = ModConstantesComprobantesControls.MENSAJE_ERROR_Rowa
        End If

    End Sub


#End Region

#Region "Abrir comprobante en nuevo Formulario"
    Private Sub AbrirComproParaModificar()
        ' A zero or negative id means no voucher is selected, so no form is created.
        If idCabecera <= 0 Then
            MsgBox("No hay Comprobante Seleccionado", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, TITULO_MENSAJE, BOTON, "", MsgBoxStyle.OkOnly, False)
            Exit Sub
        End If

        Try
            Dim formulario As New FrmNoCon
            ' The handler is attached before MostrarDatos so that the close is always observed.
            AddHandler formulario.FormClosed,
            Async Sub(s As Object, ev As FormClosedEventArgs)
                Try
                    If Not BW1.IsBusy Then
                        Await ActualizarInformacionAsync()
                    End If
                Catch ex As Exception
                    ' The outer Try has finished by the time this handler runs, so errors here
                    ' must be caught locally.
                    Excepciones.ProcesarExcepciones(ex, "", "", Nothing)
                End Try

            End Sub
            formulario.MostrarDatos(idCabecera, CABECERA_NOCON, Nothing)
        Catch ex As Exception
            MsgBox("No se proceso correctamente, Error: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, TITULO_MENSAJE, BOTON, "", MsgBoxStyle.OkOnly, False)
        End Try

    End Sub

#End Region

#Region "Delegados"
    Private Delegate Sub DoEventsCallback()
    Public Delegate Sub SetStateChangeCallback(text As String)
#End Region

End Class

#Region "Clase con los datos de los pedidos"
Class PedidoAControlar
    Public Property Id As Integer
    Public Property Compro As String
    Public Property CCte As Integer
End Class
#End Region

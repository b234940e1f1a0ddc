Imports BaseForms
Imports BaseForms.Excepciones
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes.FuncionesComunes

Public Class FrmCanHisNoRemitidas
    ''' <summary>
    ''' Consultar sends NroCuenta, Deposito and IdPedidoActual as query parameters, so the caller
    ''' must set them before the form loads.
    ''' </summary>
    Public NroCuenta As Integer
    Public Deposito As Integer
    Public IdPedidoActual As Integer
    ''' <summary>
    ''' Stays Nothing until ArmarSeleccion runs; after an OK result it holds copies of the rows with
    ''' a positive RestaEnviar.
    ''' </summary>
    Public DtSeleccion As DataTable

    Private dtOrigen As DataTable


    Private Sub FrmCanHisNoRemitidas_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            With DG
                .PH = Ent.PH
                .Items.Add(_Fecha_, _Fecha_, 8).SoloLectura = True
                .Items.Add(_Comprobante_, _Comprobante_, 14).SoloLectura = True
                .Items.Add(_Total_, _Total_, 12).SoloLectura = True
                .Items.Add(_ImporteOriginal_, _ImporteOriginal_, 12).SoloLectura = True
                .Items.Add(_Leyenda_, _Leyenda_, 28).SoloLectura = True
                .Items.Add(_Cantidad_, _Cantidad_, 12, eDecimales).SoloLectura = True
                .Items.Add(_CantidadAux_, _CantidadAux_, 10, eDecimales).SoloLectura = True
                ' RestaEnviar is the only visible column without SoloLectura, so it is the one
                ' value the user types.
                .Items.Add(_RestaEnviar_, _RestaEnviar_, 10, eDecimales)
                ' Width zero and hidden, but the column still goes with each row copied into
                ' DtSeleccion.
                .Items.Add(_IdRenglon_, _IdRenglon_, 0).Oculto = True
                .Tipo = TiposDeGrillas.Columnas
                .PuedeAgregar = False
                .PuedeEliminar = False
            End With

            With btAccion
                .PH = Ent.PH
                .Items.Clear()
                .Items.Add(_Todos_, _Todos_, True)
                .Items.Add(_Ninguno_, _Ninguno_, True)
                .ReCrearControles()
            End With

            Consultar()
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
    End Sub


    Private Sub Consultar()
        Dim SQL As String = cScriptCanHis
        Dim SQL_AF As String = cScriptCanHis_AF
        Dim Param As New Dictionary(Of String, Object) From {
            {_NroCuenta_, NroCuenta},
            {_Deposito_, Deposito},
            {_IdPedidoActual_, IdPedidoActual},
            {_FechaDesde_, Ent.FechaServer.AddMonths(-12)}
        }

        ' If the main script throws, the parameters on Ent.DB are cleared and the fallback script
        ' runs with the same dictionary; an error from the fallback reaches the Load handler's
        ' catch.
        Try
            dtOrigen = Ent.Query(SQL, Param)
        Catch
            Ent.DB.ClearAllParameters()
            dtOrigen = Ent.Query(SQL_AF, Param)
        End Try

        DG.DSource = dtOrigen
        DG.SetearGrilla()
        DG.Pie = Textos("_Leyendas_18") + dtOrigen.Rows.Count.ToString

    End Sub

    Private Sub FrmCanHisNoRemitidas_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown runs after Load, so an empty result closes the form with Cancel before the user
        ' can act.
        If dtOrigen Is Nothing OrElse dtOrigen.Rows.Count = 0 Then
            MsgBox(Textos("_Leyendas_20"), MsgBoxStyle.Information, Textos("_Leyendas_21"), Textos("_Leyendas_22"), DatosFijos, 0, False)
            DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub BtAccion_HizoClick(i As DataItem) Handles btAccion.HizoClick
        If dtOrigen Is Nothing Then Exit Sub
        Select Case i.Nombre
            Case _Todos_
                For Each item As DataRow In dtOrigen.Rows
                    ' NNDecimal turns a null Cantidad into zero, so such rows end up with nothing
                    ' to send.
                    item(_RestaEnviar_) = NNDecimal(item(_Cantidad_))
                Next
            Case _Ninguno_
                For Each item As DataRow In dtOrigen.Rows
                    item(_RestaEnviar_) = 0D
                Next
        End Select

        DG.Refresh()

    End Sub

    Private Sub BT_HizoClick(i As DataItem) Handles BT.HizoClick
        Select Case i.Nombre
            Case _Aceptar_
                If ArmarSeleccion() Then
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            Case _Cancelar_
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
        End Select
    End Sub

    Private Function ArmarSeleccion() As Boolean
        ' Commits a cell still being edited, so a value that was typed but not confirmed is
        ' counted.
        If DG.DG IsNot Nothing Then DG.DG.EndEdit()

        Dim dtFuente As DataTable = DG.GetDataTable
        If dtFuente Is Nothing Then dtFuente = dtOrigen
        If dtFuente Is Nothing Then Return False

        ' Clone copies only the columns, so the selection starts empty with the same schema.
        DtSeleccion = dtFuente.Clone()

        For Each item As DataRow In dtFuente.Rows
            Dim RestaEnviar As Decimal = NNDecimal(item(_RestaEnviar_))
            Dim Cantidad As Decimal = NNDecimal(item(_Cantidad_))

            If RestaEnviar > 0 Then
                ' Caps the amount at the row's quantity: a RestaEnviar of 15 with a Cantidad of 10
                ' is stored as 10, and zero or negative amounts are skipped.
                If RestaEnviar > Cantidad Then RestaEnviar = Cantidad
                Dim NewItem As DataRow = DtSeleccion.NewRow
                NewItem.ItemArray = item.ItemArray.Clone
                NewItem(_RestaEnviar_) = RestaEnviar
                DtSeleccion.Rows.Add(NewItem)
            End If
        Next

        ' Returning False keeps the dialog open after the warning.
        If DtSeleccion.Rows.Count = 0 Then
            MsgBox(Textos("_Leyendas_19"), MsgBoxStyle.Exclamation, Textos("_Leyendas_21"), Textos("_Leyendas_22"), DatosFijos, 0, False)
            Return False
        End If

        Return True
    End Function


End Class

' Handles events of the DGArt grid: it supplies search helpers and combo sources per column,
' validates quantity and discount edits, and prepares text typed into the article column before it
' is looked up. Every handler picks its branch by the column name and reads flags from
' ComproConHelper. Article entry runs through rule checks, then optional serial lookup, then
' weighted-barcode parsing, and each stage can rewrite Texto or cancel the edit. Quantity edits
' are checked against rules and the sale unit, and in safe mode a decrease may need a password and
' is always logged.
#Region "Imports"

Imports System.ComponentModel
Imports System.Data.Common
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports System.Security.Policy
Imports System.Text.Json
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Xml.Serialization
Imports BaseForms
Imports BE_Comprobantes
Imports JaldaVan
Imports SylaVel
Imports BE_Ventas
Imports Comunes
Imports Newtonsoft
Imports UtilData
Imports MainMelvaZa.FrmVenCom

#End Region

Partial Public Class FrmVenCom
    Inherits FrmBase

#Region "Helpers"

#End Region

#Region "Variables De Formulario"

#End Region


#Region "Declaraciones"
    Private Sub DGArt_NecesitoBuscadorHelper(d As DataItem, ByRef BH As IBuscadorHelper) Handles DGArt.NecesitoBuscadorHelper
        ' In read-only mode BH is left as the caller passed it, so no column gets a helper.
        If SoloLectura Then Exit Sub

        ' optimizable con metodo especifico
        Select Case d.Nombre
            Case eo.꾢꾟()
                ' Each flag calls Ent.PH.Setear again and only reads its field when that call
                ' returns True; otherwise the flag stays False.
                Dim BusArt As Boolean = Ent.PH.Setear(eo.꿚꾙()) AndAlso Ent.PH.BOOLE1_ ' si tiene set es el primer o unico parametro
                Dim SoloConStock As Boolean = Ent.PH.Setear(eo.꿚꾙()) AndAlso Ent.PH.BOOLE2_ ' si tiene set es el primer o unico parametro
                Dim SoloConPrecio As Boolean = Ent.PH.Setear(eo.꿚꾙()) AndAlso Ent.PH.NUMER2_ = 1 ' si tiene set es el primer o unico parametro

                Dim soloDeposito As Boolean = Ent.PH.Setear(eo.꿚꾙()) AndAlso Ent.PH.TEXTO1_ = eo.꾀꿋()

                Dim CtaCte As Int32 = 0
                If Ent.PH.Setear(eo.꿚꾙()) AndAlso Ent.PH.NUMER1_ = 1 Then ' si tiene set es el primer o unico parametro
                    CtaCte = ComproConHelper.NroCtaCte
                End If
                ' 0S is a Short literal, so the list id stays zero unless lists are shown.
                Dim IDLisP = 0S
                If ComproConHelper.MuestraListas Then IDLisP = ComproConHelper.LIS.NUMERO_
                Dim LibreDeposito As Int16 = DPDatos.items(eo.꿏꾷()).ValInt16
                Dim IDDEP = 0
                ' The deposit id is only taken from DPDatos when deposits are shown; otherwise 0
                ' is passed.
                If ComproConHelper.MuestraDepositos Then IDDEP = DPDatos.items(eo.꾊꿛()).ValInt16
                BH = Sis.GetBusHelperArt(ComproConHelper.EsCompras, False, Nothing, BusArt, IDLisP, SoloConPrecio, ComproConHelper.MuestraPrecioFinal Or Not ComproConHelper.DiscrIVA, LibreDeposito, IDDEP, ComproConHelper.LIS.EXCLUS_, True, CtaCte, SoloConStock, soloDeposito)
                ' Only the article helper gets this flag; the other columns' helpers keep their
                ' defaults.
                BH.NoAbrirBuscadorVacio = True
            Case eo.꽻꾋()
                ' The filter starts from a base expression, and each enabled option below appends
                ' one more condition.
                Dim FiltroCentro As String = eo.꾥꾲()
                If ComproConHelper.FiltraCentrosPorCuenta Then
                    ' No pasarle a NNstring el valor nullable
                    FiltroCentro &= eo.꾥꾟() & ComproConHelper.NroCtaCte.ToString()
                End If
                If ComproConHelper.FiltraCentrosPorTipo Then
                    ' No pasarle a NNstring el valor nullable
                    FiltroCentro &= eo.꾥꾻() & IIf(ComproConHelper.EsVentas, eo.꾀꿋(), eo.꾹꾄()).ToString()
                End If
                BH = Sis.GetBuscadorHelperXTabla(eo.꿛꽿(), eo.꿏꽴(), Nothing, FiltroCentro, 500, eo.꽭꿇(), eo.꽭꿇())
            Case eo.꽿꾟()
                ' The list column gets its helper from ComproConHelper with argument 0 instead of
                ' through Sis.
                BH = ComproConHelper.GetBusHelperListas(0)
            Case eo.꾱꿗()
                BH = Sis.GetBuscadorHelperXTabla(eo.꾹꽻(), eo.꽭꿇(), Nothing, eo.꽭꿇(), 500, eo.꽭꿇(), eo.꽭꿇())
        End Select
    End Sub
    Private Sub DGArt_NecesitoComboBox(d As DataItem, ByRef cbo As System.Windows.Forms.DataGridViewComboBoxColumn) Handles DGArt.NecesitoComboBox

        ' In read-only mode the column keeps whatever data source it already had.
        If SoloLectura Then Exit Sub

        Select Case d.Nombre
            Case eo.꾒꿆()
                If Not ComproConHelper.EsPresupuesto Then
                    cbo.DataSource = Ent.PH.GetParms(eo.꽯꾙())
                Else
                    ' This filters the parameter rows for budgets. When no row matches, an empty
                    ' copy of the table is used.
                    Dim tParms = Ent.PH.GetParms(eo.꽯꾙())
                    Dim filas = tParms.Select(eo.꿟꾬())
                    cbo.DataSource = If(filas.Length > 0, filas.CopyToDataTable(), tParms.Clone())
                End If
                ' Display and value use the same field, so the cell stores the text the user
                ' picks.
                cbo.DisplayMember = eo.꿍꽲()
                cbo.ValueMember = eo.꿍꽲()
        End Select

    End Sub
    Private Sub DGArt_ValidaCelda(row As DataGridViewRow, Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGArt.ValidaCelda
        Select Case Campo
            Case eo.꾊꽺()

                ' Rule checks and the safe-mode comparison below use the text after the
                ' replacement.
                Dim Cantidad As Decimal = NNDecimal(e.FormattedValue.ToString.Replace(eo.꾆꾤(), eo.꿔꿟()))
                ' Checks run in a fixed order (row rule, then sale unit, then safe mode), and the
                ' first failure cancels the edit so later checks are skipped.
                If Not PermitirCantidadPorRegla(FilaDeLaGrilla(row), Cantidad) Then
                    e.Cancel = True
                    Exit Sub
                End If
                If Not PermitirCantidadPorUnidadVenta(NNString(row.Cells(eo.꾢꾟()).Value), Cantidad) Then
                    e.Cancel = True
                    Exit Sub
                End If
                ' Outside safe mode any quantity that passed both checks is accepted.
                If Not ComproConHelper.EsModoSeguro Then Exit Sub
                Dim CantidadActual As Decimal = NNDecimal(row.Cells(Campo).Value)
                Dim CantidadNueva As Decimal = Cantidad
                ' Only a decrease is guarded: with a current value of 5, typing 3 reaches the
                ' password and log steps, while typing 7 or 5 is accepted with no log.
                If CantidadNueva < CantidadActual Then
                    ' In silent mode the password prompt is skipped but the decrease is still
                    ' logged below.
                    If Not ComproConHelper.EsModoSeguroSilencioso Then
                        Dim FrmPideClave As New FrmPideClave With {.Password = ComproConHelper.ClaveModoSeguro}
                        FrmPideClave.Text = eo.꿟꿉()
                        FrmPideClave.Mostrar(eo.꽭꿇())
                        ' Any result other than OK shows a message and cancels, keeping the user
                        ' in the cell with the old value.
                        If FrmPideClave.DialogResult <> DialogResult.OK Then
                            FrmBase.MsgBox(eo.꿟꽤(), MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                    Dim Renglon As String = eo.꽭꿇()
                    ' The line text joins the old and new quantity with values from three other
                    ' cells of the same row.
                    Renglon &= NNString(CantidadActual) & eo.꾥꿐() & NNString(CantidadNueva) & eo.꿟꽸() & NNString(row.Cells(eo.꽯꾨()).Value) & eo.꾔() & NNString(row.Cells(eo.꾹꽥()).Value) & NNString(row.Cells(eo.꾣꾳()).Value) & eo.꽲꿙()
                    ' The log entry combines header data (voucher, label, number, holder, notes,
                    ' shift, cash box, total) with the line text.
                    Ent.GrabarLog(eo.꿟꿡(), eo.꿟꾑() & UseCase & eo.꽲꿙() & ComproConHelper.Cab.COMPRO_ & eo.꾔() & ComproConHelper.Com.LABEL_ & eo.꾔() & ComproConHelper.NroComMostrar & eo.꽲꿙() &
                                     ComproConHelper.Cab.TITULA_ & eo.꾔() & ComproConHelper.Cab.OBSERV_ & eo.꿡꾃() & ComproConHelper.TurnoCaja & eo.꽻꾹() & ComproConHelper.Caja.NOMBRE_ & eo.꽵꾁() & ComproConHelper.Cab.TOTAL_.ToString & eo.꿁꾣() & Renglon, 0, eo.꽭꿇())

                End If
            Case eo.꿏꾧()
                ' Without this flag any discount is accepted.
                If ComproConHelper.ValidaMaximaBonificacion Then
                    Dim Bonificacion As Decimal = NNDecimal(e.FormattedValue.ToString.Replace(eo.꾆꾤(), eo.꿔꿟()))
                    ' The limit is read from another cell of the same row; only a strictly greater
                    ' value is rejected, so with a limit of 10, 10 passes and 12 is refused.
                    Dim LimiteBonificacion As Decimal = NNDecimal(row.Cells(eo.꿛꾊()).Value)
                    If Bonificacion > LimiteBonificacion Then
                        FrmBase.MsgBox(eo.꿡꿅() & LimiteBonificacion.ToString, MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
        End Select

    End Sub
    Private Sub DGArt_ValidaCeldaAntes(ByRef Texto As String, ByRef row As DataGridViewRow, Campo As String, ByRef e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGArt.ValidaCeldaAntes

        Select Case Campo ' Columnas a validar antes de salir de la celda
            Case eo.꾢꾟()
                ' Entry is marked as manual first; it is reset below only when a weighted barcode
                ' resolves or the fixed-quantity case applies.
                flagAMano = True

                ' The three rule checks apply only to non-blank text; each one shows its own
                ' message, clears Texto and cancels.
                If Texto.Trim <> eo.꽭꿇() AndAlso Not PermitirCargaManualSiExigeRegla() Then
                    FrmBase.MsgBox(eo.꾥꿞(), MsgBoxStyle.Exclamation, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                    Texto = eo.꽭꿇()
                    e.Cancel = True
                    Exit Sub
                End If
                If Texto.Trim <> eo.꽭꿇() AndAlso Not PermitirNuevaLineaPorRegla(FilaDeLaGrilla(row)) Then
                    FrmBase.MsgBox(eo.꾥꽬(), MsgBoxStyle.Exclamation, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                    Texto = eo.꽭꿇()
                    e.Cancel = True
                    Exit Sub
                End If
                If Texto.Trim <> eo.꽭꿇() AndAlso Not PermitirCambioArticuloPorRegla(FilaDeLaGrilla(row), Texto) Then
                    FrmBase.MsgBox(eo.꾥꾩(), MsgBoxStyle.Exclamation, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                    Texto = eo.꽭꿇()
                    e.Cancel = True
                    Exit Sub
                End If

                ' Text that already contains this token skips the serial lookup; the same token is
                ' appended at the end when non-exact search is on.
                If ComproConHelper.ConNrosSerie AndAlso Not Texto.Contains(eo.꾆꾈()) Then
                    ' The serial id is reset first, so if the lookup finds no row the id from an
                    ' earlier entry is not kept.
                    ComproConHelper.StockHelper.Serial.NUMINT_ = 0
                    Dim serialBuscado As String
                    ' The search key is either the code parsed by AnmatHelper from the scanned
                    ' text or the text uppercased, trimmed and with one replacement applied.
                    If Ent.PH.Setear(eo.꿄꽲()) Then
                        serialBuscado = AnmatHelper.AnalizarCodigoDataMatrix(Texto).CodigoFormatoDataMatrix
                    Else
                        serialBuscado = Texto.ToUpper.Trim.Replace(eo.꾊꾨(), eo.꽲꾫())
                    End If
                    Dim rowsenc = ComproConHelper.StockHelper.ObtenerIDSerialesPorSerial(serialBuscado)
                    If rowsenc.Rows.Count > 0 Then ' si establece que el codigo de barras de la dym ya tiene persistencia en Seriales
                        ' Several matches only produce a message with the count; the first row is
                        ' still used.
                        If rowsenc.Rows.Count > 1 Then
                            FrmBase.MsgBox(String.Format(eo.꾥꽦(), rowsenc.Rows.Count), MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                        End If
                        ' Texto is replaced by the article code stored with the serial, so the
                        ' grid then looks up that article.
                        Texto = NNString(rowsenc.Rows(0)(eo.꾢꾟()))
                        ComproConHelper.StockHelper.Serial.NUMINT_ = NNInt32(rowsenc.Rows(0)(eo.꾢꾩()))
                        If Not ComproConHelper.StockHelper.Serial.Validar() Then
                            Texto = eo.꽭꿇()
                            e.Cancel = True
                            Exit Sub
                        Else
                            'validar si necesita existencias en el deposito o articulo.

                            If ComproConHelper.AfectaStock Then
                                Dim ExisteStock = ComproConHelper.StockHelper.ObtenerStockFisPorIDSerial(ComproConHelper.StockHelper.Serial.NUMINT_)
                                ' Depending on SIGSTK_, one value rejects a serial with no
                                ' physical stock (below 1) and the other rejects a serial that
                                ' still has stock (above 0).
                                If ComproConHelper.Com.SIGSTK_ = eo.꽲꾫() AndAlso ExisteStock < 1 Then
                                    FrmBase.MsgBox(eo.꾥꾶(), MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                                    Texto = eo.꽭꿇()
                                    e.Cancel = True
                                    Exit Sub
                                End If
                                If ComproConHelper.Com.SIGSTK_ = eo.꾆꾈() AndAlso ExisteStock > 0 Then
                                    FrmBase.MsgBox(eo.꾥꿇(), MsgBoxStyle.Information, eo.꾢꾒(), eo.꾢꽻(), eo.꽭꿇(), 0, False)
                                    Texto = eo.꽭꿇()
                                    e.Cancel = True
                                    Exit Sub
                                End If
                            End If


                            ' A resolved serial fixes the row's serial cell and sets the quantity
                            ' to 1.
                            row.Cells(eo.꿄꿝()).Value = ComproConHelper.StockHelper.Serial.NUMINT_ 'codserie
                            row.Cells(eo.꿄꾀()).Value = 1 'cantidad
                        End If
                    End If
                End If

                Dim Todo As String = Texto
                Dim CodigoBarras As String
                Dim PesoGranel As Double

                ' All four conditions must hold for weighted-barcode parsing: a prefix is set, a
                ' total length is set, the text starts with that prefix and has exactly that
                ' length.
                If CB_EmpiezaCon <> eo.꽭꿇() AndAlso CB_LargoTotal <> 0 AndAlso Todo.StartsWith(CB_EmpiezaCon) AndAlso Todo.Length = CB_LargoTotal Then
                    ' Mid is 1-based: with code length 6, total 13 and check digit 1, the weight
                    ' is read from position 8 for 13 - (1 + 6 + 1) = 5 characters, so 12345
                    ' becomes 12.345, and the code is the first 7 characters.
                    PesoGranel = Val(Mid(Todo, 2 + CB_LargoCodigo, CB_LargoTotal - (1 + CB_LargoCodigo + CB_LargoDigitoVerificador))) / 1000
                    CodigoBarras = Mid(Todo, 1, 1 + CB_LargoCodigo)
                    Todo = ComproConHelper.StockHelper.ObtenerCodArtForCodBar(CodigoBarras)
                    ' If the barcode maps to no article, Texto keeps the scanned text and no
                    ' quantity is filled.
                    If Todo <> eo.꽭꿇() Then
                        flagAMano = False
                        Texto = Todo
                        row.Cells(eo.꾊꽺()).Value = PesoGranel 'cantidad
                        If ComproConHelper.MuestraColumnaEnUnidad > 0 Then
                            ComproConHelper.StockHelper.Art.CODIGO_ = Todo
                            If ComproConHelper.StockHelper.Art.Validar Then
                                ' A stored content of 0 is shown as 1 so the unit column is never
                                ' multiplied by zero.
                                row.Cells(eo.꾝꾌()).Value = IIf(ComproConHelper.StockHelper.Art.CANTID_ = 0, 1, ComproConHelper.StockHelper.Art.CANTID_) 'cantidad en unidadc/u
                                row.Cells(eo.꿍꿂()).Value = ComproConHelper.StockHelper.Art.UNIDAD_ 'unidaD
                            End If
                            ' When the shown unit equals the article's unit the weight goes to the
                            ' unit column with a quantity of 1; otherwise the weight is the
                            ' quantity and the unit column is content times weight, for example 2
                            ' × 1.5 = 3.
                            If ComproConHelper.MuestraColumnaEnUnidad = ComproConHelper.StockHelper.Art.UNIDAD_ Then
                                row.Cells(eo.꿝꿗()).Value = 1 'cantidad
                                row.Cells(eo.꾝꽿()).Value = PesoGranel 'cantidad en unidaD
                            Else
                                row.Cells(eo.꿝꿗()).Value = PesoGranel 'cantidad
                                row.Cells(eo.꾝꽿()).Value = CDbl(NNDecimal(row.Cells(eo.꾝꾌()).Value)) * PesoGranel 'cantidad en unidaD
                            End If
                        End If
                    End If
                ElseIf ComproConHelper.ConCantid1 And Todo.Length = 13 Then
                    flagAMano = False
                    row.Cells(eo.꾊꽺()).Value = 1
                End If
                ' The token is appended at most once, since text already ending with it is left as
                ' is, and blank text never gets it.
                If ComproConHelper.BuscadorArtNoExacto AndAlso Not String.IsNullOrEmpty(Texto) AndAlso Not Texto.EndsWith(eo.꾆꾈()) Then
                    Texto = Texto & eo.꾆꾈()
                End If
        End Select
    End Sub
#End Region
End Class

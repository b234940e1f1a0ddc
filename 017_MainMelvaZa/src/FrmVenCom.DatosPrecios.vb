' Loads a sales or purchase voucher held in ComproConHelper into the form panels (DPCta, DPCom,
' DPDatos, DPTot), imports one from a NoCon record, runs saving or a PayU payment on a background
' worker, and reprices detail rows. MostrarDatos raises NORecalcAbriendo while it fills values and
' clears it before an optional call to ActualizarPrecios. Repricing switches
' ComproConHelper.LIS.NUMERO_ row by row, using price lists read from the COMPOR text of each
' row's component in table advc, and restores the original list afterwards. SetArticulo must run
' before RevaluarLineaSinObra, which reads the article that SetArticulo leaves in StockHelper.
Imports System.ComponentModel
Imports BaseForms.cDato
Imports BE_Comprobantes
Imports SylaVel.FncTabla
Imports BE_Tesoreria
Imports SylaVel
Imports BaseForms
Imports System.Math
Imports BE_Ws_Afip
Imports MailUtils
Imports JaldaVan
Imports FastReport
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Text.Encoding
Imports System.Linq
Imports System.Net.Http
Imports Comunes.FuncionesComunes
Imports System.Drawing
Imports System.Text.Json

Partial Public Class FrmVenCom
    Inherits FrmBase

    ''' <summary>Establece que se van a mostrar datos en el formulario. En el caso que se esté creando un nuevo registro este método no es llamado y el formulario queda limpio y listo para ingresar datos, además se actualizan las propiedades del formulario invocando al método en la clase Base FrmBase</summary>
    ''' <param name="Asi">Entero que representa el Número de Asiento asi se consultan los datos a ese respecto</param>
    ''' <remarks>Se debe acceder a este método desde el menú adecuado o desde donde se instancie el objeto Formulario</remarks>
    Public Overloads Sub MostrarDatos(Optional ByVal Asi As Integer = 0, Optional newCod As String = "",
                                      Optional ByRef ComproHelperSeteado As BEComproCon = Nothing, Optional DebeRecalcular As Boolean = False)
        ' A code other than CERO_STR with no helper makes RehacerCOM that code. CERO_STR together
        ' with a supplied helper switches to REHACER_DESDE_BUP and adopts the helper. Any other
        ' combination leaves RehacerCOM unchanged.
        AsiConsulta = Asi
        If newCod <> CERO_STR And ComproHelperSeteado Is Nothing Then
            RehacerCOM = newCod
        End If
        If newCod = CERO_STR And ComproHelperSeteado IsNot Nothing Then
            RehacerCOM = REHACER_DESDE_BUP
            ComproConHelper = ComproHelperSeteado
            NORecalcAbriendo = True
        End If
        ' The title appends Asi even in the backup case, where it may be 0.
        If Asi > 0 Or RehacerCOM = REHACER_DESDE_BUP Then

            NORecalcAbriendo = True
            ConfigurarControles(False)
            Me.Text = ComproConHelper.DescriLarga & " Nro. " & Asi.ToString & ")"
        End If

        Me.Show()

        ' Values are assigned only after Show. For a final consumer, the DOM item is relabelled
        ' and shows the header's holder name instead of the account's address.
        DPCta.items(CTA).Valor(True) = ComproConHelper.Cab.CTACTE_
        If ComproConHelper.EsConsumidorFinal Then
            DPCta.CambiarLabel(DPCta.items(DOM), CONSUMIDOR_FINAL)
            DPCta.items(DOM).Valor(False) = ComproConHelper.Cab.TITULA_
        Else
            DPCta.items(DOM).Valor(False) = ComproConHelper.Cta.DOMICI_
        End If

        DPCta.items(RIVA).Valor(False) = ComproConHelper.GetRIVA

        DPCta.items(NRT).Valor(True) = ComproConHelper.Cab.NUMTIT_
        DPCta.items(DomT).Valor(False) = ComproConHelper.Tit.DOMICI_
        DPCta.items(RIVATIT).Valor(False) = ComproConHelper.GetRIVA(True)
        ' Read-only keeps the stored date, due date and number. Otherwise the letter is recomputed
        ' and pushed to NroCom.
        If SoloLectura Then
            DPCom.items("Fecha").Valor(False) = ComproConHelper.Cab.FECHA_
            DPCom.items("Vence").Valor(False) = ComproConHelper.Cab.FECVEN_
            NroCom.TextoAGrabar = ComproConHelper.Cab.NROCOM_
        Else
            ComproConHelper.Letra = ComproConHelper.GetLetra
            NroCom.Letra = ComproConHelper.Letra
            If ComproConHelper.EsGenerado Then DPCom.RecargarComboBox(DPCom.items("Doc"))
        End If

        If ComproConHelper.TurnoCaja <> 0 Then DPCom.items(TURNO).Valor(True) = ComproConHelper.TurnoCaja
        If ComproConHelper.Cab.FORPAG_ <> 0 Then
            DPCom.items(FP).Valor(True) = ComproConHelper.Cab.FORPAG_
            ' The combo handler is called by hand so that a payment-form change has the same side
            ' effects as when the user picks one.
            DPCom_ComboChange(DPCom.items(FP))
        End If
        If ComproConHelper.MuestraListas AndAlso ComproConHelper.Cab.LISPRE_ <> 0 Then DPCom.items(LP).Valor(True) = ComproConHelper.Cab.LISPRE_
        If ComproConHelper.MuestraVendedor AndAlso ComproConHelper.MV.VENDED_ <> 0 Then DPCom.items(VEN).Valor(True) = ComproConHelper.MV.VENDED_
        If ComproConHelper.ConLocalidadEntrega Then
            ' Read-only mode or a positive header locality keeps the header value. Otherwise the
            ' account's default delivery locality is proposed.
            SetLocalidadEntrega(If(SoloLectura OrElse ComproConHelper.Cab.LOCENT_ > 0, ComproConHelper.Cab.LOCENT_, ComproConHelper.Cta.LOCENT_))
        End If
        If ComproConHelper.ConNroDespacho AndAlso ComproConHelper.Cab.NRODES_ <> CERO_STR Then
            DPCom.items(ND).Valor(False) = ComproConHelper.Cab.NRODES_
        End If
        DPDatos.items(MONEDA).Valor(True) = ComproConHelper.Cab.MONEDA_
        ' Formats switch before the total values below are written, so they display in the voucher
        ' currency.
        If ComproConHelper.Cab.MONEDA_ <> 1 Then CambiarFormatoTotales()
        DPDatos.items(TASA).Valor(False) = ComproConHelper.Cab.TASA_
        AplicarBloqueoTasa()

        DPDatos.items(OB).Valor(False) = ComproConHelper.Cab.OBSERV_
        If ComproConHelper.CenCosGral Then
            ' An unsaved voucher (ASIENT_ = 0) with a configured general cost center takes that
            ' center. Otherwise GetCenCos supplies it.
            If ComproConHelper.Cab.ASIENT_ = 0 AndAlso ComproConHelper.CentroDeCostoGral <> 0 Then
                DPDatos.items(CC).Valor(True) = ComproConHelper.CentroDeCostoGral
            Else
                DPDatos.items(CC).Valor(True) = ComproConHelper.GetCenCos
            End If
        End If
        If ComproConHelper.MuestraDepositos AndAlso ComproConHelper.Asi.DEPOSI_ <> 0 Then _
             DPDatos.items(DEP).Valor(True) = ComproConHelper.Asi.DEPOSI_
        ' Plain And evaluates both sides, so Setear(P_HOMO) always runs before BOOLE1_ is read.
        If Ent.PH.Setear(P_HOMO) And ComproConHelper.EsVentas AndAlso Ent.PH.BOOLE1_ Then
            DPDatos.items("120").Valor(False) = ComproConHelper.Cab.TEXTO1_
            DPDatos.items("121").Valor(False) = ComproConHelper.Cab.CANTI1_
            DPDatos.items("122").Valor(False) = ComproConHelper.Cab.TEXTO2_
            DPDatos.items("123").Valor(False) = ComproConHelper.Cab.CANTI2_
            ' Example: DEDTOT_ 1000 and PorcenSobreFac 21 give DESCT 1000, NCG 210 and DESC 790.
            If ComproConHelper.CodArtSobreFac <> CERO_STR AndAlso ComproConHelper.EsVentas AndAlso ComproConHelper.CodCOMSobreFac <> CERO_STR Then
                DPDatos.items(DESCT).Valor(False) = Round(ComproConHelper.Cab.DEDTOT_, 2)
                DPDatos.items(NCG).Valor(False) = Round(ComproConHelper.Cab.DEDTOT_ / 100 * ComproConHelper.PorcenSobreFac, 2)
                DPDatos.items(DESC).Valor(False) = Round(ComproConHelper.Cab.DEDTOT_ - DPDatos.items(NCG).ValDecimal, 2)
            End If
        End If

        If ComproConHelper.LlevaPercepciones Then
            DPDatos.items(DGR).Valor(False) = ComproConHelper.Cab.RETDGR_
            DPDatos.items(IVA).Valor(False) = ComproConHelper.Cab.RETIVA_
            DPDatos.items(GAN).Valor(False) = ComproConHelper.Cab.RETGAN_
        End If

        If ComproConHelper.PermiteDtosGenerales Then DPDatos.items(DES).Valor(False) = ComproConHelper.Cab.STRDES_

        If ComproConHelper.MuestraRentabilidad Then
            ComproConHelper.CalcularRentabilidadGlobal()
            DPDatos.items(RENTABILIDAD).Valor(False) = ComproConHelper.Rentabilidad
        End If

        ' TOTAL shows the sum of both net amounts. TAR shows credit plus debit card amounts.
        DPTot.items(TOTAL).Valor(False) = ComproConHelper.Cab.NETO1_ + ComproConHelper.Cab.NETO2_
        DPTot.items(NOGRAV).Valor(False) = ComproConHelper.Cab.NOGRAB_

        DPTot.items(PD).Valor(False) = ComproConHelper.Cab.PORDES_
        DPTot.items(VD).Valor(False) = ComproConHelper.Cab.DESCUE_
        DPTot.items(ALI).Valor(False) = ComproConHelper.Cab.ALICU1_
        DPTot.items(IVI).Valor(False) = ComproConHelper.Cab.IVA1_
        DPTot.items(ALI2).Valor(False) = ComproConHelper.Cab.ALICU2_
        DPTot.items(IVI2).Valor(False) = ComproConHelper.Cab.IVA2_

        DPTot.items(TAR).Valor(False) = ComproConHelper.Cab.TARCRE_ + ComproConHelper.Cab.TARDEB_
        DPTot.items(EFE).Valor(False) = ComproConHelper.Cab.EFECTI_
        DPTot.items(CHE).Valor(False) = ComproConHelper.Cab.TRANFE_
        DPTot.items(TOT).Valor(False) = ComproConHelper.Cab.TOTAL_

        DPCta_BuscadorPresionaEnter(DPCta.items(CTA)) 'para mostrar los datos del cliente 
        ' Recalculation is allowed again only after every value has been loaded.
        NORecalcAbriendo = False
        ' Repricing runs when the caller asks for it, or for a voucher built from another one
        ' whose configuration asks for recalculation, unless the form is read-only.
        If DebeRecalcular OrElse (EsApartirDeOtro And ComproConHelper.RecalPrecAPartirDeOtro And Not SoloLectura) Then
            ActualizarPrecios()
        End If
        If ComproConHelper.EsApartirDe <> CERO_STR Then Me.Estado_Info = DE_REMITO & ComproConHelper.EsApartirDe
    End Sub
    Public Sub ImportarNoCon(ByVal id As Integer, ByVal cod As String)
        ' The CAE helper and the voucher helper reference each other. Passing CERO_STR with the
        ' helper makes MostrarDatos take the REHACER_DESDE_BUP path.
        ComproConHelper = New BEComproCon(Ent) With {.Codigo = cod}
        ComproConHelper.ImportFromNoCon(id, False)
        CAEHelper = New BE_Comprobantes.Cae(Ent) With {.CCon = ComproConHelper}
        ComproConHelper.CAEHelper = CAEHelper
        ControladorFiscal.SetDriverFiscal(ComproConHelper)
        UseCase = USE_CASE & ComproConHelper.Codigo
        MostrarDatos(newCod:=CERO_STR, ComproHelperSeteado:=ComproConHelper)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Ent receives the worker and event args so that helper code can
    ''' report progress. Results go to NroAsi, strErr and PagoOk for the completion handler, and any
    ''' other argument does nothing.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs)
        Ent.Worker = Worker
        Ent.WEvent = e
        Select Case e.Argument.ToString()
            Case FUNC_GRABAR
                Worker.ReportProgress(0, MENSAJE_GRABANDO)
                NroAsi = ComproConHelper.Grabar(strErr)
            Case FUNC_PAGO_PAYU
                PagoOk = TesoreriaHelper.EfectuarPagoPayU()
        End Select
    End Sub

    ''' <summary>
    ''' The data query uses NroAsi, so the report is meaningful only after Grabar has set it.
    ''' </summary>
    Private Function ConstruirReporte() As BaseForms.IntelliReport
        Dim Rpt As New BaseForms.IntelliReport With {.PH = Ent.PH}
        Rpt.Rep.LoadFromString(ComproConHelper.Reporte)
        Rpt.Ds = Sis.GetReportData(NroAsi, ComproConHelper.Estilo, VISUALIZACION_COMPROBANTES, CType(ComproConHelper.Tipo, Short), CERO_STR)
        Return Rpt
    End Function

#Region "Actualizar Precios"
    Public Sub ActualizarPrecios()
        Cursor.Current = Cursors.WaitCursor
        ' The helper's list is synced with the combo only when the combo has a non-zero list that
        ' differs from it.
        If ComproConHelper.MuestraListas AndAlso ComproConHelper.LIS.NUMERO_ <> DPCom.items(LP).ValInt16 AndAlso DPCom.items(LP).ValInt16 <> 0 Then
            ComproConHelper.LIS.NUMERO_ = DPCom.items(LP).ValInt16
            ComproConHelper.LIS.Validar()
        End If
        If ComproConHelper.DtDet.Rows.Count > 0 Then
            Dim listasPorCompor = ListasDeRemitosSinObra()
            Dim ListaOriginal = ComproConHelper.LIS.NUMERO_
            For Each r As DataRow In ComproConHelper.DtDet.Rows
                Dim lista As Short = 0
                Dim compoId = NNInt32(r(COMPO))
                ' A component with no entry leaves lista at 0, so the row uses the original list.
                If compoId > 0 Then listasPorCompor.TryGetValue(compoId, lista)
                ' When lists are shown, the row's own list is activated so that SetArticulo prices
                ' with it. Otherwise the original list is restored if an earlier row changed it.
                If lista > 0 AndAlso ComproConHelper.MuestraListas Then
                    ComproConHelper.LIS.NUMERO_ = lista
                    ComproConHelper.LIS.Validar()
                    r("LIS_") = lista
                ElseIf ComproConHelper.MuestraListas AndAlso ListaOriginal > 0 AndAlso ComproConHelper.LIS.NUMERO_ <> ListaOriginal Then
                    ComproConHelper.LIS.NUMERO_ = ListaOriginal
                    ComproConHelper.LIS.Validar()
                End If
                SetArticulo(r)
                If lista > 0 Then
                    r("LIS_") = lista
                    ' When lists are not shown, SetArticulo ignores the row's list, so the price
                    ' is recomputed explicitly from it.
                    If Not ComproConHelper.MuestraListas Then
                        RevaluarLineaSinObra(r, lista)
                    End If
                End If
                ComproConHelper.CalcSubTot(r)
            Next
            ' Restores the list the voucher had before the loop, so later prices use it.
            If ComproConHelper.MuestraListas AndAlso ListaOriginal > 0 AndAlso ComproConHelper.LIS.NUMERO_ <> ListaOriginal Then
                ComproConHelper.LIS.NUMERO_ = ListaOriginal
                ComproConHelper.LIS.Validar()
            End If
            DGArt.Refresh()
            CalcularTotales()
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns a map from component id to price list, for components whose COMPOR marks the SINOBR
    ''' flag and gives a positive list value. Rows without a positive COMPO are ignored, and
    ''' duplicate ids are queried once.
    ''' </summary>
    Private Function ListasDeRemitosSinObra() As Dictionary(Of Integer, Short)
        Dim res As New Dictionary(Of Integer, Short)
        Dim CompoIds As New List(Of Integer)
        For Each r As DataRow In ComproConHelper.DtDet.Rows
            Dim compoId as Integer = NNInt32(r(COMPO))
            If compoId > 0 AndAlso Not CompoIds.Contains(compoId) Then CompoIds.Add(compoId)
        Next
        If CompoIds.Count = 0 Then Return res
        Dim sqlBase = "select NUMERO_, COMPOR from advc where NUMERO_ in ("
        Dim i as Integer = 0
        While i < CompoIds.Count
            ' Ids are queried in batches of at most 400 per IN clause. For example, 950 ids give
            ' batches 0–399, 400–799 and 800–949. The ids are integers turned into text, so the IN
            ' list holds only digits.
            Dim hasta = Math.Min(i+400, CompoIds.Count)
            Dim lista as List(Of String) = New List(Of String)
            For a As Integer = i To hasta - 1
                lista.Add(CompoIds(a).toString)
            Next
            Dim sqlConsulta as String = sqlBase & String.Join(", ", lista) & ")"
            Dim Dt = Ent.Query(sqlConsulta)
            ' A null result skips the batch, and those components get no list.
            If Not Dt Is Nothing Then
                For Each r As DataRow In Dt.Rows
                    Dim ListaSinSinObra as Short = ListaSinObraDelCompor(NNString(r(COMPOR)))
                    If ListaSinSinObra > 0 Then
                        res(NNInt32(r(NUMERO))) = ListaSinSinObra
                    End If
                Next
            End If
            i = hasta
        End While
        Return res
    End Function

    ''' <summary>
    ''' Returns 0 for blank text, for a SINOBR value other than "SI" in any letter case, or when the
    ''' LIS value converts to 0.
    ''' </summary>
    Private Function ListaSinObraDelCompor(compor As String) As Short
        If String.IsNullOrWhiteSpace(compor) Then Return 0
        If Not ValorCompor(compor, SINOBR).Equals("SI", StringComparison.OrdinalIgnoreCase) Then Return 0
        Return NNInt16(ValorCompor(compor, LIS))
    End Function

    ''' <summary>
    ''' Parses semicolon-separated segments of the form key or key=value, comparing keys without
    ''' case and trimming spaces. The first match wins, and a key with no "=" yields "SI". Example:
    ''' "X; Y=3" returns "3" for codigo "Y" and "SI" for "X". A missing key returns CERO_STR.
    ''' </summary>
    Private Function ValorCompor(compor As String, codigo As String) As String
        Dim parts = compor.Split(";"c)
        For Each p In parts
            Dim plimpio = p.Trim()
            If plimpio = CERO_STR Then Continue For
            Dim pos = plimpio.IndexOf("="c)
            Dim clave =If(pos = -1, plimpio, plimpio.Substring(0, pos).Trim())
            If clave.Equals(codigo, StringComparison.OrdinalIgnoreCase) Then
                If pos = -1 Then Return "SI"
                Return plimpio.Substring(pos + 1).Trim()
            End If
        Next
        Return CERO_STR
    End Function

    Private Sub RevaluarLineaSinObra(r As DataRow, lista As Short)
        ' Rows flagged OBR keep their price.
        If NNBoolean(r(OBR)) OrElse lista <= 0 Then Return
        Dim descuento As Decimal = 0
        Dim respartVal As Decimal = 0
        ' Converts from the article's currency to the voucher currency at the voucher date.
        ' GetPrecio fills descuento and respartVal by reference.
        Dim t = ComproConHelper.TesoreriaHelper.ObtenerTasa(ComproConHelper.StockHelper.Art.MONEDA_, ComproConHelper.Cab.MONEDA_, ComproConHelper.Cab.FECHA_)
        Dim p = ComproConHelper.StockHelper.GetPrecio(lista, t, descuento, respartVal)
        Dim iva = ComproConHelper.StockHelper.Art.IVA_
        ' Without VAT discrimination, both columns hold the price with VAT: 100 at 21% gives 121
        ' in PRE and SINIVA. With discrimination, PRE is 100 and SINIVA is 121. Both are rounded
        ' to 4 decimals.
        If Not ComproConHelper.DiscrIVA Then
            p = Round(p * (1 + iva / 100), 4)
            r(PRE) = p
            r(SINIVA) = p
        Else
            r(PRE) = p
            r(SINIVA) = Round(p * (1 + iva / 100), 4)
        End If
        r("LIS_") = lista
        r(PORDTO) = descuento
        r(RESPART) = respartVal
    End Sub

#End Region
    Private Sub AddLog(ByVal code As String, ByVal descri As String)
        If plog Is Nothing Then plog = New Dictionary(Of String, String)
        ' Dictionary.Add throws on a duplicate key, so the running counter keeps repeated codes
        ' distinct.
        plog.Add(contadorLog.ToString & ":" & code, descri)
        contadorLog += 1
    End Sub

    Private Sub CambiarFormatoTotales()
        ' PD, ALI and ALI2 keep their format. Only the eight amount items take the currency
        ' format.
        With DPTot
            .items(TOTAL).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(NOGRAV).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(VD).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(IVI).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(IVI2).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(TAR).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(EFE).Formato = ComproConHelper.ObtenerFormatoMoneda
            .items(TOT).Formato = ComproConHelper.ObtenerFormatoMoneda
        End With
    End Sub

    Private Sub SetLocalidadEntrega(ByVal loc As Integer)
        If ComproConHelper.ConLocalidadEntrega Then
            ' A negative locality is stored as 0. The combo receives CERO_STR unless loc is
            ' positive.
            ComproConHelper.Cab.LOCENT_ = System.Math.Max(loc, 0)
            DPCom.items(LOCEN).Valor(True) = If(loc > 0, loc, CERO_STR)
        End If
    End Sub

End Class

' Adds rule lines to a billing table, records a non-accounting voucher from the rules of the
' current header, reprints a selected voucher, and counts repeated serials.
' GrabarNoContableSilencioso builds ComproNoConHelper, loads its detail from GetReglas(True,
' idCabecera) through PasarReglas, then validates and saves it. The saved number goes into the
' shared field Asi, which ConstruirReporteNoContable and the export prefilters read afterwards.
' Grabar must therefore run before the report is built. The methods share the form's state: Ent,
' Sis, idCabecera, strErr and the helper objects.
Imports BaseForms
Imports BE_Comprobantes
Imports BE_Contabilidad
Imports JaldaVan
Imports SylaVel
Imports BE_Stock
Imports BE_Tesoreria
Imports BE_Ventas
Imports Comunes
Imports Comunes.FuncionesComunes
Imports Telerik.WinControls.UI
Imports UtilData.Serialización

Partial Public Class FrmPrepara1
    Inherits FrmBase
#Region "Variables de tabla"
#End Region
#Region "Objetos"
#End Region
#Region "Variables"
#End Region

    ''' <summary>
    ''' Appends to dtFac one row for each rule line whose article id is not already in dtFac, whose
    ''' pending quantity is above zero and whose article is not a sample. It does nothing when dtFac
    ''' is Nothing, when SoloPreparadosPorRegla is False, or when there are no rules. The id set is
    ''' built once before the loop, so two rule rows for the same missing article are both added.
    ''' </summary>
    Private Sub SumarArticulosSinStock(dtFac As DataTable)
        If dtFac Is Nothing OrElse ComproConHelper.SoloPreparadosPorRegla = False Then Exit Sub
        Dim Sis As Sistema
        Dim dtReglas As DataTable
        Using Ent As Entorno = Entorno.GetInstance
            Sis = New Sistema(Ent)
            ' The local Sis shadows the form field and serves only this query; the Entorno is
            ' disposed at End Using, after the rules are already in dtReglas.
            dtReglas = Sis.GetReglas(ComproConHelper.Cta.NUMINT_, ComproConHelper.Codigo, ComproConHelper.EstadoPermitido, IDComproRegla:=idCabecera, Descompromete:=ComproConHelper.Com.DESCPR_, PasaSoloHijos:=ComproConHelper.PasaSoloHijos, SoloNoVencidos:=ComproConHelper.TraerSoloNoVencidosPorRegla)
        End Using
        If dtReglas Is Nothing OrElse dtReglas.Rows.Count = 0 Then Exit Sub

        ' Set para la búsqueda rápida
        Dim idsEnFacturacion = New HashSet(Of Int32)(dtFac.AsEnumerable().Select(Function(r) NNInt32(r(eo.ArticuloId))))
        ' Diccionario para ejecutar solo una vez
        Dim EsMuestra As New Dictionary(Of String, Boolean)

        ' Columnas opcionales calculadas una sola vez
        Dim hayCadena = dtFac.Columns.Contains(eo.Cadena)
        ' esPresuPH needs both a budget voucher and a true result from PH.Setear(eo.NOCARGARLO);
        ' dividir can only be true when esPresuPH is.
        Dim esPresuPH = ComproConHelper.EsPresupuesto AndAlso ComproConHelper.EN.PH.Setear(eo.NOCARGARLO)
        Dim dividir = esPresuPH AndAlso ComproConHelper.EN.PH.BOOLE2_
        Dim PreDividido = Not ComproConHelper.DiscrIVA()


        For Each rReg As DataRow In dtReglas.Rows
            If Not idsEnFacturacion.Contains(NNInt32(rReg(eo.ArticuloId))) Then

                If NNDecimal(rReg(eo.Pendiente)) > 0 Then
                    Dim codigoArticulo = NNString(rReg(eo.ArticuloCodigo))

                    'Chequear si esta marcado como muestra
                    If Not EsMuestra.ContainsKey(codigoArticulo) Then
                        ' Each article code is looked up once and the result is cached in
                        ' EsMuestra. An article that fails Validar is treated like a sample and
                        ' never added.
                        Dim artiMuestra = New ARTICULOS(Ent3) With {.CODIGO_ = codigoArticulo}
                        EsMuestra.Add(codigoArticulo, artiMuestra.Validar = False OrElse artiMuestra.MUESTK_)
                    End If

                    If EsMuestra.Item(codigoArticulo) = False Then
                        Dim rx = dtFac.NewRow
                        ' Only columns whose names exist in both tables are copied; the other
                        ' dtFac columns keep the new row's defaults.
                        For Each c As DataColumn In dtReglas.Columns
                            If dtFac.Columns.Contains(c.ColumnName) Then
                                rx(c.ColumnName) = rReg(c)
                            End If
                        Next
                        'Casos excepcionales
                        If hayCadena Then
                            ' Convert.ToInt16 rounds the pending quantity to the nearest even
                            ' integer, so 2.5 gives 2. It throws OverflowException above 32767.
                            rx(eo.Cadena) = Convert.ToInt16(NNDecimal(rReg(eo.Pendiente)))
                            rx(eo.Estado) = CShort(0) '<--- Evita que se cancele en el próximo caso. Tambien lo hace FraccionarCantidadesParaPresupuestoSiHayPresuPreparado
                        End If

                        'Solo prepara y la regla es por presupuesto: volvemos a tener el articulo sin precio (porcentaje de iva 0) y cantidad ventas es igual a 1
                        If esPresuPH Then
                            ' The case table for PORIVA_ 21 and PreFin 100 gives a factor of 1.21.
                            ' When both dividir and PreDividido are false, PreFin becomes 121.
                            ' When both are true, 121 becomes 100. In the two mixed cases the
                            ' price is left as it is. In every nonzero case PORIVA_ is then set to
                            ' 0.
                            If NNDecimal(rx("PORIVA_")) <> 0 Then
                                Dim factor = 1 + NNDecimal(rx("PORIVA_")) / 100
                                'Si el precio final NO es Iva incluído hay que multiplicar sino dividir
                                If dividir = False AndAlso PreDividido = False Then
                                    rx(eo.PreFin) = Math.Round(NNDecimal(rx(eo.PreFin)) * factor, 6)
                                End If
                                If dividir Then
                                    If PreDividido Then
                                        rx(eo.PreFin) = Math.Round(NNDecimal(rx(eo.PreFin)) / factor, 6)
                                    End If
                                End If

                                rx("PORIVA_") = 0
                            End If
                        End If

                        dtFac.Rows.Add(rx)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates, validates, saves and optionally prints or exports one non-accounting voucher with
    ''' code codi. Each failure shows a message and ends the method without raising an exception.
    ''' </summary>
    Private Sub GrabarNoContableSilencioso(codi As String)
        Try
            ' Asi and strErr are reset so that values from an earlier run cannot reach the
            ' messages or the report of this one.
            Asi = 0
            strErr = eo.BLANCO
            IniciarPaso(String.Format(eo.CreandoElComprobante, codi), True)

            ComproNoConHelper = New BEComproNoCon(Ent2)
            ComproNoConHelper.Codigo = codi
            ComproNoConHelper.NroCuenta = CCte
            ComproNoConHelper.Letra = ComproNoConHelper.GetLetra
            ' Letra must be assigned first because it is passed to SetTalonario; PtoVta is read
            ' from Tal right after.
            ComproNoConHelper.SetTalonario(ComproNoConHelper.Letra, PVNoCon, 0)
            With ComproNoConHelper
                .UseCase = eo.ComproNoCon & codi
                .PtoVta = .Tal.BOCA_
                .Cab.FECHA_ = Ent3.FechaServer
                ' The due date is FECHA_ plus DiasVence, unless DiasVenceCampo chooses an account
                ' field. For example, with DiasVenceCampo 2 and NUMER2_ 15, the due date is 15
                ' days after the server date.
                .Cab.FECVEN_ = .Cab.FECHA_.AddDays(ComproNoConHelper.DiasVence)
                If ComproNoConHelper.DiasVenceCampo = 1 Then
                    .Cab.FECVEN_ = .Cab.FECHA_.AddDays(.Cuenta.NUMER1_)
                End If
                If ComproNoConHelper.DiasVenceCampo = 2 Then
                    .Cab.FECVEN_ = .Cab.FECHA_.AddDays(.Cuenta.NUMER2_)
                End If
                .Cab.FORPAG_ = 2
                .Cab.MONEDA_ = .MonedaXDefecto
                ' The detail is emptied so that it holds only the rows that PasarReglas loads
                ' below.
                .DtDet().Rows.Clear()
            End With

            Dim dt As DataTable = ComproNoConHelper.GetReglas(True, idCabecera)

            ComproNoConHelper.PasarReglas(dt) 'El Validar() descuenta los REMITOS_DEBITOS_HABER

            ' With no detail rows the voucher is not saved.
            If ComproNoConHelper.DtDet().Rows.Count = 0 Then
                FrmBase.MsgBox(eo.NoHaySeleccionadoComprobante & ComproNoConHelper.DescriCorta, MsgBoxStyle.Critical, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                Exit Sub
            End If

            'Llevo los depositos también a la cabecera
            ComproNoConHelper.Cab.DEPOSI_ = nDep1
            ComproNoConHelper.Cab.DEPORI_ = nDep1


            IniciarPaso(String.Format(eo.ValidandoElComprobante, codi), True)
            If ComproNoConHelper.Validar(strErr) = False Then
                FrmBase.MsgBox(eo.ErrorEnLaValidacionDe & ComproNoConHelper.DescriCorta & eo.Dospuntosconsalto & strErr, MsgBoxStyle.Critical, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                Exit Sub
            End If

            IniciarPaso(String.Format(eo.GrabandoElComprobante, codi), True)
            ' Grabar returns the saved number, or 0 on failure with the reason in strErr.
            Asi = ComproNoConHelper.Grabar(strErr)
            FinPaso()

            If Asi = 0 Then
                FrmBase.MsgBox(eo.NoSePudoGrabarEl & ComproNoConHelper.DescriCorta & eo.Dospuntosconsalto & strErr, MsgBoxStyle.Critical, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                Exit Sub
            End If

            If ComproNoConHelper.SeImprime Then
                ' Starts at MsgBoxResult.Yes, so printing goes ahead without asking when
                ' PreguntaSiImprime is off.
                Dim Imprimir As Integer = MsgBoxResult.Yes
                If ComproNoConHelper.PreguntaSiImprime Then
                    Imprimir = FrmBase.MsgBox(eo.QuiereImprimirELComp & ComproNoConHelper.DescriCorta & eo.InterrogacionCierre, MsgBoxStyle.Question + MsgBoxStyle.YesNo, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                End If
                ' Printing needs a Yes answer, which is the default when no question is asked, and
                ' a non-blank report definition.
                If Imprimir = MsgBoxResult.Yes And ComproNoConHelper.Reporte <> eo.BLANCO Then
                    'Si la impresión es uno por uno podría optimizar y hacerlo por SetReportData
                    IniciarPaso(String.Format(eo.ImprimiendoElComprobante, codi), True)
                    Dim Report As BaseForms.IntelliReport
                    Report = ConstruirReporteNoContable()
                    ' In preview, the file name, mail recipients, subject and body are filled in
                    ' before Preview. Direct printing uses the talonario's port, copies and
                    ' ELIIMP_ instead.
                    If ComproNoConHelper.ConVistaPrevia Then

                        Report.Archivo = ComproNoConHelper.NroComGraba
                        Report.Destinatarios = ComproNoConHelper.Cuenta.MAIL_
                        Report.Titulo = ComproNoConHelper.DescriCorta & eo.espaciomasmasEspacio & ComproNoConHelper.NroComMostrar
                        Report.Asunto = ComproNoConHelper.DescriCorta & eo.espaciomasmasEspacio & ComproNoConHelper.NroComMostrar
                        Report.Body = eo.ElComprobanteAdjunto & ComproNoConHelper.DescriCorta & eo.espaciomasmasEspacio & ComproNoConHelper.NroComMostrar

                        Report.Preview()
                    Else
                        IniciarPaso(String.Format(eo.ImprimiendoElComprobante, codi), True)
                        Report.Print(ComproNoConHelper.Tal.PUERTO_, ComproNoConHelper.Tal.COPIAS_, ComproNoConHelper.Tal.ELIIMP_)
                    End If
                    FinPaso()
                    ' Export runs when the talonario has an export number. OrElse skips the
                    ' question entirely when PREGU_REP_ is False.
                    If ComproNoConHelper.Tal.NROREP_ > 0 Then
                        If ComproNoConHelper.Tal.PREGU_REP_ = False OrElse FrmBase.MsgBox(eo.QuiereImprimirComoRep, MsgBoxStyle.YesNo + MsgBoxStyle.Question, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO) = MsgBoxResult.Yes Then
                            IniciarPaso(String.Format(eo.ExportandoElComprobante, codi), True)
                            Dim d As New Dictionary(Of String, Object)
                            d.Add(eo.comp_Asi, Asi)
                            ' The export form filters on the saved number Asi. It stays open after
                            ' a preview and closes on its own otherwise.
                            Dim FE As New FrmExportaciones With {.NroExportacion = ComproNoConHelper.Tal.NROREP_, .Prefiltros = d, .ImprimeDirecto = 1, .CerrarAlFinalizar = If(ComproNoConHelper.ConVistaPrevia, 0, 1), .Impresora = ComproNoConHelper.Tal.PUEREP_}
                            FE.ShowDialog()
                            FinPaso()
                        End If
                    End If
                End If
            End If

            ' The post-save export does not depend on the printing branch, so it also runs when
            ' SeImprime is False or printing was declined.
            If ComproNoConHelper.ReportePostGrabacion > 0 Then
                IniciarPaso(String.Format(eo.ExportandoElComprobante, codi), True)
                Dim d As New Dictionary(Of String, Object)
                d.Add(eo.comp_Asi, Asi)
                Dim FE As New FrmExportaciones With {.NroExportacion = ComproNoConHelper.ReportePostGrabacion, .Prefiltros = d, .ImprimeDirecto = 1, .CerrarAlFinalizar = If(ComproNoConHelper.ConVistaPrevia, 0, 1), .Impresora = ComproNoConHelper.ImpresoraParaReportePostGrabacion}
                FE.ShowDialog()
                FE.Dispose()
                FinPaso()
            End If

        Catch ex As Exception
            ' An exception after Grabar leaves Asi holding the saved number even though this
            ' message is shown.
            FrmBase.MsgBox(eo.HuboUnErrorIntenCodi & codi & eo.Dospuntosconsalto & ex.Message, MsgBoxStyle.Critical, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the accounting voucher report from ComproConHelper's definition and data for Asi with
    ''' table eo.FacCanc. Asi and the form's Sis must already be set.
    ''' </summary>
    Private Function ConstruirReporteContable() As BaseForms.IntelliReport

        Dim report = New BaseForms.IntelliReport
        report.PH = Ent.PH

        report.Rep.LoadFromString(ComproConHelper.Reporte)

        report.Ds = Sis.GetReportData(Asi, ComproConHelper.Estilo, eo.FacCanc, ComproConHelper.Tipo, eo.BLANCO)
        Return report
    End Function

    ''' <summary>
    ''' Same as the accounting version but with ComproNoConHelper and eo.ComprobanteInterno. Asi
    ''' must hold the value Grabar returned.
    ''' </summary>
    Private Function ConstruirReporteNoContable() As BaseForms.IntelliReport
        Dim report = New BaseForms.IntelliReport
        report.PH = Ent.PH
        report.Rep.LoadFromString(ComproNoConHelper.Reporte)

        report.Ds = Sis.GetReportData(Asi, ComproNoConHelper.Estilo, eo.ComprobanteInterno, ComproNoConHelper.Tipo, eo.BLANCO)
        Return report
    End Function

    ''' <summary>
    ''' Reprints the voucher of the single selected row, in preview or sent straight to the
    ''' talonario printer when directo is True. Zero or several selected rows do nothing.
    ''' </summary>
    Private Sub ReImprimir(Optional directo As Boolean = False)
        Me.Cursor = Cursors.WaitCursor
        Try
            If dtMovNoCon IsNot Nothing AndAlso dtMovNoCon.Rows.Count > 0 AndAlso DGPedidos.Seleccionados.Count = 1 Then
                ' The grid index is applied to DefaultView, so it follows the view's current sort
                ' and filter.
                Dim drv As DataRowView = dtMovNoCon.DefaultView(DGPedidos.Seleccionados.Item(0).Index)
                If drv IsNot Nothing Then

                    If ComproHelper.Codigo = eo.BLANCO Then
                        FrmBase.MsgBox(eo.ElComprobanteEspecifico, MsgBoxStyle.Critical, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                        Exit Sub
                    End If

                    ' With And, access is refused only when both the general permission and the
                    ' voucher-specific permission are missing.
                    If Ent.UH.TienePermiso(eo.CargarComprobante) = False And Ent.UH.TienePermiso(eo.PermisoComprobante & ComproHelper.Codigo) = False Then
                        FrmBase.SinPermiso(eo.NoTienePermisosParaUtilizarEst & Ent.UH.LastUCPermisos & eo.exclamacionCierra)
                        Exit Sub
                    End If
                    'Ponele que tengo que cambiar el talonario cuando quiero renpimir si el nrocom tiene distinto talonario al que uso para imprimir
                    Dim NroTal As Int16 = NNInt16(FuncionesComunes.Mid(NNString(drv(eo.NroPre)), 3, 4))
                    Dim Letra As String = FuncionesComunes.Mid(NNString(drv(eo.NroPre)), 1, 1)
                    ComproHelper.SetTalonario(Letra, NroTal, NumTal)

                    ' Fiscal vouchers are not reprinted here and get the same "no printing
                    ' required" message.
                    If ComproHelper.SeImprime And ComproHelper.EsFiscal = False Then
                        If ComproHelper.Reporte <> eo.BLANCO Then
                            Dim report As New BaseForms.IntelliReport
                            With report
                                .PH = Ent.PH
                                ' Report data is requested for idCabecera with the voucher's table
                                ' name, not for Asi.
                                .Ds = Sis.GetReportData(idCabecera, ComproHelper.Estilo, ComproHelper.Com.TABLA_, ComproHelper.Tipo, eo.BLANCO)
                                .Rep.LoadFromString(ComproHelper.Reporte)
                                If directo Then
                                    report.Print(ComproHelper.Tal.PUERTO_, ComproHelper.Tal.COPIAS_, ComproHelper.Tal.ELIIMP_)
                                Else
                                    .Preview(False)
                                End If
                            End With
                        Else
                            FrmBase.MsgBox(eo.ElComprobanteAsociadoNo, MsgBoxStyle.Information, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                        End If
                    Else
                        FrmBase.MsgBox(eo.ElComprobanteNoRequiereImp, MsgBoxStyle.Information, eo.StockConMoviDepositos, eo.SeñorOperadorElSigEr, eo.BLANCO)
                    End If
                End If
            End If

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, eo.BLANCO, eo.BLANCO)
        Finally
            ' Finally restores the cursor also after the Exit Sub branches and after exceptions.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when Serial appears in more than one dtSeriales row under the idTipoMov column,
    ''' since one match is the serial's own row. A blank serial, or an exception, gives False.
    ''' Equals compares the boxed cell value, so a cell that is not a String never matches.
    ''' </summary>
    Private Function ControlarDuplicado(Serial As String) As Boolean
        ControlarDuplicado = False
        Try
            Dim veces As Integer = 0
            If Serial <> eo.BLANCO Then
                For Each r As DataRow In dtSeriales.Rows
                    If r.Item(eo.idTipoMov).Equals(Serial) Then veces += 1
                Next
            End If
            ControlarDuplicado = veces > 1
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex, eo.BLANCO, eo.BLANCO)
        End Try
    End Function

End Class

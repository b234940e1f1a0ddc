' Checks requested quantities against stock, generates the counterpart voucher set up for the
' current one, shows stock-by-warehouse and per-package dialogs, fills the composition grid, and
' keeps an XML cache of the detail table. All of these read the shared ComproConHelper for the
' voucher definition, its detail table DtDet and its StockHelper queries. The cache routines share
' the flags yaCargoCache, yoGrabe, enCarga and PreCargado with the rest of the form. Loading sets
' enCarga so that GrabarCache skips writing while the table is being refilled, and a file this
' instance wrote itself is not offered for reload. A double click in the dialog's history grid
' writes a value back into the form's article grid.
Imports Comunes
Imports BaseForms
Imports BE_Comprobantes
Imports SylaVel
Imports BE_Ventas
Imports BE_Stock
Imports System.Math
Imports Telerik.WinControls.UI
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmVenCom
    Inherits BaseForms.FrmBase

#Region "Variables"

#End Region


#Region "Controlar Stock"

    ''' <summary>
    ''' Controla que hay Stock disponible.
    ''' </summary>
    ''' <returns>True si hay stock disponible.</returns>
    Private Function ControlarStock() As Boolean
        ' Returns False only in one case: a shortfall was found, the stock key parameter has a
        ' non-empty password, the password applies to this voucher, and the password dialog is not
        ' accepted. Every other path ends in the final Return True, including one where an
        ' exception was handled.
        Try
            Const CDEP_DPI As Int16 = 0
            Const CGRU_DPI As Int16 = 0

            ' Depot and group start at zero. The depot is replaced by the form's depot field only
            ' when the voucher shows depots, and the group is never changed here.
            Dim nroDep As Int32 = CDEP_DPI
            Dim nroGrupo As Int32 = CGRU_DPI

            Dim stockFisico As Decimal = 0
            Dim stockComprometido As Decimal = 0
            Dim stockDisponible As Decimal = 0

            Dim artCodi As String = String.Empty
            Dim artDescri As String = String.Empty

            Dim msg As String = String.Empty
            Dim DispComprometido As Decimal
            Dim StkFisicoSinComprometido As Decimal

            ' Checks run only when the voucher does not skip stock control and either moves stock
            ' with sign Positivo or commits stock with sign Positivo.
            If Not ComproConHelper.SinCtrlStock Then
                If (ComproConHelper.AfectaStock AndAlso ComproConHelper.Com.SIGSTK_ = BE_Comprobantes.ISignos.Positivo) Or (ComproConHelper.ComprometeStock And ComproConHelper.Com.SIGCPR_ = BE_Comprobantes.ISignos.Positivo) Then
                    Dim flagStockPermitirNegativo As Boolean = False
                    ' The negative-stock flag is set only when the CLAVE_STOCK_NEGATIVO parameter
                    ' exists and its MEMO1_ list contains this voucher code. With the flag set,
                    ' the comparison uses physical stock alone and ignores commitments.
                    If Ent.PH.Setear(CLAVE_STOCK_NEGATIVO) Then flagStockPermitirNegativo = ListaComprobantesContieneCodigo(Ent.PH.MEMO1_, ComproConHelper.Codigo)
                    ' Groups detail rows by the key column the helper chooses, so repeated lines
                    ' of one article are summed before the comparison. For example, two lines of
                    ' the same code with 3 and 2 give a requirement of 5.
                    Dim res = From r In ComproConHelper.DtDet.AsEnumerable
                              Group r By Codigo = r.Field(Of String)(ComproConHelper.ColumnaParaElKeydelDtDet)
                              Into Articulo = Group

                    For Each k In res
                        artCodi = k.Codigo
                        stockFisico = 0
                        stockComprometido = 0

                        artDescri = String.Empty

                        For Each reg In k.Articulo
                            artDescri = NNString(reg("DESCRIART"))

                            ' Summation stops at the first row of the group whose DTILL_ is false,
                            ' and later rows of that group are not counted. A group whose first
                            ' row is false sums to zero and is skipped below.
                            If NNBoolean(reg("DTILL_")) = False Then
                                Exit For
                            End If

                            stockFisico += NNDecimal(reg("CANT___"))

                            ' Quantities of lines whose referenced article line commits stock are
                            ' also summed. This lets the document's own committed quantity be
                            ' taken out of the stored commitment.
                            If ComproConHelper.StockHelper.ComprometeStkNoCon(NNInt32(reg("NROARTCOM")), False) Then
                                stockComprometido += NNDecimal(reg("CANT___"))
                            End If
                        Next

                        ' Articles whose required quantity sums to zero are not looked up or
                        ' checked.
                        If stockFisico <> 0 Then
                            If ComproConHelper.MuestraDepositos Then
                                nroDep = DPDatos.items(CDEP_DP).ValInt16
                            End If

                            Cursor.Current = Cursors.WaitCursor

                            ' Worked example: physical stock 10, stored commitment 6 and this
                            ' document's committed 2 give DispComprometido 4 and available 6. A
                            ' requirement of 7 is then reported with a shortfall of 1. With the
                            ' negative flag set, available is simply 10.
                            StkFisicoSinComprometido = ComproConHelper.StockHelper.ObtenerStockFisico(artCodi, nroDep, nroGrupo)
                            If flagStockPermitirNegativo Then
                                DispComprometido = 0
                                stockDisponible = StkFisicoSinComprometido
                            Else
                                DispComprometido = ComproConHelper.StockHelper.ObtenerStockComprometido(artCodi, nroDep, nroGrupo) - stockComprometido
                                stockDisponible = StkFisicoSinComprometido - DispComprometido
                            End If

                            Cursor.Current = Cursors.Default

                            ' Under the negative flag, required quantity is compared with physical
                            ' stock. Otherwise it is compared with physical stock minus the
                            ' adjusted commitment.
                            If (flagStockPermitirNegativo AndAlso StkFisicoSinComprometido < stockFisico) OrElse (Not flagStockPermitirNegativo AndAlso stockDisponible < stockFisico) Then
                                If flagStockPermitirNegativo Then
                                    If msg = String.Empty Then
                                        msg = "El/los Articulo/s que supera/n el Stock Fisico (Solo se aplica si viene con Clave) es/son:"
                                    End If

                                    msg &= vbCrLf & "Codigo: " & artCodi & " - Descripción: " & artDescri &
                                           " - St. Fisico Actual: " & StkFisicoSinComprometido.ToString &
                                           " - St. Requerido: " & stockFisico.ToString & "." &
                                           " - St. Faltante: " & (stockFisico - StkFisicoSinComprometido).ToString & "."
                                    ' Leaves the article loop, so the message carries only the
                                    ' first article found short.
                                    Exit For
                                Else
                                    If msg = String.Empty Then
                                        msg = "El/los Articulo/s que supera/n el Stock Disponible es/son:"
                                    End If

                                    msg &= vbCrLf & "Codigo: " & artCodi & " - Descripción: " & artDescri &
                                           " - St. Disp. Actual: " & stockDisponible.ToString &
                                           " - St. Fisico: " & StkFisicoSinComprometido.ToString &
                                           " - St. Comprometido: " & DispComprometido.ToString &
                                           " - St. Requerido: " & stockFisico.ToString & "." &
                                           " - St. Faltante: " & (stockFisico - stockDisponible).ToString & "."
                                    ' Same exit as the physical-stock branch: only the first short
                                    ' article is listed.
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    ' A shortfall message is always shown first. The password prompt follows only
                    ' when the parameter has a non-empty TEXTO1_ and
                    ' ClaveStockNegativoAplicaAlComprobante accepts this voucher. A correct entry
                    ' lets the operation continue.
                    If msg <> String.Empty Then
                        FrmBase.MsgBox(msg, MsgBoxStyle.Exclamation, "Sin Stock")
                        If Ent.PH.Setear(CLAVE_STOCK_NEGATIVO) Then
                            Dim Clave As String = Ent.PH.TEXTO1_
                            If Clave <> String.Empty Then
                                If ClaveStockNegativoAplicaAlComprobante() Then
                                    Dim cs As New FrmPideClave
                                    cs.Password = Clave
                                    cs.Mostrar()
                                    If cs.DialogResult = Windows.Forms.DialogResult.OK Then
                                        Return True
                                    Else
                                        FrmBase.MsgBox("No se ingreso correctamente la Clave, la operación no se podra realizar!", MsgBoxStyle.Exclamation)
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Builds the counterpart voucher named by CONTRA_. In silent mode it is saved with Ent3;
    ''' otherwise it opens in a new form for the user. Nothing happens when CONTRA_ is empty or the
    ''' user answers No. A non-accounting counterpart is imported from entry NroAsi, and an
    ''' accounting one is produced only for sales or purchases.
    ''' </summary>
    Private Sub GenerarContraComprobante()
        Dim conCom As New BEComprobantes(Ent2)
        conCom.Codigo = ComproConHelper.Com.CONTRA_

        If conCom.Codigo <> String.Empty Then
            If ComproConHelper.ContraComproSilencioso OrElse FrmBase.MsgBox(PREG_GENERAR_CONTRACOMPRO & conCom.DescriCorta & vbCrLf & ANTES_NC, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'Generacion de Comprobante No Contable
                If conCom.EsNOContable Then
                    Try
                        Dim f As FrmNoCon = Nothing
                        Dim comProNoCon As BEComproNoCon
                        ' In the interactive path the object is bound to the new form's Ent2 so
                        ' that form can save it. The silent path uses this form's Ent3 and saves
                        ' directly.
                        If Not ComproConHelper.ContraComproSilencioso Then
                            f = New FrmNoCon()
                            comProNoCon = New BEComproNoCon(f.Ent2)
                        Else
                            comProNoCon = New BEComproNoCon(Ent3)
                        End If
                        comProNoCon.Codigo = conCom.Codigo
                        comProNoCon.ImportFromCon(NroAsi)
                        comProNoCon.UseCase = GRABARIMPO & comProNoCon.Codigo

                        ' The date comes from the current form's date field, not from the imported
                        ' voucher.
                        comProNoCon.Cab.FECHA_ = DPCom.items(CFECHA_DP).ValDateTime

                        If Not ComproConHelper.ContraComproSilencioso Then
                            f.UseCase = comProNoCon.UseCase
                            f.MostrarDatos(0, String.Empty, comProNoCon)
                        Else
                            comProNoCon.Cab.OBSERV_ = ASIENTO_ORIGEN & conCom.Codigo & DESDE_ & comProNoCon.UseCase & " Nro. " & NroAsi
                            ' A Grabar result of 0 is treated as failure, with strErr holding the
                            ' detail shown to the user.
                            If comProNoCon.Grabar(strErr) = 0 Then
                                FrmBase.MsgBox(COMP_NO_GRAB & comProNoCon.DescriCorta & NRO & comProNoCon.NroComMostrar & DET_ERR & " " & strErr, MsgBoxStyle.Critical)
                            End If
                        End If
                    Catch ex As Exception
                        Excepciones.ProcesarExcepciones(ex)
                    End Try
                End If

                'Generacion de Comprobante Contable
                If conCom.EsContable And (conCom.EsVentas Or conCom.EsCompras) Then
                    Try
                        Dim f As FrmVenCom = Nothing
                        Dim comProCon As BEComproCon
                        If Not ComproConHelper.ContraComproSilencioso Then
                            f = New FrmVenCom()
                            comProCon = New BEComproCon(f.Ent)
                            ' Each counterpart gets its own Cae helper that points back at it and
                            ' is bound to the same entity as the voucher.
                            Dim CAEHelper As New BE_Comprobantes.Cae(f.Ent)
                            CAEHelper.CCon = comProCon
                            comProCon.CAEHelper = CAEHelper
                        Else
                            comProCon = New BEComproCon(Ent3)
                            Dim CAEHelper As New BE_Comprobantes.Cae(Ent3)
                            CAEHelper.CCon = comProCon
                            comProCon.CAEHelper = CAEHelper
                        End If

                        comProCon.Codigo = conCom.Codigo
                        comProCon.SetearDatos(NroAsi, conCom.Codigo)
                        comProCon.UseCase = GRABARIMPO & comProCon.Codigo

                        ' In second-stage mode the detail is copied from this form's DtDet and its
                        ' IVA is cleared. Otherwise the detail is loaded from entry NroAsi.
                        If ComproConHelper.Hace2daEtapa Then
                            comProCon.DtDet(0, ComproConHelper.DtDet)
                            comProCon.LimpiarIVAEnSilencioso()
                        Else
                            comProCon.DtDet(NroAsi)
                        End If

                        ' When the counterpart's type differs from this voucher's, each line's
                        ' account is replaced by its article's account, but only where that
                        ' account is imputable.
                        If comProCon.Com.TIPO_ <> ComproConHelper.Com.TIPO_ Then
                            Dim cta As String
                            For Each dr As DataRow In comProCon.DtDet.Rows
                                cta = comProCon.GetArtCta(NNString(dr("CODIART")))
                                If comProCon.Esimputable(cta) Then dr("CTA____") = cta
                            Next
                        End If

                        ' A zero current-account number in the form keeps the one loaded with the
                        ' voucher.
                        If DPCta.items(NCTACTE_DP).ValInt32 <> 0 Then comProCon.NroCtaCte = DPCta.items(NCTACTE_DP).ValInt32

                        comProCon.Cab.FECHA_ = DPCom.items(CFECHA_DP).ValDateTime

                        If Not ComproConHelper.ContraComproSilencioso Then
                            f.UseCase = comProCon.UseCase
                            f.MostrarDatos(0, String.Empty, comProCon, False)
                        Else
                            ' Outside the second stage the observation records the origin code,
                            ' use case and entry number. In the second stage it copies this
                            ' voucher's observation.
                            If Not ComproConHelper.Hace2daEtapa Then
                                comProCon.Cab.OBSERV_ = ASIENTO_ORIGEN & conCom.Codigo & DESDE_ & comProCon.UseCase & " Nro. " & NroAsi
                            Else
                                comProCon.Cab.OBSERV_ = ComproConHelper.Cab.OBSERV_
                            End If

                            If comProCon.Grabar(strErr) = 0 Then
                                FrmBase.MsgBox(COMP_NO_GRAB & comProCon.DescriCorta & NRO & comProCon.NroComMostrar & DET_ERR & " " & strErr, MsgBoxStyle.Critical)
                            End If
                        End If
                    Catch ex As Exception
                        Excepciones.ProcesarExcepciones(ex)
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects four tables for the article: stock by warehouse, commitments with and without the
    ''' key flag, and article history for the current account and voucher type. It then opens them
    ''' in an image grid dialog. An empty code only creates the Dialog object.
    ''' </summary>
    Private Sub MostrarDialogStockPorDepositos(ByVal codArt As String)
        ' Dialog is assigned before the Try, and assigning a new object to the WithEvents field
        ' re-attaches the Handles handler at the bottom of this class.
        Dialog = New Dialogos
        Try
            Cursor.Current = Cursors.WaitCursor

            If Not String.IsNullOrEmpty(codArt) Then
                'Cargamos los datos 
                Dim ds As New DataSet
                Dim dtStockPorDepositos As DataTable
                Dim dtStockComprometidoDepFechaKey As DataTable
                Dim dtStockComprometidoFechaSinKey As DataTable

                Dim dtHistoricoArticulo As DataTable

                dtStockPorDepositos = ComproConHelper.StockHelper.ConsultarStockPorDepositos(codArt)

                dtStockComprometidoDepFechaKey = ComproConHelper.StockHelper.ConsultarStockComprometido(codArt, 0, False, 0, 0, True)
                dtStockComprometidoFechaSinKey = ComproConHelper.StockHelper.ConsultarStockComprometido(codArt, 0, False, 0, 0, False)

                dtHistoricoArticulo = ComproConHelper.StockHelper.ConsultarHistoricoArticulo(codArt, ComproConHelper.NroCtaCte, ComproConHelper.Com.TIPO_, 200, String.Empty)

                ' Each table name must match the Tab value of its ItemsDG entries below, because
                ' columns are bound to a table by that name.
                dtStockPorDepositos.TableName = DEPOSITOS
                ds.Tables.Add(dtStockPorDepositos)

                dtStockComprometidoDepFechaKey.TableName = STKCOMPROCLI
                ds.Tables.Add(dtStockComprometidoDepFechaKey)

                dtHistoricoArticulo.TableName = HISTORICO_VENTAS_CLIENTE_
                ds.Tables.Add(dtHistoricoArticulo)

                dtStockComprometidoFechaSinKey.TableName = STKCOMPROARTFEC
                ds.Tables.Add(dtStockComprometidoFechaSinKey)
                'Ahora configuramos el dialogo
                With Dialog
                    .Titulo = ARTICULO_ & codArt & " " & ComproConHelper.StockHelper.Art.DESCRI_
                    .Tipo = TiposDeDialogos.GrillaConImagen
                    .DS = ds
                    .Imagen = FuncionesFront.ByteToImage(ComproConHelper.StockHelper.ObtenerImagenArticulo(codArt))
                    ' Articles without a stored image fall back to the built-in placeholder
                    ' resource.
                    If .Imagen Is Nothing Then
                        .Imagen = My.Resources.sin_imagen
                    End If

                    .Imagen_Observ = .Titulo & vbCrLf & ComproConHelper.StockHelper.Art.OBSERV_
                    .ItemsDG.Add(IU_DESDE, CODIGO, 10).Tab = DEPOSITOS
                    .ItemsDG.Add(ProveedorNombre, NOMBRE_, 70).Tab = DEPOSITOS
                    .ItemsDG.Add(SIMB_MON_PROP, MONEDA_, 20).Tab = DEPOSITOS

                    .ItemsDG.Add(IMPORTE_, IMPORTE_, 20).Tab = STKCOMPROCLI
                    .ItemsDG.Add(RAZSOC, FECHA_, 20, , GetType(DateTime)).Tab = STKCOMPROCLI
                    .ItemsDG.Add(NRO, NROCOMP_NOMBRE, 40).Tab = STKCOMPROCLI
                    .ItemsDG.Add(DEBE_, CANT_, 20).Tab = STKCOMPROCLI

                    .ItemsDG.Add(IU_DESDE, CODIGO, 5).Tab = HISTORICO_VENTAS_CLIENTE_
                    .ItemsDG.Add(ARTICULO_, ARTICULO_, 20).Tab = HISTORICO_VENTAS_CLIENTE_
                    .ItemsDG.Add(RAZSOC, FECHA_, 15, , GetType(DateTime)).Tab = HISTORICO_VENTAS_CLIENTE_
                    .ItemsDG.Add(LISTAPRECIOS, LISTAPRECIOS, 20).Tab = HISTORICO_VENTAS_CLIENTE_
                    .ItemsDG.Add("CANT___", CANT_, 15, "N2").Tab = HISTORICO_VENTAS_CLIENTE_
                    .ItemsDG.Add(IMPORTE_, IMPORTE_, 15, "C2").Tab = HISTORICO_VENTAS_CLIENTE_
                    .ItemsDG.Add("DATO___", "Dato", 10, "N2").Tab = HISTORICO_VENTAS_CLIENTE_

                    .ItemsDG.Add(IMPORTE_, IMPORTE_, 20).Tab = STKCOMPROARTFEC
                    .ItemsDG.Add(RAZSOC, FECHA_, 20, , GetType(DateTime)).Tab = STKCOMPROARTFEC
                    .ItemsDG.Add(NRO, NROCOMP_NOMBRE, 40).Tab = STKCOMPROARTFEC
                    .ItemsDG.Add(DEBE_, CANT_, 20).Tab = STKCOMPROARTFEC
                End With

                Cursor.Current = Cursors.Default

                'Mostramos el dialogo
                Dialog.Mostrar(, 740, 550, ModoDialog.Normal)
            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a small dialog with quantity, per-package quantity and total fields. It does so only
    ''' when codArt matches the article the StockHelper currently holds; otherwise nothing is shown.
    ''' </summary>
    Private Sub MostrarDialogCargaBultos(ByVal codArt As String)
        Try
            If Not String.IsNullOrEmpty(codArt) AndAlso ComproConHelper.StockHelper.Art.CODIGO_ = codArt Then
                Cursor.Current = Cursors.WaitCursor
                'Ahora configuramos el dialogo
                Dialog = New Dialogos
                With Dialog
                    .Nombre = NameOf(MostrarDialogCargaBultos)
                    .Titulo = "Cantidad por bulto"
                    .CancelarOnEscape = True

                    .TituloDP = ComproConHelper.StockHelper.Art.DESCRI_
                    .Tipo = TiposDeDialogos.DatosConBoton
                    .Estado = EstadosPanel.Agregando
                    .DPTipoCabecera = Krypton.Navigator.NavigatorMode.HeaderGroup

                    .ItemsDP.Add("CANT___", CANTIDAD_, TiposDeControl.Numerico, 0, True)
                    .ItemsDP.Add(CANTIDAD_BULTO, CANTIDAD_BULTO, TiposDeControl.Numerico, 0, True)
                    .ItemsDP.Add(TOTAL, TOTAL, TiposDeControl.Numerico, 0, True)

                    .ItemsBT.Add(ACEPTAR_BTSTR, ACEPTAR_BT, TiposDeControl.Boton)
                    .ItemsBT.Add(CANCELAR_BTSTR, CANCELAR_BT, TiposDeControl.Boton)

                    .Mostrar(, 400, 180, ModoDialog.Normal)
                End With

                Cursor.Current = Cursors.Default

            End If
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Binds the given table to the composition grid and rebuilds its layout before setting the
    ''' title. LimpiarComposicion does the same with no data and the default COMPOSICION title.
    ''' </summary>
    Private Sub CargarDatosComposicion(ByRef dt As DataTable, titulo As String)
        DGComp.BackColor = Color.Transparent
        DGComp.DSource = dt
        DGComp.SetearGrilla()
        DGComp.Titulo = titulo
    End Sub

    Private Sub LimpiarComposicion()
        DGComp.BackColor = Color.Transparent
        DGComp.DSource = Nothing
        DGComp.SetearGrilla()

        DGComp.Titulo = COMPOSICION
    End Sub

#Region "Cache"
    ''' <summary>
    ''' Offers to reload detail rows saved earlier, once per form and never in read-only mode. Files
    ''' of 100 bytes or less are ignored, as is a file this instance wrote. In safe mode no question
    ''' is asked.
    ''' </summary>
    Private Sub CargarCache()
        If Not SoloLectura AndAlso Not yaCargoCache Then
            If System.IO.File.Exists(fCache) Then
                Dim fI = New System.IO.FileInfo(fCache)

                If fI.Length > 100 And Not yoGrabe Then
                    If ComproConHelper.EsModoSeguro OrElse FrmBase.MsgBox(PREG1 & ComproConHelper.DescriCorta & PREG2, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Try
                            ' enCarga makes GrabarCache skip writing while rows are cleared and
                            ' refilled. Prices are recalculated in the Finally block whether or
                            ' not reading succeeded.
                            enCarga = True

                            ComproConHelper.DtDet.Rows.Clear()
                            ComproConHelper.DtDet.ReadXml(fCache)
                        Catch ex As Exception
                        Finally
                            ActualizarPrecios()
                            enCarga = False
                        End Try
                    End If
                End If
                ' Set only when a cache file existed, so a later call checks again if none was
                ' there yet.
                yaCargoCache = True
            End If
        End If
    End Sub

    Private Sub GrabarCache()
        ' Skipped for preloaded documents and during a cache load, and write errors are ignored.
        ' Once a write succeeds, yoGrabe keeps CargarCache from offering the same file back.
        If Not PreCargado And Not enCarga Then
            Try
                ComproConHelper.DtDet.WriteXml(fCache)

                yoGrabe = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LimpiarCache()
        ' Preloaded documents never delete the cache file. Otherwise the file is removed only if
        ' it exists.
        If Not PreCargado Then
            If System.IO.File.Exists(fCache) Then
                System.IO.File.Delete(fCache)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' For positive-sign vouchers, a double click on the grid named HISTORICO_VENTAS_CLIENTE_
    ''' copies the current row's IU_DESDE cell into the ARTICULO_ cell of the form's current article
    ''' row.
    ''' </summary>
    Private Sub Dialog_DG_DobleClickEvent(sender As Object, ByRef e As EventArgs) Handles Dialog.DG_DobleClickEvent
        If ComproConHelper.Com.SIGNO_ = ISignos.Positivo Then
            Dim d = TryCast(sender, Grilla)

            If d IsNot Nothing AndAlso d.Name = HISTORICO_VENTAS_CLIENTE_ Then
                DGArt.DG.CurrentRow.Cells(ARTICULO_).Value = d.DG.CurrentRow.Cells(IU_DESDE).Value
            End If
        End If
    End Sub
End Class

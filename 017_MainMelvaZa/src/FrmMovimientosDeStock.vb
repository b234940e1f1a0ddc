Imports BaseForms.FrmBase
Imports BaseForms

Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports BE_Stock
Imports SylaVel
Imports BE_Comprobantes
Imports Krypton.Toolkit

Imports Comunes
Imports UtilData

''' <summary>
''' Formulario para el alta/consulta de los movimientos de stock. Es posible ingresar desde cuentas y comprobantes
''' </summary>
Public Class FrmMovimientosDeStock
    ''' <summary>
    ''' Si quiero forzar modo agregar, establezco la propiedad Estado del movimiento a Nuevo, de otro modo la determina un número positivo
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Public Modo As String
    ''' <summary>
    ''' Número de asiento de stock
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Public NAsi As Int32
    ''' <summary>
    ''' Depósito del contracomprobante en las Órdenes de Salida de Materiales
    ''' </summary>
    Public ContraDepo As Int32
    ''' <summary>
    ''' Para explicitar que no quiero ver columna de Total en la grilla. Valor 0 => columna no visible
    ''' </summary>
    Public ConTotal As Int32
    ''' <summary>
    ''' SISTEMA -> <see cref="SylaVel.Sistema">Business Entities Sistema</see>
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private Sis As Sistema
    Private ReadOnly Log As LOGS
    ''' <summary>
    ''' STOCK -> Access a BEComproStock.StockHelper
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 23/03/2025</remarks>
    Private StockHelper As BEStock
    ''' <summary>
    ''' COMPROSTOCK -> Persistencia de Operaciones de Stock en la base de datos del Sistema
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private ComproStock As BEComproStock
    ''' <summary>
    ''' MOVART -> Movimiento de Artículos
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private movArt As MOV_ARTICULOS
    ''' <summary>
    ''' DEPOSITOS -> Para los depósitos origen y destino
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private depOrig As DEPOSITOS
    ''' <summary>
    ''' DEPOSITOS -> Para los depósitos origen y destino
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private depDest As DEPOSITOS
    ''' <summary>
    ''' USUARIOS
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private usua As USUARIOS
    ''' <summary>
    ''' TALONARIOS -> Para el/los talonario/s implicado/s
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private talona As TALONARIOS
    ''' <summary>
    ''' ARTICULOS
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private articu As ARTICULOS
    ''' <summary>
    ''' SERIALES
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private serial As SERIALES
    ''' <summary>
    ''' Para acceder a los talonarios de la letra actual sin acceder a <c cref="BEComprobantes">BEComprobantes</c>. <c ref="BE_Comprobantes.GetTalonarios">GetTalonarios</c>. Se filtra por letra en
    ''' <c ref="BaseForms.DataPanel.NecesitoComboBox">Event NecesitoComboBox</c> y así se soluciona, de otro modo se ofrecerían todos los talonarios independientemente de la
    ''' letra que fuera modificando el usuario...
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private ReadOnly dtTalonarios As DataTable
    ''' <summary>
    ''' Para acceder a las bocas del contracomprobante sin acceder a <c cref="BE_Comprobantes.BEComprobantes.GetBocas">GetBocas</c>.
    ''' Se filtra por letra en <c ref="DataPanel.NecesitoComboBox">Event NecesitoComboBox</c> y así se soluciona,
    ''' de otro modo se ofrecerían todas las bocas independientemente de la letra que fuera modificando el usuario...
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private ReadOnly dtBocaContraComp As DataTable
    ''' <summary>
    ''' Recordset de movimientos de stock
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private ReadOnly dtMov As DataTable
    Private cambiando_ As Boolean
    ''' <summary>
    ''' Para no tener que consultar la propiedad del objeto en la DGrilla
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 27/07/2015</remarks>
    Private ReadOnly MuestroBotonStkXDep As Boolean
    ''' <summary>
    ''' Número del comprobante
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 08/09/2013</remarks>
    Private NroCom As NroCompro
    ''' <summary>
    ''' Número del contracomprobante
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 08/09/2013</remarks>
    Private NroContraCom As NroCompro
    Private nroGrabado As Int32 = 0
    ''' <summary>
    ''' Número de asiento de stock, sólo se notifica si se ha pasado en el UseCase
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private ReadOnly nroConsulta As Int32 = 0
    ''' <summary>
    ''' Letra actual en ingreso
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private talComp As String
    ''' <summary>
    ''' Cero para que no se pueda reimprimir
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 08/09/2013</remarks>
    Private ReadOnly rehacerCOM As String = vbNullString
    ''' <summary>
    ''' Almacena el mensaje de errores que se pasa ByRef al ComproStock.Grabar
    ''' </summary>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Private strErr As String = vbNullString
    ReadOnly Property SoloLectura As Boolean
        Get
            ' Read-only means a consultation number is set and no re-do code is present. Both
            ' operands are always evaluated because And does not short-circuit.
            Return nroConsulta <> 0 And rehacerCOM = vbNullString
        End Get
    End Property
    ReadOnly Property ModoConsulta As Boolean
        Get
            ' Consultation mode depends only on the number, so it can be true while SoloLectura is
            ' false when a re-do code exists.
            Return nroConsulta <> 0
        End Get
    End Property

    ''' <summary>
    ''' Se da al iniciar el formulario
    ''' </summary>
    ''' <param name="sender">El mismo formulario</param>
    ''' <param name="e">Argumentos del evento</param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub FrmMovimientosDeStock_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        ' Order matters: ConfigurarControles reads ComproStock flags such as EsGenerado and
        ' ConNrosSerie, which InicializarForm creates and loads. CargarControles then fills the
        ' panels that ConfigurarControles built.
        InicializarForm()
        ConfigurarControles()
        CargarControles()
    End Sub
    Protected Friend Sub FrmMovimientosDeStock_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' The hot key only triggers Generate for a point of sale with a configured key, and never
        ' in consultation mode.
        If ComproStock.HotKey <> 0 AndAlso ComproStock.EsPtoVta AndAlso Not ModoConsulta Then
            ' Compares the integer value of the pressed key with the configured hot key.
            If e.KeyCode.GetHashCode = ComproStock.HotKey Then
                BTGeneral_HizoClick(BTGeneral.Items(eCLA.GENERAR))
            End If
        End If


        If e.KeyCode = Keys.Escape Then
            Dim res As MsgBoxResult
            res = MsgBoxResult.Yes
            ' Confirmation is asked only while entering data with at least one detail line.
            ' Otherwise Escape closes at once.
            If Not ModoConsulta And ComproStock.DtDetalles.Rows.Count > 0 Then
                ' DefaultButton2 makes No the default, so pressing Enter in the prompt keeps the
                ' form open.
                res = MsgBox(eMsg.PrimeroEsc1, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, eMsg.Aviso)
            End If
            If res = MsgBoxResult.Yes Then
                Me.Close()
            End If
        End If
    End Sub
#Region "Eventos del DataPanel de Comprobante"
    ''' <summary>
    ''' Combos de depósitos y talonarios del comprobante
    ''' </summary>
    ''' <param name="d"></param>
    ''' <param name="cbo"></param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub DPOperacion_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPOperacion.NecesitoComboBox
        Select Case d.Nombre
            Case eCN.DEPOSI
                cbo.DataSource = depOrig.dt
                cbo.ValueMember = eCN.ID
                cbo.DisplayMember = eCN.DESCRI
            Case eCN.TNROCOMP
                ' The letter is loaded lazily on first need. If GetLetra gives an empty letter,
                ' the combo is left without a data source.
                If ComproStock.Letra = vbNullString Then ComproStock.Letra = ComproStock.GetLetra()
                If ComproStock.Letra <> vbNullString Then
                    cbo.DataSource = ComproStock.GetTalonarios(ComproStock.Letra)
                    cbo.DisplayMember = eCN.DESCRI
                    cbo.ValueMember = eCN.ID
                    Dim tp = ComproStock.GetTalUser()
                    ' Preselects the user's series only when one is configured (non-zero).
                    If tp <> 0 Then d.Valor = tp

                End If
        End Select

    End Sub
    ''' <summary>
    ''' Analiza el cambio en combos de depósitos y talonarios del comprobante
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub DPOperacion_ComboChange(ByVal d As BaseForms.DataItem) Handles DPOperacion.ComboChange
        Select Case d.Nombre
            Case eCN.TNROCOMP
                ' Only generated numbering recalculates the number. Otherwise the number typed by
                ' the user is kept.
                If ComproStock.EsGenerado Then
                    ComproStock.GetProximoNro(0, d.ValInt16)
                    NroCom.PtoVta = ComproStock.PtoVta
                    NroCom.Numero = ComproStock.Numero
                    DPOperacion.items(eCN.NROCOMP).Valor(False) = NroCom.Numero
                End If

            Case eCN.DEPOSI
                ' Changing the deposit updates the movement, then rebuilds the article lookup so
                ' it filters by the new deposit (see DGArt_NecesitoBuscadorHelper).
                ComproStock.MovArticulos.DEPOSI_ = d.ValInt16
                If DGArt.Items(eCArtMv.CODART) IsNot Nothing Then
                    DGArt.RecargarBuscadorHelper(DGArt.Items(eCArtMv.CODART))
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Al validar un campo, si se trata del talonario actualiza el punto de venta y el número de comprobante
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub DPOperacion_ValidarCampo(ByVal d As BaseForms.DataItem) Handles DPOperacion.ValidarCampo
        ' Nothing is synchronised while viewing a saved movement.
        If SoloLectura Then Exit Sub

        Select Case d.Nombre
            Case eCN.ID
                ' With generated numbering, the form copy is refreshed from ComproStock. With
                ' manual numbering, the copy direction is reversed so that what is saved matches
                ' what was typed.
                If ComproStock.EsGenerado Then
                    ComproStock.GetProximoNro(0, DPOperacion.items(eCN.TNROCOMP).ValInt16)
                    NroCom.PtoVta = ComproStock.PtoVta
                    NroCom.Numero = ComproStock.Numero
                Else
                    'Datos cargados por usuario, deben grabarse tal y como se ingresaron, lo mismo con el nro de comprobante. Entonces deben coincidir
                    ComproStock.PtoVta = NroCom.PtoVta
                    ComproStock.Numero = NroCom.Numero
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Para asignar un valor por defecto a un dataitem del panel
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks>versión objetos de negocio: 29/04/2013</remarks>
    Protected Friend Sub DPOperacion_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles DPOperacion.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case eCN.NROCOMP
                ' The default number is taken from the next number of the series selected
                ' in TNROCOMP, when that series is shown.
                If DPOperacion.items(eCN.TNROCOMP) IsNot Nothing Then
                    ComproStock.GetProximoNro(0, DPOperacion.items(eCN.TNROCOMP).ValInt16)
                    NroCom.PtoVta = ComproStock.PtoVta
                    NroCom.Numero = ComproStock.Numero
                    DPOperacion.items(eCN.NROCOMP).Valor(False) = NroCom.Numero
                End If

        End Select
    End Sub
#End Region

#Region "Eventos del DataPanel de Contracomprobante"
    ''' <summary>
    ''' Combos de depósitos y talonarios del contracomprobante
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub DPContraComp_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DPContraComp.NecesitoComboBox
        Select Case d.Nombre

            Case eCN.DEPOSI2
                cbo.DataSource = depDest.dt
                cbo.ValueMember = eCN.ID
                cbo.DisplayMember = eCN.DESCRI
            Case eCN.TNROCOMP
                ' Same lazy letter load as the main document, but stored on ContraCom.
                If ComproStock.ContraCom.Letra = vbNullString Then ComproStock.ContraCom.Letra = ComproStock.GetLetra()
                If ComproStock.ContraCom.Letra <> vbNullString Then
                    cbo.DataSource = ComproStock.GetTalonarios(ComproStock.ContraCom.Letra)
                    cbo.DisplayMember = eCN.DESCRI
                    cbo.ValueMember = eCN.ID
                    Dim tp = ComproStock.ContraCom.GetTalUser()
                    If tp <> 0 Then d.Valor = tp
                End If
        End Select
    End Sub
    Protected Friend Sub DPContraComp_ComboChange(ByVal d As BaseForms.DataItem) Handles DPContraComp.ComboChange
        Select Case d.Nombre

            Case eCN.TNROCOMP
                ' Runs only when the main document uses generated numbering. The next number is
                ' requested through ComproStock.ContraCom for the selected series and shown in NROCOMP2.
                If ComproStock.EsGenerado Then
                    ComproStock.ContraCom.GetProximoNro(0, d.ValInt16)
                    NroContraCom.PtoVta = ComproStock.ContraCom.PtoVta
                    NroContraCom.Numero = ComproStock.ContraCom.Numero
                    DPContraComp.items(eCN.NROCOMP2).Valor(False) = NroContraCom.Numero
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Para asignar un valor por defecto a un dataitem del panel
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks>versión objetos de negocio: 29/04/2013</remarks>
    Protected Friend Sub DPContraComp_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles DPContraComp.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case eCN.NROCOMP2
                ComproStock.ContraCom.GetProximoNro(0, DPContraComp.items(eCN.TNROCOMP).ValInt16)
                NroContraCom.PtoVta = ComproStock.ContraCom.PtoVta
                NroContraCom.Numero = ComproStock.ContraCom.Numero
                DPContraComp.items(eCN.NROCOMP2).Valor(False) = NroContraCom.Numero

        End Select

    End Sub
#End Region

#Region "Eventos del DataPanel General"
    ''' <summary>
    ''' Asigna el buscador de responsables al datapanel
    ''' </summary>
    ''' <param name="d"></param>
    ''' <param name="bh"></param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub DPGeneral_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DPGeneral.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case eCU.RESPON
                    ' The responsible lookup searches the users table by NUMERO_.
                    bh = Sis.GetBuscadorHelperXTabla(eTablas.USUARIOS, eCUsuario.NUMERO_, Nothing, vbNullString)
            End Select
        Catch ex As Exception

        End Try

    End Sub
#End Region

    Protected Friend Sub DGArt_NecesitoBuscadorHelper(ByVal d As DataItem, ByRef BH As Comunes.IBuscadorHelper) Handles DGArt.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case eCArtMv.CODART
                    ' AndAlso ensures BOOLE1_ is read only after Setear succeeded. vtaNA is false
                    ' when the parameter is missing.
                    Dim vtaNA As Boolean = Ent.PH.Setear(ePH.VTANOARTINEX) AndAlso Ent.PH.BOOLE1_
                    Dim deptoAFiltrar As Int32 = 0
                    ' The deposit filter stays 0 unless the document shows deposits, in which case
                    ' the origin deposit from DPOperacion is used.
                    If ComproStock.MuestraDepositos Then
                        deptoAFiltrar = DPOperacion.items(eCN.DEPOSI).ValInt32
                    End If
                    BH = Sis.GetBusHelperArt(False, False, Nothing, vtaNA, 0, False, False, 0, deptoAFiltrar)
                    BH.NoAbrirBuscadorVacio = True

                Case eCArtMv.DEPOSI_
                    ' The per-line location column looks values up in the serials table.
                    BH = Sis.GetBuscadorHelperXTabla(eTablas.SERIALES, vbNullString, Nothing, vbNullString)
            End Select
        Catch ex As Exception
            Throw ex
        End Try


    End Sub
    ''' <summary>
    ''' Validación de columnas del tipo cod del artículo para que no se pueda poner el del artículo
    ''' si el valor de  BEStocks.AfectaStock es cero.
    ''' </summary>
    ''' <param name="Texto"></param>
    ''' <param name="row"></param>
    ''' <param name="Campo">Nombre de la columna del recordset que tiene el código del artículo</param>
    ''' <param name="e">Argumentos del evento que me indica si el código se acepta o no.</param>
    ''' <remarks>versión objetos de negocio: 29/04/2013</remarks>
    Protected Friend Sub DGArt_ValidaCeldaAntes(ByRef Texto As String, ByRef row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellValidatingEventArgs) Handles DGArt.ValidaCeldaAntes
        Select Case Campo
            Case eCArtMv.CODART
                Dim s = ComproStock.Serial
                ' Typed text starts with no serial; a line left unedited keeps its own serial.
                s.NUMINT_ = If(row.Cells(Campo).IsInEditMode, 0, NNInt32(DGArt.GetDataRow(row)?.Item("NROSER_")))
                ' Serial lookup applies only to documents with serial numbers and only when the
                ' form title does not contain eSys.sNroCorre.
                If ComproStock.ConNrosSerie AndAlso Not Me.Text.Contains(eSys.sNroCorre) Then
                    ' Normalises the typed text (upper case, trimmed, one quote character
                    ' substituted) before it is used as a serial.
                    Dim serial = Texto.ToUpper.Trim.Replace(eSys.sErrComilla1, eSys.sErrComilla2)

                    Dim dt = ComproStock.StockHelper.ObtenerIDSerialesPorSerial(serial)
                    If dt.Rows.Count > 0 Then
                        ' With exactly one match, the typed serial is replaced by the article code
                        ' and the serial is loaded by its internal number. If it fails validation,
                        ' the cell is rejected.
                        If dt.Rows.Count = 1 Then
                            Texto = NNString(dt.Rows(0).Item(eCSer.CODIGO))
                            s.NUMINT_ = NNInt32(dt.Rows(0).Item(eCSer.NUMINT))
                            If Not s.Validar Then
                                Texto = vbNullString
                                e.Cancel = True
                                Exit Sub
                            End If
                        Else
                            ' With several matches, the user is only informed and the stock
                            ' check below is skipped.
                            MsgBox(eMsg.SerialMultiple, MsgBoxStyle.Information, eMsg.Aviso)
                        End If
                        If s.NUMINT_ <> 0 Then
                            ' Checks stock of this article/serial/supplier in the origin deposit
                            ' currently selected.
                            dt = ComproStock.StockHelper.ConsultarStockSerialArticulo(s.CODART_, s.SERIAL_, s.PROVEE_, NNInt32(DPOperacion.items(eCN.DEPOSI).Valor))
                            If dt.Rows.Count > 0 Then
                                For Each dr As DataRow In dt.Rows
                                    ' Zero or negative stock is allowed only if the user answers Yes.
                                    ' Any other answer empties the cell and rejects it.
                                    If NNDecimal(dr.Item(eCStkSer.CANTID)) <= 0 Then
                                        If MsgBox(eMsg.SerieNoDispo1 & NNString(DPOperacion.items(eCN.DEPOSI).Valor(False)) & eMsg.SerieNoDispo2, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, eMsg.Aviso) <> MsgBoxResult.Yes Then
                                            Texto = vbNullString
                                            e.Cancel = True
                                            Exit Sub
                                        End If
                                    End If
                                    ' Quantity above the total only warns, and the line is accepted.
                                    If NNDecimal(dr.Item(eCStkSer.CANTID)) > NNDecimal(dr.Item(eCStkSer.CANTTOT)) Then
                                        MsgBox(eMsg.SerieError, MsgBoxStyle.Exclamation, eMsg.Aviso)
                                    End If
                                Next
                            Else
                                ' No stock row for the serial in the origin deposit always rejects the
                                ' cell.
                                MsgBox(eMsg.SerieSinStock & NNString(DPOperacion.items(eCN.DEPOSI).Valor(False)), MsgBoxStyle.Exclamation, eMsg.Aviso)
                                Texto = vbNullString
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' NUMINT_ = 0 means no serial was resolved above. An article that requires a
                ' serial is then rejected, so such articles can only enter through their serial.
                If ComproStock.AfectaStock And s.NUMINT_ = 0 Then
                    ComproStock.StockHelper.Art.CODIGO_ = Texto
                    ComproStock.StockHelper.Art.Validar()
                    If ComproStock.StockHelper.Art.CONSER_ Then
                        MsgBox(eMsg.ArticuloSerieSinAsignar, MsgBoxStyle.Exclamation, eMsg.Aviso)
                        Texto = vbNullString
                        e.Cancel = True
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Al cambiar el código del artículo carga sus datos y recalcula los totales
    ''' </summary>
    ''' <param name="row">DataGridViewRow de la celda que ha cambiado</param>
    ''' <param name="Campo">Nombre de la columna del recordset que tiene el código del artículo</param>
    ''' <param name="e">Argumentos del evento.</param>
    ''' <remarks>versión objetos de negocio: 12/11/2013</remarks>
    Protected Friend Sub DGArt_CambioCelda(ByVal row As DataGridViewRow, Campo As String, ByRef e As DataGridViewCellEventArgs) Handles DGArt.CambioCelda
        Try
            ' Re-entry guard: edits raised while SetArticulo or CalcularTotales run return at
            ' once. New rows are ignored until committed.
            If cambiando_ Or row.IsNewRow Then Exit Sub
            cambiando_ = True
            Dim dr As DataRow = DGArt.GetDataRow(row)
            Select Case Campo
                Case eCArtMv.CODART
                    ComproStock.SetArticulo(dr)
            End Select
            CalcularTotales()
        Catch ex As Exception
            ProcesarExcepciones(ex, vbNullString, vbNullString)
        Finally
            ' The flag is cleared even when an error occurs; otherwise every later edit would be
            ' ignored.
            cambiando_ = False
        End Try


    End Sub
    ''' <summary>
    ''' Al borrarse la fila se recalculan los totales
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>versión objetos de negocio: 15/10/2013</remarks>
    Private Sub DGArt_FilaBorrada(ByRef e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGArt.FilaBorrada
        CalcularTotales()
    End Sub
    ''' <summary>
    ''' Al validarse la fila se recalculan los totales
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>versión objetos de negocio: 15/10/2013</remarks>
    Private Sub DGArt_FilaValidada(ByVal row As DataGridViewRow, ByRef e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGArt.FilaValidada
        CalcularTotales()
    End Sub
    ''' <summary>
    ''' Analiza  la palanca pulsada en el panel de botones
    ''' </summary>
    ''' <param name="d">DataItem del panel seleccionado</param>
    ''' <remarks>versión objetos de negocio: 05/09/2011</remarks>
    Protected Friend Sub BTGeneral_HizoClick(ByVal d As BaseForms.DataItem) Handles BTGeneral.HizoClick
        Try

            Select Case d.Nombre

                Case eCLA.GENERAR
                    ' The responsible person is forced to the logged user before validation,
                    ' whatever the panel shows.
                    DPGeneral.items(eCU.RESPON).Valor = Ent.Usuario.NUMERO_
                    ' And evaluates all three panels, so each one runs its error check.
                    If Not DPOperacion.HayErrores And Not DPContraComp.HayErrores And Not DPGeneral.HayErrores Then
                        ' All form values are copied into ComproStock here, on the UI thread,
                        ' because Grabar runs on the worker thread.
                        If SetDatosMovimiento() Then
                            ' BackgroundWorker throws if it is already busy. That exception ends
                            ' in the empty Catch below.
                            BW1.RunWorkerAsync(eCLA.GEN_COMPRO)
                        End If
                    End If
                Case eCLA.VOLVER
                    Me.Dispose()
            End Select
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' POCESA EN SEGUNDO PLANO TRAS CLICK EN BOTON GENERAR DEL COMPROBANTE
    ''' </summary>
    ''' <param name="Worker"></param>
    ''' <remarks>versión objetos de negocio: 20/01/2014</remarks>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        ' Exposes the worker and its event args through Ent while the save runs.
        Ent.Worker = Worker
        Ent.WEvent = e

        Select Case e.Argument.ToString
            Case eCLA.GEN_COMPRO
                Worker.ReportProgress(0, eMsgN.GenCo1)
                ' Runs on the worker thread, so it must not touch controls. A positive result is
                ' the saved number. strErr is filled ByRef on failure and shown in
                ' EndAsyncProcess.
                nroGrabado = ComproStock.Grabar(strErr)
        End Select
    End Sub

    ''' <summary>
    ''' Gestiona el fin del procesamiento en segundo plano. Imprime la vista previa, imprime directamente o reinicia los textbox. Casos en que imprime
    ''' directamente: 1) El talonario del comprobante está configurado para ello 2) El usuario imprime el comprobante pero no quiere tener vista previa
    ''' luego de salvarlo. Caso en que no imprime: El comprobante no se imprime. <c cref="BE_Comprobantes.BEComprobantes.Imprimir">Ver BEcomp.Imprimir</c>
    ''' </summary>
    ''' <param name="Cancelado">Se usa cuando se cancela el proceso en segundo plano</param>
    ''' <remarks>versión objetos de negocio: 20/01/2014</remarks>
    Protected Overrides Sub EndAsyncProcess(ByVal Cancelado As Boolean)
        Select Case CurrentAsyncProcess
            Case eCLA.GEN_COMPRO
                ' Any result of 0 or below is treated as a failed save.
                If nroGrabado > 0 Then
                    MsgBox(eMsg.NumeroGenerado & nroGrabado.ToString, MsgBoxStyle.Information, eMsg.Aviso)
                    If ComproStock.SeImprime Then
                        Dim ri As MsgBoxResult = MsgBoxResult.Yes
                        ' Without the question setting, printing proceeds as if the user answered
                        ' Yes.
                        If ComproStock.PreguntaSiImprime Then ri = MsgBox(eMsg.PreguntaSiImprime1 & ComproStock.Codigo & eMsg.PreguntaSiImprime2, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, eMsg.Aviso)
                        If ri = MsgBoxResult.Yes Then
                            If ComproStock.Reporte <> vbNullString Then
                                ComproStock.SetTalonario(vbNullString, 0)
                                Dim r As New BaseForms.IntelliReport With {.PH = Ent.PH}
                                r.Rep.LoadFromString(ComproStock.Reporte)
                                ' Report data is fetched by the saved number, not by the document
                                ' number.
                                r.Ds = Sis.GetReportData(nroGrabado, ComproStock.Estilo, ComproStock.Com.TABLA_, ComproStock.Tipo, vbNullString)
                                ' Preview sets file name, mail and titles. Direct printing uses
                                ' the series' port, copies and printer settings instead.
                                If ComproStock.ConVistaPrevia Then
                                    r.Archivo = ComproStock.Numero.ToString
                                    r.Destinatarios = Ent.Usuario.EMAIL_
                                    r.Titulo = ComproStock.DescriCorta & eCom.Espacio & ComproStock.NroComMostrar
                                    r.Asunto = ComproStock.DescriCorta & eCom.Espacio & ComproStock.NroComMostrar
                                    r.Body = eCom.Comprobante & ComproStock.DescriCorta & eCom.Espacio & ComproStock.NroComMostrar
                                    r.Preview()
                                Else
                                    r.Print(ComproStock.Tal.PUERTO_, ComproStock.Tal.COPIAS_, ComproStock.Tal.ELIIMP_)
                                End If
                            Else
                                MsgBox(eMsg.ReporteNoDisp, MsgBoxStyle.Exclamation, eMsg.Aviso)
                            End If
                        End If
                    End If
                    If ComproStock.ContraCom IsNot Nothing Then
                        If ComproStock.ContraCom.SeImprime Then
                            Dim ri As MsgBoxResult = MsgBoxResult.Yes
                            If ComproStock.ContraCom.PreguntaSiImprime Then ri = MsgBox(eMsg.PreguntaSiImprime1 & ComproStock.ContraCom.Codigo & eMsg.PreguntaSiImprime2, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, eMsg.Aviso)
                            ' Unlike the main document, a counter-document without a report is
                            ' skipped silently.
                            If ri = MsgBoxResult.Yes And ComproStock.ContraCom.Reporte <> vbNullString Then
                                ' ComproStock.Codigo is switched to the counter-document's code
                                ' before SetTalonario. The report below is loaded from
                                ' ComproStock, and the original code is restored afterwards.
                                Dim codOrig As String = ComproStock.Codigo
                                ComproStock.Codigo = ComproStock.ContraCom.Codigo
                                ComproStock.SetTalonario(vbNullString, 0)
                                Dim r As New BaseForms.IntelliReport With {
                                    .Archivo = ComproStock.ContraCom.Numero.ToString,
                                    .Destinatarios = Ent.Usuario.EMAIL_,
                                    .Titulo = ComproStock.ContraCom.DescriCorta & eCom.Espacio & ComproStock.ContraCom.NroComMostrar,
                                    .Asunto = ComproStock.ContraCom.DescriCorta & eCom.Espacio & ComproStock.ContraCom.NroComMostrar,
                                    .Body = eCom.Comprobante & ComproStock.ContraCom.DescriCorta & eCom.Espacio & ComproStock.ContraCom.NroComMostrar,
                                    .PH = Ent.PH
                                    }
                                r.Rep.LoadFromString(ComproStock.Reporte)
                                r.Ds = Sis.GetReportData(nroGrabado, ComproStock.Estilo, ComproStock.Com.TABLA_, ComproStock.Tipo, vbNullString)
                                ComproStock.Codigo = codOrig
                                ComproStock.SetTalonario(vbNullString, 0)
                                If ComproStock.ContraCom.ConVistaPrevia Then
                                    r.Preview()
                                Else
                                    r.Print(ComproStock.ContraCom.Tal.PUERTO_, ComproStock.ContraCom.Tal.COPIAS_, ComproStock.ContraCom.Tal.ELIIMP_)
                                End If
                            End If
                        End If
                    End If
                    ' With a re-do code, the form closes after the first save. ResetearTodo runs
                    ' in both cases.
                    If rehacerCOM <> vbNullString Then
                        Me.Close()
                    End If
                    ResetearTodo()
                Else
                    MsgBox(eMsg.ErrGenerarCo & strErr, MsgBoxStyle.Critical, eMsg.Aviso)
                End If
                ' Generate is re-enabled after both success and failure.
                BTGeneral.Items(eCLA.GENERAR).Control.Enabled = True
        End Select

    End Sub
#Region "METODOS PRIVADOS DEL FORMULARIO"

    Private Sub InicializarForm()
        Try
            ' UseCase is set on Ent before any business object is built from Ent.
            Ent.UseCase = Me.UseCase
            Sis = New Sistema(Ent)
            StockHelper = New BEStock(Ent)
            ComproStock = New BEComproStock(Ent)
            movArt = New MOV_ARTICULOS(Ent)
            depOrig = New DEPOSITOS(Ent)
            depDest = New DEPOSITOS(Ent)
            usua = New USUARIOS(Ent)
            talona = New TALONARIOS(Ent)
            articu = New ARTICULOS(Ent)
            serial = New SERIALES(Ent)
            ' An existing movement is loaded only for a positive number, before its code and
            ' panels are read.
            If NAsi > 0 Then ComproStock.SetearDatos(NNInt32(NAsi))
            depOrig.Consultar(depOrig.dt)
            depDest.Consultar(depDest.dt)
            usua.Consultar(usua.dt)
            ' Codigo is the text after the last eSys.sErrComilla2 in UseCase. If the separator is
            ' absent, LastIndexOf gives -1 and the whole UseCase is used.
            ComproStock.Codigo = Me.UseCase.Substring(Me.UseCase.LastIndexOf(eSys.sErrComilla2) + 1)

        Catch ex As Exception

            ' After an error, loading continues with the objects created so far.
            ProcesarExcepciones(ex, vbNullString, vbNullString)
        End Try
    End Sub

    Private Sub ConfigurarControles()

        With BTGeneral
            .PH = Ent.PH
            .Items.Clear()
            .Items.Add(eCLA.GENERAR, eBtn.GENERARCOM, BaseForms.TiposDeControl.Boton)
            .Items.Add(eCLA.VOLVER, eBtn.VOLVER, BaseForms.TiposDeControl.Boton)
            .ReCrearControles()
        End With

        With DPOperacion
            .columnas = 1
            .PH = Ent.PH
            .Height = 120
            .items.Add(eCN.DEPOSI, eCo.DEPOSI, BaseForms.TiposDeControl.Combo)
            ' When the series combo is not shown, a title placeholder keeps the same cell layout.
            If ComproStock.EsGenerado And Not SoloLectura Then
                .items.Add(eCN.TNROCOMP, eCo.TNROCOMP, BaseForms.TiposDeControl.Combo, 0, False)
            Else
                .items.Add(vbNullString, vbNullString, BaseForms.TiposDeControl.Titulo, 0, False)
            End If
            .items.Add(eCN.NROCOMP, eCo.NROCOMP, BaseForms.TiposDeControl.NroCompro, 0, False).SoloLectura = True

            .ReCrearControles()

            ' The state is set after ReCrearControles so it applies to the recreated controls.
            ' NroCom must also be taken after recreation.
            If SoloLectura Then .Estado = EstadosPanel.Bloqueado_Agregar_Modificar Else .Estado = EstadosPanel.Agregando
            .items(eCN.DEPOSI).Valor = Ent.Usuario.DEPOSI_
            NroCom = .items(eCN.NROCOMP).Control
        End With

        With DPContraComp
            .columnas = 1
            .PH = Ent.PH
            .Height = 120
            .items.Add(eCN.DEPOSI2, eCo.DEPOSI, BaseForms.TiposDeControl.Combo)
            .items.Add(eCN.TNROCOMP, eCo.TNROCOMPDESTINO, BaseForms.TiposDeControl.Combo)
            .items.Add(eCN.NROCOMP2, eCo.NROCOMP, BaseForms.TiposDeControl.NroCompro, 0, False).SoloLectura = True
            .ReCrearControles()
            NroContraCom = .items(eCN.NROCOMP2).Control
        End With
        With DPGeneral
            .columnas = 3
            .PH = Ent.PH
            .Height = 100
            .items.Add(eCN.BAJA, eCo.BAJA, BaseForms.TiposDeControl.Fecha, 0, False)
            .items.Add(eCU.RESPON, eCo.RESPON, BaseForms.TiposDeControl.BuscadorHelper)
            .items.Add(vbNullString, vbNullString, BaseForms.TiposDeControl.Titulo)
            ' Observations allow up to 1024 characters and span all three columns.
            .items.Add(eCN.OBSERV, eCo.OBSERV, BaseForms.TiposDeControl.TExtoDim1024, 1024).ColSpan = 3
            .ReCrearControles()
            If SoloLectura Then .Estado = EstadosPanel.Bloqueado_Agregar_Modificar Else .Estado = EstadosPanel.Agregando
            .items(eCU.RESPON).Valor = Ent.Usuario.NUMERO_
            ' The responsible field is filled but disabled, and Generate overwrites it again.
            .items(eCU.RESPON).Control.Enabled = False
            .Caption = eTit.DATOSGENERALES
        End With

        ' Excel import is offered only when the form is editable and the document type accepts it.
        If Not SoloLectura AndAlso ComproStock.AceptaExcel Then
            Dim btnExcel As New Krypton.Navigator.ButtonSpecNavigator With {
                .UniqueName = eCUsuario.IMPORTAR_EXCEL,
                .Image = My.Resources.excel16,
                .Text = mMnu.IMPORTARDESDEEXCEL
                }
            DPGeneral.Nav.Button.ButtonSpecs.Add(btnExcel)
            AddHandler btnExcel.Click, AddressOf ImportarExcelClick
        End If
        With DGArt
            .PH = Ent.PH
            .Titulo = eTit.DETALLESRM
            ' The code column caption changes when the document works with serial numbers.
            .Items.Add(eCArtMv.CODART, NNString(IIf(ComproStock.ConNrosSerie, eCo.CODART_SERIE, eCo.CODART)), 12, eCom.CODART,).TipoControl = BaseForms.TiposDeControl.BuscadorHelper
            .Items.Add(eCN.STK_DEPOSI, eCo.STK_DEPOSI, BaseForms.TiposDeControl.Boton).Oculto = Not MuestroBotonStkXDep
            .Items.Add(eCArtMv.UNIDAM_, eCom.UNIDAM_, BaseForms.TiposDeControl.TextoDim10).SoloLectura = True
            .Items.Add(eCArtMv.SERIAL_, eCom.SERIAL_, BaseForms.TiposDeControl.TextoDim10).Oculto = Not ComproStock.ConNrosSerie
            .Items.Add(eCArtMv.KARTXUNI_, eCom.KARTXUNI_, BaseForms.TiposDeControl.TextoDim10).Habilitado = False
            With .Items.Add(eCArtMv.DEPOSI_, eCo.UBICACION, 10, eCom.DEPOSI_)
                .TipoControl = BaseForms.TiposDeControl.BuscadorHelper
                .Oculto = Not ComproStock.VerUbicacionXLinea
            End With
            .Items.Add(eCArtMv.INTNUM_, eCArtMv.INTNUM_, BaseForms.TiposDeControl.TextoDim10).Oculto = True
            .Items.Add(eCArtMv.INTDEP_, eCArtMv.INTNUM_, BaseForms.TiposDeControl.TextoDim10).Oculto = True
            .Items.Add(eCArtMv.CODMOV_, eCArtMv.CODMOV_, BaseForms.TiposDeControl.TextoDim10).Oculto = True
            If Modo = eModo.Consultando Then
                .Tipo = TiposDeGrillas.Consulta

            Else
                .Tipo = TiposDeGrillas.Detalle
                ' Not applies to the whole comparison, so adding lines is allowed unless
                ' modifying.
                .PuedeAgregar = Not Modo = eModo.Modificando AndAlso Not Modo = eModo.Consultando
            End If

            ' An existing movement, or modification mode, loads its saved lines. Otherwise an
            ' empty detail table is bound.
            If NAsi <> 0 OrElse Modo = eModo.Modificando Then
                .DSource = ComproStock.DtDetalles(NAsi)
            Else
                .DSource = ComproStock.DtDetalles()
            End If
            .SetearGrilla()
        End With
        ' The initial number is filled only for generated, editable documents whose number control
        ' exists.
        If Not NroCom Is Nothing Then If ComproStock.EsGenerado And Not SoloLectura Then DPOperacion_ComboChange(DPOperacion.items(eCN.TNROCOMP))

        ' ComboChange checks EsGenerado itself, so this call is harmless for manual numbering.
        If Not NroContraCom Is Nothing Then DPContraComp_ComboChange(DPContraComp.items(eCN.TNROCOMP))

    End Sub

    Private Sub CargarControles()
        Me.Text = ComproStock.DescriCorta & eCom.Character & Ent.Usuario.LOGIN_ & eTit.DElem & Ent.Empresa.NOMBRE_
        ' A new entry or a modification uses add mode. Anything else is a read-only view.
        If NAsi = 0 Or Modo = eModo.Modificando Then
            Estado = eHead.Alta
            ' With TIPNUM_ = 1 the number field is hidden. TIPNUM_ = 2 requires a typed number
            ' (see SetDatosMovimiento).
            If ComproStock.Com.TIPNUM_ = 1 Then DPOperacion.items(eCN.NROCOMP).Oculto = True


            If Trim(ComproStock.Com.CONTRA_) <> vbNullString Then

                ' A counter-document is created only when CONTRA_ names a different code than this
                ' document's own.
                If ComproStock.Com.CONTRA_ <> ComproStock.Codigo Then
                    ComproStock.ContraCom = New BEComproStock(Ent) With {.Codigo = ComproStock.Com.CONTRA_}
                    DPOperacion.Caption = eTit.DETALLE & ComproStock.Codigo & eCom.APara
                    With DPContraComp

                        .items(eCN.DEPOSI2).Control.Enabled = True
                        .items(eCN.TNROCOMP).Control.Enabled = True
                        .items(eCN.NROCOMP2).Control.Enabled = True
                        .Estado = EstadosPanel.Agregando
                        ' The destination deposit defaults to 1 when no ContraDepo was passed in.
                        If ContraDepo = 0 Then
                            .items(eCN.DEPOSI2).Valor = 1
                        Else
                            .items(eCN.DEPOSI2).Valor = ContraDepo
                        End If
                        .Caption = eTit.DETALLECONTRA & ComproStock.ContraCom.Codigo & eCom.APara
                    End With

                Else
                    DPOperacion.Caption = eTit.DETALLE & ComproStock.Codigo & eCom.APara

                    With DPContraComp
                        .Caption = eTit.NOHAYCOMPROCONTRA
                        .items(eCN.DEPOSI2).Control.Enabled = False
                        .items(eCN.TNROCOMP).Control.Enabled = False
                        .items(eCN.NROCOMP2).Control.Enabled = False
                        .Estado = EstadosPanel.Bloqueado_Agregar_Modificar
                    End With
                End If
            Else
                DPOperacion.Caption = eTit.DETALLE & ComproStock.Codigo & eCom.APara
                With DPContraComp
                    .items(eCN.DEPOSI2).Control.Enabled = False
                    .items(eCN.TNROCOMP).Control.Enabled = False
                    .items(eCN.NROCOMP2).Control.Enabled = False
                    .Estado = EstadosPanel.Bloqueado_Agregar_Modificar
                    .Caption = eTit.NOHAYCOMPROCONTRA
                End With
            End If
        Else
            Estado = eHead.Consulta
            With DPOperacion
                .Caption = eTit.DETALLE & NNString(ComproStock.Codigo) & eCom.APara
                .items(eCN.DEPOSI).Valor = ComproStock.MovArticulos.DEPOSI_
                NroCom.TextoAMostrar = ComproStock.MovArticulos.NROCOM_
                .Ocultar(.items(eCN.TNROCOMP))
                .Estado = EstadosPanel.Bloqueado_Agregar_Modificar
            End With
            With DPContraComp
                .Ocultar(.items(eCN.TNROCOMP))
                ' When the viewed movement's NROCON_ equals NAsi, the panel shows this document's
                ' code and deposit. Otherwise it shows the counter-document's code.
                If ComproStock.MovArticulos.NROCON_ = NAsi Then
                    .Caption = eTit.DETALLEDESDE & NNString(ComproStock.Codigo) & eCom.APara
                    .items(eCN.DEPOSI2).Valor = ComproStock.MovArticulos.DEPOSI_
                    NroContraCom.TextoAMostrar = ComproStock.MovArticulos.NROCOM_
                Else
                    .Caption = eTit.DETALLEDESDE & ComproStock.ContraCom.Codigo & eCom.APara
                    NroContraCom.TextoAMostrar = ComproStock.MovArticulos.NROCOM_
                End If
                .Estado = EstadosPanel.Bloqueado_Agregar_Modificar
            End With
            With DPGeneral
                .items(eCU.RESPON).Valor = ComproStock.MovArticulos.RESPON_
                .items(eCN.BAJA).Valor(False) = NNDate(ComproStock.MovArticulos.FECHA_)
                .items(eCN.OBSERV).Valor(False) = ComproStock.MovArticulos.OBSERV_
                .Estado = BaseForms.EstadosPanel.Bloqueado_Agregar_Modificar
            End With
        End If

    End Sub

    Private Function SetDatosMovimiento() As Boolean
        Try
            If DPOperacion.items(eCN.TNROCOMP) IsNot Nothing Then talComp = DPOperacion.items(eCN.TNROCOMP).ValString
            ' When there is a counter-document, origin and destination deposits must differ. They
            ' are compared as text values.
            If ComproStock.ContraCom.Codigo <> vbNullString _
            AndAlso DPOperacion.items(eCN.DEPOSI).ValString = DPContraComp.items(eCN.DEPOSI2).ValString Then
                MsgBox(eMsg.DifOrigDestino, MsgBoxStyle.Information, eMsg.Aviso)
                Return False
            End If
            movArt = New MOV_ARTICULOS(Ent) With {.FECHA_ = DPGeneral.items(eCN.BAJA).ValDateTime, .COMPRO_ = ComproStock.Codigo}
            ' Manual numbering (TIPNUM_ = 2) requires both a text and a non-zero number.
            If ComproStock.Com.TIPNUM_ = 2 Then
                If NroCom.TextoAGrabar = vbNullString OrElse NroCom.Numero = 0 Then
                    MsgBox(eMsg.NecesitoNumero, MsgBoxStyle.Information, eMsg.Aviso)
                    Return False
                Else
                    movArt.NROCOM_ = DPOperacion.items(eCN.NROCOMP).ValString
                End If
            End If

            ' A deposit that is empty or cannot be parsed becomes 0 and is rejected below.
            movArt.DEPOSI_ = NNInt16(DPOperacion.items(eCN.DEPOSI).ValString)
            movArt.OBSERV_ = NNString(DPGeneral.items(eCN.OBSERV).Valor(False))
            If movArt.DEPOSI_ = 0 Then
                MsgBox(eMsg.NecesitoDeposito, MsgBoxStyle.Information, eMsg.Aviso)
                Return False
            End If
            ' Observations are mandatory, so an empty text stops the save.
            If movArt.OBSERV_ = vbNullString Then
                MsgBox(eMsg.NecesitoObserv, MsgBoxStyle.Information, eMsg.Aviso)
                Return False
            End If
            movArt.RESPON_ = Ent.Usuario.NUMERO_
            ' NROCON_ links the new movement to NAsi, which is 0 for a fresh entry.
            movArt.NROCON_ = NNInt32(NAsi)
            movArt.INTDEP_ = 0
            movArt.NRODEP_ = Ent.Usuario.DEPOSI_
            ComproStock.MovArticulos = movArt
            ' The counter number and destination deposit are cleared when there is no
            ' counter-document, so no stale values reach Grabar.
            If Trim(ComproStock.ContraCom.Codigo) <> vbNullString Then
                ComproStock.NroContraCom = NroContraCom.TextoAGrabar
                ComproStock.NroDepDest = DPContraComp.items(eCN.DEPOSI2).ValInt32
            Else
                ComproStock.NroContraCom = vbNullString
                ComproStock.NroDepDest = 0
            End If

            ' With no detail lines the save is refused without any message.
            If ComproStock.DtDetalles.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

            ProcesarExcepciones(ex, vbNullString, vbNullString)
            Return False
        End Try

    End Function
    Private Sub ResetearTodo()
        ' The saved number is cleared first so a later EndAsyncProcess cannot reuse it.
        nroGrabado = 0
        ComproStock.DtDetalles.Rows.Clear()
        DGArt.SetearGrilla()
        ' After clearing the lines, all three panels reload their default values for the next
        ' entry.
        DPOperacion.SetearValoresPorDefecto()
        DPContraComp.SetearValoresPorDefecto()
        DPGeneral.SetearValoresPorDefecto()
    End Sub
    ''' <summary>
    ''' EL archivo a importar conatiene cód del artículo, cantidad y nombre del artículo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Versión objetos de negocio: 21/05/2015 
    ''' </remarks>
    Private Sub ImportarExcelClick(sender As System.Object, e As EventArgs)
        Dim dt As DataTable
        Dim d As New BaseForms.Dialogos
        dt = d.PedirArchivoExcelATabla()
        ' A cancelled dialog or an empty file leaves the current lines untouched. Otherwise all
        ' existing lines are replaced.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ComproStock.DtDetalles.Rows.Clear()

            For Each drImp As DataRow In dt.Rows
                Dim dr As DataRow = ComproStock.DtDetalles.NewRow
                ' Columns are read by name. A file without CANTID_, CODIGO or DESCRI makes
                ' DataRow.Item throw, which is not caught here.
                dr.Item(eCArtMv.CANTID_) = NNDecimal(drImp.Item(eCArtMv.CANTID_))
                dr.Item(eCArtMv.CODART_) = NNString(drImp.Item(eCArtMv.CODIGO))
                ' The row is added to the table before SetArticulo so the article is set on an
                ' attached row.
                ComproStock.DtDetalles.Rows.Add(dr)
                ComproStock.SetArticulo(dr)
                ' A description in the file wins over the one loaded for the article by
                ' SetArticulo.
                If NNString(drImp.Item(eCArtMv.DESCRI)) <> vbNullString Then
                    dr.Item(eCArtMv.DESCRI) = NNString(drImp.Item(eCArtMv.DESCRI))
                Else
                    dr.Item(eCArtMv.DESCRI) = ComproStock.StockHelper.Art.DESCRI_
                End If
            Next

            CalcularTotales()
        End If

    End Sub

    Private Sub CalcularTotales()

        DGArt.PieAlign = HorizontalAlignment.Center
        ' The footer shows the number of lines and the total quantity from CanTot, formatted with
        ' eCom.F2.
        DGArt.Pie = eCom.Lineas & ComproStock.DtDetalles.Rows.Count.ToString & eCom.EsTotal & ComproStock.CanTot.ToString(eCom.F2)
    End Sub
#End Region

    Private Sub DPGeneral_NecesitoValorPorDefecto(d As BaseForms.DataItem) Handles DPGeneral.NecesitoValorPorDefecto
        ' In read-only mode the saved observation is kept and no default is applied.
        If SoloLectura Then Exit Sub
        Select Case d.Nombre
            Case eCN.OBSERV
                d.Valor(False) = ComproStock.Com.OBSER1_
        End Select
    End Sub
End Class

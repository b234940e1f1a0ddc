' Connects the comprobante query form's filter panel (FP) to its data sources. Loading builds the
' Sis and comprobante helpers and, when a comprobante filter is present, the optional integration
' objects. It then reads the budget parameter, configures the controls and can run the filter at
' once. FP asks for search helpers and combo boxes by item name, and the handlers fill them from
' Sis lookups or fixed key/value lists. Change and check handlers keep dependent items in step
' through shared state such as FiltroCom, FiltroCta, ContaPresu and Vendedor, which the handlers
' read and rewrite.
Imports BaseForms
Imports Comunes
Imports SylaVel
Imports BE_Comprobantes
Imports Krypton.Toolkit
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Generales = Comunes.Constantes
Imports System.Security.Cryptography
Imports System.Data
Imports BE_Contabilidad
Imports BE_Ventas
Imports System.Speech
Imports MailUtils
Imports BaseForms.DataItem

Partial Public Class FrmConsultaCom
    Inherits BaseForms.FrmBase
    ''' <summary>
    ''' Created only in Load when ConPedidoFriar is positive and FiltroCom is not empty; otherwise
    ''' it stays Nothing.
    ''' </summary>
    Dim WithEvents Integ As MelvaZa.Integraciones.BEIntegracionesFriar

    Private Sub FrmConsultaCom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Every lookup in the panel handlers below goes through Sis, so it has to exist before
            ' the panel asks for helpers or combos.
            Sis = New Sistema(Ent)
            ComproHelper = New BEComprobantes(Ent)

            dtImagenes = New DataTable()

            ' Both conditions are needed. For example, ConPedidoFriar = 3 with an empty FiltroCom
            ' is reset to 0, so a positive value afterwards means the integration object was
            ' created.
            If ConPedidoFriar > 0 And Not String.IsNullOrEmpty(FiltroCom) Then
                Integ = New MelvaZa.Integraciones.BEIntegracionesFriar(Ent)
                Integ.NroSucursal = ConPedidoFriar
            Else
                ConPedidoFriar = 0
            End If

            ' Same rule as above for the second integration. A positive ConPedidoTutto survives
            ' only together with a non-empty FiltroCom.
            If ConPedidoTutto > 0 And Not String.IsNullOrEmpty(FiltroCom) Then
                IntegTutto = New MelvaZa.Integraciones.BEIntegracionesTutto(Ent)
                IntegTutto.NroDireccion = ConPedidoTutto
            Else
                ConPedidoTutto = 0
            End If

            ' ContaPresu takes the parameter's flag only when the parameter could be set, and is
            ' False otherwise. The ESTADO combo later uses it to decide whether to offer its third
            ' option.
            If Ent.SetearParametro(Generales.PERMITECON_PRESU) Then
                ContaPresu = Ent.Parametro.BOOLE1_
            Else
                ContaPresu = False
            End If

            ConfigurarControles()

            ' Runs the filter immediately only after the controls are configured, so a form opened
            ' in query mode shows results without user action.
            If AbrirConsultando = 1 Then FP.Filtrar()

            ' The title is extended with the comprobante filter text only when a filter was given.
            If FiltroCom <> Generales.GENERICO Then Text = Generales.CONSULTA_COMPROBANTES & FiltroCom
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the search helper through the ByRef bh according to the item name. Names not listed
    ''' leave bh as it was passed in.
    ''' </summary>
    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Try
            Select Case d.Nombre
                Case Generales.CUENTA
                    bh = Sis.GetBusHelperCuentas(FiltroCta)
                Case Generales.TXTARTICULO
                    bh = Sis.GetBusHelperArt(False)
                Case "Deposito"
                    bh = Sis.GetBuscadorHelperXTabla(BE_Stock.Tablas.DEPOSITOS, Generales.CODIGO, Nothing, Generales.GENERICO, 500)
                Case Generales.COMBOPROVEEDORES
                    bh = Sis.GetBuscadorHelperXTabla(COM_ENT.PROVEEDORES, Generales.GENERICO, Nothing, Generales.GENERICO, 500)
                Case Generales.TRANSPORTE
                    bh = Sis.GetBusHelperTransportes()
                Case Generales.CHOFER
                    ' Drivers and vehicles are looked up by the transport currently entered, so
                    ' these helpers go stale when the transport changes.
                    bh = Sis.GetBusHelperChoferesXTransporte(FP.Items(Generales.TRANSPORTE).ValInt32)
                Case Generales.VEHICULO
                    bh = Sis.GetBusHelperVehiculosXTransporte(FP.Items(Generales.TRANSPORTE).ValInt32)
            End Select
        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After Enter in the transport search, the driver and vehicle helpers are rebuilt so they
    ''' query the new transport. Their values are cleared so a driver or vehicle of the previous
    ''' transport is not kept.
    ''' </summary>
    Private Sub FP_BuscadorPresionaEnter(d As DataItem) Handles FP.BuscadorPresionaEnter
        Select Case d.Nombre
            Case Generales.TRANSPORTE
                FP.RecargarBuscadorHelper(FP.Items(Generales.CHOFER))
                FP.RecargarBuscadorHelper(FP.Items(Generales.VEHICULO))

                FP.Items(Generales.CHOFER).Valor(False) = Generales.GENERICO
                FP.Items(Generales.VEHICULO).Valor(False) = Generales.GENERICO
        End Select
    End Sub

#Region "SELECT"

    ''' <summary>
    ''' The informes tab needs a taller panel (250) than the other tabs (199).
    ''' </summary>
    Private Sub FP_CambioSolapa(text As String) Handles FP.CambioSolapa

        If text = Generales.INFORMES Then
            FP.Height = 250
        Else
            FP.Height = 199
        End If

    End Sub

    ''' <summary>
    ''' Fills the combo the panel asks for, chosen by item name. ComboChange and HizoCheck also call
    ''' it directly to refill the code combo after the table selection changes.
    ''' </summary>
    Private Sub FP_NecesitoComboBox(d As DataItem, ByRef cbo As KryptonComboBox) Handles FP.NecesitoComboBox
        Dim FiltroTablas As String() = Nothing
        Dim whereTablas As String = Generales.GENERICO
        Try
            Select Case d.Nombre
                Case Generales.TABLAS
                    ' With FiltroCom Nothing, whereTablas stays GENERICO and no table restriction
                    ' is passed. Split always returns at least one element, so an empty FiltroCom
                    ' still runs the loop once with an empty name.
                    If FiltroCom IsNot Nothing Then
                        FiltroTablas = FiltroCom.Split(";"c)
                        If FiltroTablas.Length > 0 Then
                            For Each Tabla As String In FiltroTablas
                                ' Each table name is escaped with SQLTexto before being wrapped by
                                ' the separator and quote constants. The text is then cut back at
                                ' the last COMA.
                                whereTablas = whereTablas & Generales.COMA & SQLTexto(Tabla) & Generales.COMILLA_SIMPLE
                            Next
                            whereTablas = whereTablas.Substring(0, whereTablas.LastIndexOf(Generales.COMA))
                        End If
                    End If

                    cbo.DataSource = Sis.GetTablas(COMPROBANTES.Tablas.TABLAS, whereTablas)
                    cbo.DisplayMember = TABLAS._DESCRIPCION
                    cbo.ValueMember = TABLAS.TABLA_

                Case Generales.VENDEDOR
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.VENDEDORES, Generales.GENERICO, CLIENTES_VENDEDORES._NOMBRE)
                    cbo.DisplayMember = CLIENTES_VENDEDORES._NOMBRE
                    cbo.ValueMember = CLIENTES_VENDEDORES.VENDEDOR_

                    ' A fixed Vendedor preselects that seller and locks the combo. Otherwise the
                    ' item is made editable.
                    If Vendedor <> 0 Then
                        cbo.SelectedValue = Vendedor
                        cbo.Enabled = False
                    Else
                        FP.Items(Generales.VENDEDOR).SoloLectura = False
                    End If

                Case Generales.CODIGOTABLA

                    ' The table chosen in the TABLAS item, or 0 when none is selected. It
                    ' restricts the codes only when it is nonzero.
                    Dim tabla_ = NNInt32(FP.Items(Generales.TABLAS).Valor(True))

                    ' With a comprobante filter, the list is built with the SOLO_TABLA separator,
                    ' and the table condition is joined with PUNTO_COMA. Without a filter, the
                    ' condition is added with CONTINUA_WHERE_Y only while TABLAS is checked. For
                    ' example, tabla_ = 5 and checked gives GENERICO & CONTINUA_WHERE_Y &
                    ' TABLA_IGUAL & "5".
                    If FiltroCom IsNot Nothing Then
                        FiltroTablas = FiltroCom.Split(";"c)
                        If FiltroTablas.Length > 0 Then
                            For Each Tabla As String In FiltroTablas
                                whereTablas = whereTablas & Generales.SOLO_TABLA & SQLTexto(Tabla) & Generales.COMILLA_SIMPLE
                            Next
                        End If


                        whereTablas = whereTablas.Substring(0, whereTablas.LastIndexOf(Generales.COMA))
                        whereTablas &= NNString(IIf(tabla_ <> 0, Generales.PUNTO_COMA & Generales.TABLA_IGUAL & tabla_, Generales.GENERICO))
                    ElseIf FP.Items(Generales.TABLAS).Marcado Then
                        whereTablas &= NNString(IIf(tabla_ <> 0, Generales.CONTINUA_WHERE_Y & Generales.TABLA_IGUAL & tabla_, Generales.GENERICO))
                    End If

                    cbo.DataSource = Sis.GetTablaDatos(COMPROBANTES_CODIGOS.Tabla, whereTablas, COMPROBANTES_CODIGOS._NOMBRE, COMPROBANTES_CODIGOS.CODIGO_)

                    cbo.DisplayMember = COMPROBANTES_CODIGOS._NOMBRE

                    cbo.ValueMember = COMPROBANTES_CODIGOS.CODIGO_

                    ' A form opened already querying with a comprobante filter starts with the
                    ' first code selected, provided the list is not empty.
                    If AbrirConsultando = 1 And FiltroCom <> Generales.GENERICO And cbo.Items.Count > 0 Then
                        cbo.SelectedIndex = 0
                    End If

                Case Generales.COMBOENTEROS
                    ' Fixed balance options with keys 0 to 4. The selection starts at ComboSaldos.
                    Dim lista As New List(Of KeyValuePair(Of Integer, String)) From {
                       New KeyValuePair(Of Integer, String)(0, Generales.SINCLAVE),
                       New KeyValuePair(Of Integer, String)(1, Generales.SINTOTAL),
                       New KeyValuePair(Of Integer, String)(2, Generales.SINPENDIENTES),
                       New KeyValuePair(Of Integer, String)(3, Generales.SINSALDO),
                       New KeyValuePair(Of Integer, String)(4, Generales.SINATENCOMP)
                       }

                    cbo.DataSource = lista
                    cbo.DisplayMember = "Value"
                    cbo.ValueMember = "Key"

                    cbo.SelectedValue = ComboSaldos

                Case Generales.PRIORIDAD
                    ' Priority keys: 0 none, 1 low, 2 normal.
                    Dim lista As New List(Of KeyValuePair(Of Integer, String)) From {
                    New KeyValuePair(Of Integer, String)(0, Generales.SIN_PRIORIDAD),
                    New KeyValuePair(Of Integer, String)(1, Generales.PRIORIDAD_BAJA),
                    New KeyValuePair(Of Integer, String)(2, Generales.PRIORIDAD_NORMAL)
                    }

                    cbo.DataSource = lista
                    cbo.DisplayMember = "Value"
                    cbo.ValueMember = "Key"
                Case Generales.GIRO
                    ' Key 0 is income and key 1 is expense.
                    Dim lista As New List(Of KeyValuePair(Of Integer, String)) From {
                    New KeyValuePair(Of Integer, String)(0, Generales.GIRO_INGRESO),
                    New KeyValuePair(Of Integer, String)(1, Generales.GIRO_EGRESO)
                    }

                    cbo.DataSource = lista
                    cbo.DisplayMember = "Value"
                    cbo.ValueMember = "Key"

                Case Generales.ORIGEN

                    Dim _lista As New List(Of KeyValuePair(Of Integer, String)) From {
                    New KeyValuePair(Of Integer, String)(0, Generales.SIN_ORIGEN),
                    New KeyValuePair(Of Integer, String)(1, ORG_FACTURACION),
                    New KeyValuePair(Of Integer, String)(2, ORG_COBROS)
                    }

                    cbo.DataSource = _lista
                    cbo.DisplayMember = "Value"
                    cbo.ValueMember = "Key"

                Case Generales.TIPOAMORTIZACION
                    ' Key 0 reuses the "no priority" text as the empty choice for the amortization
                    ' type.
                    Dim lista As New List(Of KeyValuePair(Of Integer, String)) From {
                    New KeyValuePair(Of Integer, String)(0, Generales.SIN_PRIORIDAD),
                    New KeyValuePair(Of Integer, String)(1, Generales.AM_HOMO),
                    New KeyValuePair(Of Integer, String)(2, Generales.AM_FRANCESA)
                    }

                    cbo.DataSource = lista
                    cbo.DisplayMember = "Value"
                    cbo.ValueMember = "Key"

                Case Generales.ESTADO

                    Dim lista As New List(Of KeyValuePair(Of Integer, String)) From {
                    New KeyValuePair(Of Integer, String)(0, Generales.SIN_PRIORIDAD),
                    New KeyValuePair(Of Integer, String)(1, Generales.LISTA_ACTIVO)
                    }

                    ' Option 2 appears only when both the system parameter read in Load and the
                    ' user's permission allow budgets.
                    If ContaPresu And Ent.UH.TienePermiso(Generales.PERMITECON_PRESU) Then lista.Add(New KeyValuePair(Of Integer, String)(2, Generales.COM_PRESU))

                    cbo.DataSource = lista
                    cbo.DisplayMember = "Value"
                    cbo.ValueMember = "Key"
                Case Generales.VENDVEND
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.VENDVEND, Generales.GENERICO, CLIENTES_VENDEDORES._NOMBRE)
                    cbo.DisplayMember = CLIENTES_VENDEDORES._NOMBRE
                    cbo.ValueMember = CLIENTES_VENDEDORES.VENDEDOR_

                    ' The second seller combo is enabled exactly when the user holds this
                    ' permission.
                    FP.Items(d.Nombre).Control.Enabled =
                        Ent.UH.TienePermiso(Permisos.DESHABILITAR_VENDEDORCOMBO)

                Case Generales.TRANSPORTE
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.TRANSPORTES, Generales.GENERICO, CLIENTES_CONDICIONES._NOMBRE)
                    cbo.DisplayMember = TRANSPORTES._NOMBRE
                    cbo.ValueMember = TRANSPORTES.TRANSPORTE_

                Case Generales.CHOFER
                    ' Drivers and vehicles are ordered by the CLIENTES_CONDICIONES name column and
                    ' bound through the TRANSPORTES column names.
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.CHOFERES, Generales.GENERICO, CLIENTES_CONDICIONES._NOMBRE)
                    cbo.DisplayMember = TRANSPORTES._NOMBRE
                    cbo.ValueMember = TRANSPORTES.TRANSPORTE_

                Case Generales.VEHICULO
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.VEHICULOS, Generales.GENERICO, CLIENTES_CONDICIONES._NOMBRE)
                    cbo.DisplayMember = TRANSPORTES._NOMBRE
                    cbo.ValueMember = TRANSPORTES.TRANSPORTE_

                Case Generales.ESTADOCOM
                    ' Reset so this case never inherits text built for another item. An empty
                    ' Estados leaves the state list unfiltered.
                    whereTablas = Generales.GENERICO
                    If Not String.IsNullOrEmpty(Estados) Then
                        FiltroTablas = Estados.Split(";"c)
                        If FiltroTablas.Length > 0 Then
                            For Each Tabla As String In FiltroTablas
                                ' Each state from the semicolon-separated Estados is escaped and
                                ' appended after the SIGNO_PESO separator, then cut back at the
                                ' last COMA.
                                whereTablas = whereTablas & Generales.SIGNO_PESO & SQLTexto(Tabla) & Generales.COMILLA_SIMPLE
                            Next
                            whereTablas = whereTablas.Substring(0, whereTablas.LastIndexOf(Generales.COMA))
                        End If
                    End If

                    cbo.DataSource = Sis.GetTablaDatos(COMPROBANTES.Tablas.COMPRO_ESTADOS, whereTablas, TABLAS._DESCRIPCION)
                    cbo.DisplayMember = TABLAS._DESCRIPCION
                    cbo.ValueMember = TABLAS.TABLA_

                Case Generales.ESTILO
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.ESTILOS_RUBROS, Generales.GENERICO, TABLAS._DESCRIPCION)
                    cbo.DisplayMember = TABLAS._DESCRIPCION
                    cbo.ValueMember = TABLAS.TABLA_

                Case Generales.TABCHEQUES
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.TIPO_CHEQUE, Generales.GENERICO, TABLAS._DESCRIPCION)
                    cbo.DisplayMember = TABLAS._DESCRIPCION
                    cbo.ValueMember = TABLAS.TABLA_

                Case Generales.TIPOCUOTA
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.TIPO_CUOTA, Generales.GENERICO, TABLAS._DESCRIPCION)
                    cbo.DisplayMember = TABLAS._DESCRIPCION
                    cbo.ValueMember = TABLAS.TABLA_

                Case Generales.COMBOPAIS
                    cbo.DataSource = Sis.GetTablaDatos(Tablas.PAISES, Generales.GENERICO, TABLAS._DESCRIPCION)
                    cbo.DisplayMember = TABLAS._DESCRIPCION
                    cbo.ValueMember = TABLAS.TABLA_

            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to combo changes. A change of table has the most effects: the title, the code list,
    ''' whether the article item is enabled, and which accounts the account search offers.
    ''' </summary>
    Private Sub FP_ComboChange(d As DataItem) Handles FP.ComboChange
        Try
            Select Case d.Nombre
                Case Generales.TABLAS
                    ' Only forms opened without a comprobante filter take the chosen table's text
                    ' as their title.
                    If FiltroCom = Generales.GENERICO Then
                        Text = Generales.CONSULTA_COMPROBANTES & d.Control.Text
                    End If

                    Dim ditabla = FP.Items(Generales.CODIGOTABLA)
                    Dim dicodigotabla = FP.Items(Generales.CUENTA)
                    Dim direapre = FP.Items(Generales.TXTARTICULO)

                    ' The code combo is refilled first, so the comprobante built next uses a code
                    ' from the newly filtered list.
                    FP_NecesitoComboBox(ditabla, ditabla.Control)

                    Compro = New COMPROBANTES(Ent)
                    Compro.CODIGO_ = NNString(ditabla.Valor(True))
                    ' Validar loads the comprobante for the code so its TIPO_ can drive the
                    ' choices below.
                    Compro.Validar()

                    ' The article item is enabled only for comprobante types 1, 2 and 3.
                    Select Case Compro.TIPO_
                        Case 1, 2, 3
                            FP.Habilitar(direapre, True)
                        Case Else
                            FP.Habilitar(direapre, False)
                    End Select

                    ' The account search is narrowed only when FiltroCta is not positive. Types 1,
                    ' 4 and 8 set -2 (customers), types 2, 5 and 7 set -3 (suppliers), and types 3
                    ' and 6 set -1 (banks). For example, type 5 sets FiltroCta to -3 and reloads
                    ' the helper, so GetBusHelperCuentas(-3) is used. Other types leave both the
                    ' filter and the label unchanged.
                    Select Case Compro.TIPO_
                        Case 1, 4, 8
                            If FiltroCta <= 0 Then
                                FiltroCta = -2
                                FP.RecargarBuscadorHelper(FP.Items(Generales.CUENTA))
                                FP.SetLabel(dicodigotabla, Generales.SOLO_CLIENTES)
                            End If
                        Case 2, 5, 7
                            If FiltroCta <= 0 Then
                                FiltroCta = -3
                                FP.RecargarBuscadorHelper(FP.Items(Generales.CUENTA))
                                FP.SetLabel(dicodigotabla, Generales.SOLO_PROVEEDORES)
                            End If

                        Case 3, 6
                            If FiltroCta <= 0 Then
                                FiltroCta = -1
                                FP.RecargarBuscadorHelper(FP.Items(Generales.CUENTA))
                                FP.SetLabel(dicodigotabla, Generales.SOLO_BANCOS)
                            End If
                    End Select

                Case Generales.VENDEDOR
                    ' Seller value 2 sets cboReapre to 0; any other value sets it to 1.
                    If FP.Items(Generales.VENDEDOR).ValInt32 = 2 Then
                        cboReapre.SelectedValue = 0
                    Else
                        cboReapre.SelectedValue = 1
                    End If

                Case Generales.ESTADO
                    ' The integer is used as a Boolean, so any nonzero cboReapre value sets
                    ' cboTablas to 1.
                    If NNInt32(cboReapre.SelectedValue) Then cboTablas.SelectedValue = 1

            End Select


        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

    Private Sub FP_HizoCheck(d As DataItem) Handles FP.HizoCheck
        Try
            Select Case d.Nombre
                Case Generales.TABLAS
                    ' Unchecking TABLAS clears its value and refills the code combo. Because
                    ' TABLAS is now unmarked, no table condition is added.
                    If Not d.Marcado Then
                        Dim Combo As KryptonCheckBox
                        FP.Items(Generales.TABLAS).Valor(False) = 0

                        FP_NecesitoComboBox(FP.Items(Generales.CODIGOTABLA), FP.Items(Generales.CODIGOTABLA).Control)
                        ' Searches all nested controls for the motives check box and enables it.
                        ' If it is not found, the handler just returns.
                        Dim Encontrados = FP.Controls.Find(Generales.MOTIVOS_CHECK, True)
                        If Encontrados.Length = 0 Then Exit Sub
                        Combo = Encontrados(0)

                        If Combo Is Nothing Then Exit Sub

                        Combo.Enabled = True
                    End If
                Case Generales.VENDEDOR
                    ' If the seller item is unchecked while the second seller item is also
                    ' unchecked, the second one is re-checked. At least one of the two stays
                    ' checked.
                    If d.Marcado Then Return
                    If FP.Items(Generales.VENDVEND).Marcado Then Return
                    FP.Items(Generales.VENDVEND).Valor(False) = True
                    cboTablas.SelectedValue = 1
                Case Generales.VENDVEND
                    ' Mirror of the seller rule: unchecking this item while the seller item is
                    ' unchecked re-checks the seller item and sets cboTablas to 1.
                    If d.Marcado Then Return
                    If FP.Items(Generales.VENDEDOR).Marcado Then Return
                    FP.Items(Generales.VENDEDOR).Valor(False) = True
                    cboTablas.SelectedValue = 1
            End Select

        Catch ex As Exception
            Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub

#End Region

End Class

' Lets the user choose a voucher code, loads that code's stored behaviour string into an editable
' panel, and saves the edited panel back as one string. The code comes from FP or from Mostrar. It
' is set on Com and validated. AsignarDatos then splits Com.COMPOR_ into FPDatos items, and
' GrabarDatos rebuilds the string from the ticked items, calls Com.Modificar and writes a log
' entry. CambiarEstado switches between the search panel and the data panel, so editing is only
' possible after a successful validation.
Imports BaseForms
Imports Comunes

Public Class FrmComportamientos
    Private ReadOnly Sis As SylaVel.Sistema
    Private ReadOnly Com As COMPROBANTES
    ''' <summary>
    ''' Old and new behaviour strings, kept only to build the log message in GrabarDatos.
    ''' </summary>
    Private LogDatosViejos, LogDatosNuevos As String
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Sis = New SylaVel.Sistema(Ent)
        Com = New COMPROBANTES(Ent)
        ConfigurarControles()
    End Sub
    Private Sub FP_Consultar(cp As Dictionary(Of String, Object)) Handles FP.Consultar
        Com.CODIGO_ = NNString(FP.Filtros(CODIGO))
        ' If validation fails, nothing is loaded and the form stays in search mode.
        If Com.Validar() Then
            AsignarDatos()
            CambiarEstado(True)
        End If
    End Sub
    Private Sub FP_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FP.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case CODIGO : bh = Sis.GetBuscadorHelperXTabla(TABLA_COMPROBANTES, CODIGO_COMPROBANTE)
        End Select
    End Sub
    Private Sub FPDatos_NecesitoBuscadorHelper(d As DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles FPDatos.NecesitoBuscadorHelper
        Select Case d.Nombre
            Case Signo_C : bh = Sis.GetBuscadorHelperXTabla(CUENTAS1, CAMPO_CODIGO)
            Case ENLACE_SERVICIO, FORMULA : bh = Sis.GetBuscadorHelperXTabla(SERVICIOS, CAMPO_CODIGO)
            Case CUENTAS_CIERRE_EJ : bh = Sis.GetBuscadorHelperXTabla(PLAN_CTAS, CAMPO_CODIGO, , , 500)
            Case ADMITE_GRABAR_FECHA_PASADO, ADMITE_GRABAR_FECHA_PASADO_OBRAS : bh = Sis.GetBuscadorHelperXTabla(TABLA_COMPROBANTES, CODIGO_COMPROBANTE, , , 500)
            Case ESVALE : bh = Sis.GetBuscadorHelperXTabla(TABLA_COMPROBANTES, CODIGO_COMPROBANTE, , CHEQUEOVALE + "<>'L'")
            Case Signo_N : bh = Sis.GetBuscadorHelperXTabla(CTA_Bco, CODIGO_COMPROBANTE)
            Case ENLACE : bh = Sis.GetBuscadorHelperXTabla(BASECAMIONES, CAMPO_CODIGO)
            Case ABM_ITEM, VARIAS : bh = Sis.GetBuscadorHelperXTabla(ITEMS_ABM, CAMPO_CODIGO)
            Case ESMAT : bh = Sis.GetBuscadorHelperXTabla(MATERIALES, CAMPO_CODIGO)
            Case NVO_VT : bh = Sis.GetBusHelperPlanCuentas(True, True)
            Case ENLACE_CLIENTE : bh = Sis.GetBuscadorHelperXTabla(CLIENTES, CAMPO_CODIGO)
        End Select
    End Sub
    Private Sub FPDatos_HizoCheck(d As DataItem) Handles FPDatos.HizoCheck
        ' Only ticking a box in GRUPOINVERSO acts: its partner is set to the opposite value, which
        ' keeps CH_GRAV/CH_NOGRAV and CH_EFECTIVO/CH_CHEQUE mutually exclusive. Clearing a tick
        ' leaves the partner as it was.
        If CType(d.Control, Krypton.Toolkit.KryptonCheckBox).Checked And d.Grupo = GRUPOINVERSO Then
            Select Case d.Nombre
                Case CH_GRAV : FPDatos.Items(CH_NOGRAV).Valor = Not FPDatos.Items(CH_GRAV).ValBoolean
                Case CH_NOGRAV : FPDatos.Items(CH_GRAV).Valor = Not FPDatos.Items(CH_NOGRAV).ValBoolean
                Case CH_EFECTIVO : FPDatos.Items(CH_CHEQUE).Valor = Not FPDatos.Items(CH_EFECTIVO).ValBoolean
                Case CH_CHEQUE : FPDatos.Items(CH_EFECTIVO).Valor = Not FPDatos.Items(CH_CHEQUE).ValBoolean
            End Select
        End If
    End Sub
    Private Sub BTGeneral_HizoClick(d As DataItem) Handles BTGeneral.HizoClick
        Select Case d.Nombre
            Case CANCELAR : CambiarEstado(False)
            Case SALIR : Me.Close()
            Case GRABAR : GrabarDatos()
        End Select
    End Sub

#Region "Metodos Propios"
    ''' <summary>
    ''' Opens the form already positioned on sCod. An invalid code still shows the form, but with
    ''' the data panel disabled.
    ''' </summary>
    Public Sub Mostrar(sCod As String)
        Com.CODIGO_ = sCod
        FP.Items(CODIGO).Valor = sCod

        Dim Valido As Boolean = Com.Validar()
        If Valido Then AsignarDatos()

        CambiarEstado(Valido)
        Me.Show()
        Me.Activate()
    End Sub
    Private Sub ConfigurarControles()
        With FP
            .PH = Ent.PH
            .Items.Add(CODIGO, Tam_Codigo, TiposDeControl.BuscadorHelper)
            .ReCrearControles()
        End With
        With FPDatos
            .PH = Ent.PH
            .Columnas = 2
            .Items.Clear()
            .Items = DataItems.Comportamientos
            .ReCrearControles()
        End With
    End Sub
    ''' <summary>
    ''' True means editing: the search panel is locked and the data panel, Grabar and Cancelar are
    ''' enabled. False does the reverse.
    ''' </summary>
    Private Sub CambiarEstado(t As Boolean)
        FP.Enabled = Not t
        FPDatos.Enabled = t
        BTGeneral.Items(GRABAR).Control.Enabled = t
        BTGeneral.Items(CANCELAR).Control.Enabled = t
    End Sub
    Private Sub AsignarDatos()
        With FPDatos
            .Limpiar()
            ' COMPOR_ is a list of entries, each ended by SL, written either as Param or as Param,
            ' Separador, Valor.
            Dim Dat_R = Trim(Com.COMPOR_) : Dim Dt = Empty : Dim Param = Empty : Dim Valor = Empty : Dim EsVacio = Empty
            ' The loop ends only once Dat_R is empty, so each ExtractValor call must remove the
            ' consumed entry from Dat_R.
            Do Until Dat_R = Empty
                Dt = ExtractValor(Dat_R, SL).Trim
                Param = ExtractValor(Dt, Separador).Trim
                Valor = Dt.Trim
                If .Items(Param) IsNot Nothing Then
                    ' For check items, the presence of the name alone means true; any value after
                    ' it is ignored.
                    If .Items(Param).TipoControl = TiposDeControl.TextoCheck Then
                        .Items(Param).Valor = True
                    Else
                        .Items(Param).Valor = Valor
                    End If
                    .Tildar(.Items(Param), True)
                Else
                    ' Entries with no matching item are kept verbatim in the COMPOR_ item so they
                    ' survive a save. For example, entries A (with value 7) and B, neither known,
                    ' give A & Separador & "7" & SL & "B" & SL.
                    EsVacio = EsVacio & Param & IIf(Valor <> Empty, Separador & Valor, Empty).ToString() & SL
                End If
            Loop
            If EsVacio <> Empty Then
                .Items(DataItems.COMPOR_).Valor = EsVacio : .Tildar(.Items(DataItems.COMPOR_), True)
            End If
        End With
    End Sub
    Private Sub GrabarDatos()
        Try
            If FPDatos.HayErrores Then Exit Sub

            Dim comportamientos As String = Empty
            For Each Item In FPDatos.Items
                ' Only ticked items with a value are written; unticked items are dropped from the
                ' string.
                If Item.Val IsNot Nothing And Item.Marcado = True Then
                    If Item.TipoControl = TiposDeControl.TextoCheck Then
                        ' A false check is omitted entirely, which AsignarDatos reads back as
                        ' false.
                        If Item.ValBoolean = True Then comportamientos &= Item.Nombre & SL
                    Else
                        If Item.Nombre = COMPOR_ Then
                            ' The COMPOR_ item already holds SL-terminated entries, so it is
                            ' appended raw, without a name prefix.
                            comportamientos &= Item.ValString
                        Else
                            comportamientos &= Item.Nombre & Separador & Item.ValString & SL
                        End If
                    End If
                End If
            Next
            ' The old string is captured before Com.COMPOR_ is overwritten, so the log holds both
            ' versions.
            LogDatosViejos = Com.COMPOR_
            LogDatosNuevos = comportamientos

            Com.COMPOR_ = comportamientos
            Com.Modificar()

            Dim Msg As String = "Se modificaron los datos para el comportamiento Interno " + Com.CODIGO_ + " - " + Com.DESCRI_ + vbNewLine + "Con los siguientes Comportamientos: " & vbNewLine & LogDatosViejos &
                                vbNewLine + "Nuevos Comportamientos: " + LogDatosNuevos + " }"
            Ent.GrabarLog(mLogModificar, Msg, 0, Com.CODIGO_)
            ' Closes only when saving and logging succeed; on an exception the form stays open
            ' with the edits intact.
            Me.Close()
        Catch ex As Exception
            BaseForms.Excepciones.ProcesarExcepciones(ex)
        End Try
    End Sub
#End Region
End Class

Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The accounting forms against the seed, each opened as its menu entry opens it
''' (AbrirComoElMenu) after a real sign-in. Saving a model entry stops at a hidden
''' statement (025 SQL.cs Proximo), so what runs is the ledger and the model entry's line checks.
''' </summary>
Partial Public Class PruebasMainSabio

    ''' <summary>
    ''' The ledger (CON01) lists, for the period asked, the lines of the entry of the invoice
    ''' FAC 0001-00000001 with their debits and credits, or those of the account typed; a period
    ''' after it lists none and says so.
    ''' </summary>
    <Fact>
    Public Sub MayorMuestraElAsientoDeLaFactura()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim mayor As FrmMayor = AbrirComoElMenu(Of FrmMayor)(frm, "CON01")
            Dim fp As BaseForms.FilterPanel = CType(Miembro(mayor, "FP"), BaseForms.FilterPanel)
            fp.Items("HASTA_").Valor = New Date(2024, 12, 31)
            Dim consultar As Func(Of Date, String, List(Of DataRow)) =
                Function(desde, cuenta)
                    fp.Items("DESDE_").Valor = desde
                    avisos.Clear()
                    ' The account typed into its box (its placeholder cleared, as a click into it does);
                    ' with none, every account's lines are listed.
                    CType(fp.Items("CUENTA_").Control, BaseForms.BuscadorTextBox).Texto = cuenta
                    GetType(FrmMayor).GetMethod("FP_Consultar", Flags).Invoke(mayor, New Object() {fp.Filtros})
                    Esperar(Function() Not mayor.BW1.IsBusy)
                    Esperar(Function() Not Application.OpenForms.OfType(Of BaseForms.FrmMsgBox)().Any(), 10)
                    ' The grid keeps its last rows when a period has none: the form's own result is read.
                    Dim dt As DataTable = CType(Miembro(mayor, "dtMayoresContables"), DataTable)
                    Return dt.Rows.Cast(Of DataRow)().Where(Function(r) r("DETALLE_").ToString = "FAC 0001-00000001").ToList()
                End Function

            Assert.Empty(consultar(New Date(2024, 3, 1), ""))
            Assert.Contains(avisos, Function(a) a.Split("|"c).Contains("No existen datos que coincidan con los criterios de selección"))
            Dim filas As List(Of DataRow) = consultar(New Date(2024, 1, 1), "")
            Dim linea As Func(Of String, DataRow) = Function(cuenta) filas.Single(Function(r) r("CUENTA_").ToString = cuenta)
            Assert.Equal(1210D, CDec(linea("1103")("DEBE_")))
            Assert.Equal(1000D, CDec(linea("4101")("HABER_")))
            Assert.Equal(210D, CDec(linea("2103")("HABER_")))

            ' The ledger of one account holds only its line.
            Dim deudores As DataRow = consultar(New Date(2024, 1, 1), "1103").Single()
            Assert.Equal("1103", deudores("CUENTA_").ToString)
            Assert.Equal(1210D, CDec(deudores("DEBE_")))
            mayor.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The vouchers that discriminate VAT (VEN11): a row added and then edited is updated in place,
    ''' not added a second time.
    ''' </summary>
    <Fact>
    Public Sub ComprobantesConIvaEditadosSeModifican()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim f As FrmTBL_Compro_IVA = AbrirComoElMenu(Of FrmTBL_Compro_IVA)(frm, "VEN11")
            Dim dp As BaseForms.DataPanel = CType(Miembro(f, "DP"), BaseForms.DataPanel)
            Dim abm As BaseForms.Botonera = CType(Miembro(f, "btABM"), BaseForms.Botonera)
            Dim ok As BaseForms.Botonera = CType(Miembro(f, "btAceptarSalir"), BaseForms.Botonera)
            Dim dg As BaseForms.Grilla = CType(Miembro(f, "DG"), BaseForms.Grilla)
            Dim cod As String = "Z" & Guid.NewGuid().ToString("N").Substring(0, 2).ToUpper
            Pulsar(abm, "Nuevo")
            dp.items("CODCOM_").Valor = cod
            dp.items("LETRA_").Valor = "A"
            dp.items("CODIGO_").Valor = "1"
            Pulsar(ok, "Aceptar")
            dg.Buscar(cod, "CODCOM_")
            Pulsar(abm, "Editar")
            dp.items("CODIGO_").Valor = "6"
            Pulsar(ok, "Aceptar")
            Dim codigos As String() = CType(Miembro(f, "tabla"), TBL_COMPRO_IVA).dt.Select("CODCOM_ = '" & cod & "'").Select(Function(r) r("CODIGO_").ToString).ToArray()
            dg.Buscar(cod, "CODCOM_")
            Pulsar(abm, "Borrar")
            Assert.Equal({"6"}, codigos)
            f.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The invoice's article grid (FrmVenCom): a cell change raised while the change handler is
    ''' still running leaves at once and keeps the guard set for the running handler.
    ''' </summary>
    <Fact>
    Public Sub VentasCambioDeCeldaAnidadoConservaLaGuarda()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Using f As New FrmVenCom
                GetType(FrmVenCom).GetField("cambiando", Flags).SetValue(f, True)
                Llamar(f, "DGArt_CambioCelda", Nothing, "CODIGO_", Nothing)
                Assert.True(CBool(Miembro(f, "cambiando")))
            End Using
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The manual entry dialog (CON05) answers the buttons of its bar, named as the bar names them:
    ''' Cancelar closes it.
    ''' </summary>
    <Fact>
    Public Sub AsientoManualSeCierraConCancelar()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim f As FrmDetAsi = AbrirComoElMenu(Of FrmDetAsi)(frm, "CON05")
            Pulsar(CType(Miembro(f, "BTOpciones"), BaseForms.Botonera), "Cancelar")
            Assert.True(f.IsDisposed)
        End Using
        t.Stop()
    End Sub

End Class

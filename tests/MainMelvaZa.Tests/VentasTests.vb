Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The sales, point of sale and treasury forms against the seed, each opened as its menu
''' entry opens it (AbrirComoElMenu) after a real sign-in. Their vouchers stop at hidden strings (the
''' voucher layer's SQL, 006 COMPROBANTES.cs), so what runs is the forms' own start.
''' </summary>
Partial Public Class PruebasMainSabio

    ''' <summary>
    ''' The point of sale (VEN02) starts a sale: its function keys with their captions, the running
    ''' clock, an empty article grid and no items.
    ''' </summary>
    <Fact>
    Public Sub PuntoDeVentaEmpiezaUnaVentaVacia()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim f As FrmPtoVtaSuper = AbrirComoElMenu(Of FrmPtoVtaSuper)(frm, "VEN02")
            Dim hora As Label = CType(Miembro(f, "lblHora"), Label)
            Esperar(Function() hora.Text <> "", 20)
            Assert.Matches("^\d\d:\d\d$", hora.Text)
            Assert.Equal("F10", CType(Miembro(f, "btn10"), Button).Text)
            Assert.Equal("COBRAR", CType(Miembro(f, "lblBtn10"), Label).Text)
            Assert.Equal("CIERRE DE TURNO", CType(Miembro(f, "lblBtn11"), Label).Text)
            Assert.Equal(0, CType(Miembro(f, "dgvArticulos"), DataGridView).Rows.Count)
            Assert.Equal("0", CType(Miembro(f, "lblItemsCantidad"), Label).Text)
            f.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>The negotiations' seller filter (VEN08) is a list of the sellers.</summary>
    <Fact>
    Public Sub NegociacionesFiltranPorVendedor()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim f As FrmNegociaciones1 = AbrirComoElMenu(Of FrmNegociaciones1)(frm, "VEN08")
            Dim fp As BaseForms.FilterPanel = CType(Miembro(f, "FP"), BaseForms.FilterPanel)
            Dim cbo As ComboBox = CType(fp.Items("Negociaciones_Vendedores").Control, ComboBox)
            Assert.Contains("Vendedor Demo", cbo.Items.Cast(Of Object)().Select(Function(i) cbo.GetItemText(i)))
            f.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The entry of a voucher, opened as the voucher query opens it (FrmConsultaCom: NumAsi and the
    ''' grid's title), lists its lines: the seeded invoice's entry 1 debits 1210 and credits 1000
    ''' and 210.
    ''' </summary>
    <Fact>
    Public Sub AsientoDeUnComprobanteMuestraSusLineas()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim f As New FrmVerAsiento With {.NumAsi = 1, .TituloGrilla = "Asiento Nro. 1"}
            f.Show()
            Dim dg As BaseForms.Grilla = CType(Miembro(f, "DG"), BaseForms.Grilla)
            Esperar(Function() Not f.BW1.IsBusy AndAlso dg.GetDataTable() IsNot Nothing)
            Dim lineas = dg.GetDataTable().Rows.Cast(Of DataRow)().ToList()
            Assert.Equal({"1103", "4101", "2103"}, lineas.Select(Function(r) Comunes.FuncionesComunes.NNString(r("CUENTA_"))).ToArray())
            Assert.Equal({"D", "H", "H"}, lineas.Select(Function(r) Comunes.FuncionesComunes.NNString(r("TIPO_"))).ToArray())
            Assert.Equal({1210D, 1000D, 210D}, lineas.Select(Function(r) Comunes.FuncionesComunes.NNDecimal(r("MONTO_"))).ToArray())
            Assert.Equal("Asiento Nro. 1", dg.Titulo)
            f.Close()
        End Using
        t.Stop()
    End Sub

End Class

Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The stock and logistics forms against the seed, each opened as its menu entry opens it
''' (AbrirComoElMenu) after a real sign-in. The articles, the stock movements and the transfers stop
''' at hidden strings (006 Sistema.Metodos.cs GetUseCase, COMPROBANTES.cs), so what runs is the picking list
''' and the drivers' and vehicles' forms.
''' </summary>
Partial Public Class PruebasMainSabio

    ''' <summary>
    ''' A picking of the seed's order PED 0001-00000801 (two articles, five units), picked by ADMIN. It
    ''' is written with plain SQL: the form's own save numbers it through a hidden statement.
    ''' </summary>
    Private Shared Sub CrearPicking(ent As SylaVel.Entorno, numero As Integer)
        Dim p As String = ent.DB.GP()
        For Each sql As String In {"INSERT INTO PICKING (NUMINT_, ORDEN_, ESTADO_, FECHA_, OBSERV_) VALUES (" & p & "numero, 1, 1, CURRENT_DATE, 'prueba')",
                                   "INSERT INTO PICKING_USER (NROPIC_, USUARI_) VALUES (" & p & "numero, 1)",
                                   "INSERT INTO PICKING_NOCON (NROPIC_, NOCONT_) VALUES (" & p & "numero, 801)"}
            ent.DB.ClearAllParameters()
            ent.DB.AddParameter("numero", numero)
            ent.Execute(sql)
        Next
    End Sub

    ''' <summary>
    ''' The picking list (STK11) shows the picking with its state and order; Detalle opens it with its
    ''' picker, and Generar picking lists the units to pick by article; Eliminar deletes it.
    ''' </summary>
    <Fact>
    Public Sub ArmadoPickingListaDetallaYEliminaUnPicking()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            CrearPicking(frm.Ent, 9802)
            Try
                Dim lista As FrmArmadoPicking = AbrirComoElMenu(Of FrmArmadoPicking)(frm, "STK11")
                Dim dg As BaseForms.Grilla = CType(Miembro(lista, "DG"), BaseForms.Grilla)
                Esperar(Function() Not lista.BW1.IsBusy AndAlso dg.GetDataTable() IsNot Nothing AndAlso dg.GetDataTable().Rows.Count > 0)
                Dim fila As DataRow = dg.GetDataTable().Rows.Cast(Of DataRow)().Single(Function(r) Comunes.FuncionesComunes.NNInt32(r("NUMINT")) = 9802)
                Assert.Equal("Pendiente", Comunes.FuncionesComunes.NNString(fila("DESCRIPCION_ESTADO")))
                Assert.Equal("PED 0001-00000801", Comunes.FuncionesComunes.NNString(fila("COMPROBANTE")))

                Dim i As Integer = dg.GetDataTable().Rows.IndexOf(fila)
                dg.DG.ClearSelection()
                dg.DG.Rows(i).Selected = True
                Pulsar(CType(Miembro(lista, "BTOpciones"), BaseForms.Botonera), "Detalle")
                Esperar(Function() Application.OpenForms.OfType(Of FrmArmadoPickingDet)().Any())
                Dim det As FrmArmadoPickingDet = Application.OpenForms.OfType(Of FrmArmadoPickingDet)().Single()
                Dim dgd As BaseForms.Grilla = CType(Miembro(det, "DG"), BaseForms.Grilla)
                Esperar(Function() Not det.BW1.IsBusy AndAlso dgd.GetDataTable() IsNot Nothing)
                Assert.Equal("0001-00000801", Comunes.FuncionesComunes.NNString(dgd.GetDataTable().Rows(0)("NUMERO")))
                Assert.Equal("Administrador", Comunes.FuncionesComunes.NNString(CType(Miembro(det, "DP"), BaseForms.DataPanel).items("ARMADOR").Valor))
                Pulsar(CType(Miembro(det, "BTAbm"), BaseForms.Botonera), "ArmarPicking")
                Esperar(Function() Not det.BW1.IsBusy AndAlso Miembro(det, "dtDetPicking") IsNot Nothing)
                Dim aPickear As DataTable = CType(Miembro(det, "dtDetPicking"), DataTable)
                Assert.Equal({"ART001", "ART002"}, aPickear.Rows.Cast(Of DataRow)().Select(Function(r) Comunes.FuncionesComunes.NNString(r("CODART"))).ToArray())
                Assert.Equal({2D, 3D}, aPickear.Rows.Cast(Of DataRow)().Select(Function(r) Comunes.FuncionesComunes.NNDecimal(r("CANTIDAD"))).ToArray())
                det.Close()

                dg.DG.ClearSelection()
                dg.DG.Rows(i).Selected = True
                avisos.Clear()
                Pulsar(CType(Miembro(lista, "BTOpciones"), BaseForms.Botonera), "Eliminar")
                Esperar(Function() avisos.Any(Function(a) a.Contains("Se eliminaron 1 Pickings")) AndAlso Not lista.BW1.IsBusy)
                Assert.DoesNotContain(dg.GetDataTable().Rows.Cast(Of DataRow)(), Function(r) Comunes.FuncionesComunes.NNInt32(r("NUMINT")) = 9802)
                lista.Close()
            Finally
                For Each sql As String In {"DELETE FROM PICKING_NOCON WHERE NROPIC_ = ", "DELETE FROM PICKING_USER WHERE NROPIC_ = ", "DELETE FROM PICKING WHERE NUMINT_ = "}
                    frm.Ent.DB.ClearAllParameters()
                    frm.Ent.DB.AddParameter("numero", 9802)
                    frm.Ent.Execute(sql & frm.Ent.DB.GP() & "numero")
                Next
            End Try
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The drivers (STK17) open on the table class CHOFERES. A new driver is added, listed and deleted;
    ''' the form locks its number and saves it as 0 (Tabla.Agregar numbers only Int32 keys and the key
    ''' NUMERO_ is Int16), so a second new driver is refused with the base's duplicate-key error.
    ''' </summary>
    <Fact>
    Public Sub ChoferesAgregaListaYBorraUnChofer()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim dni As String = "9" & Guid.NewGuid().ToString("N").Substring(0, 7).ToUpper
            Try
                Dim abm As FrmChoferes = AbrirComoElMenu(Of FrmChoferes)(frm, "STK17")
                Dim dg As BaseForms.Grilla = CType(Miembro(abm, "DG"), BaseForms.Grilla)
                Dim dp As BaseForms.DataPanel = CType(Miembro(abm, "DP"), BaseForms.DataPanel)
                Dim opciones As BaseForms.Botonera = CType(Miembro(abm, "BTOpciones"), BaseForms.Botonera)
                Dim general As BaseForms.Botonera = CType(Miembro(abm, "BTGeneral"), BaseForms.Botonera)
                Dim filas As Func(Of IEnumerable(Of DataRow)) = Function() If(dg.GetDataTable(), New DataTable).Rows.Cast(Of DataRow)()
                Esperar(Function() Not abm.BW1.IsBusy AndAlso filas().Any())
                Assert.Contains(filas(), Function(r) r("NOMBRE_").ToString = "Chofer Demo")
                Dim antes As Integer = filas().Count()

                Dim alta As Action(Of String) = Sub(d)
                                                    Pulsar(opciones, "Nuevo")
                                                    dp.items("NOMBRE_").Valor = "Chofer de prueba"
                                                    dp.items("DNI_").Valor = d
                                                    dp.items("LEGAJO_").Valor = 99
                                                    avisos.Clear()
                                                    Pulsar(general, "Aceptar")
                                                End Sub
                alta(dni)
                Esperar(Function() filas().Count() = antes + 1)
                Assert.Contains(filas(), Function(r) r("DNI_").ToString = dni)

                alta(dni & "X")
                Esperar(Function() avisos.Count > 0)
                Assert.Contains("PK_CHOFERES", avisos.Single())
                Pulsar(general, "Cancelar")

                dg.Buscar(dni, "DNI_")
                Pulsar(opciones, "Borrar")
                Pulsar(general, "Aceptar")
                Esperar(Function() filas().Count() = antes)
                Assert.DoesNotContain(filas(), Function(r) r("DNI_").ToString = dni)
                abm.Close()
            Finally
                frm.Ent.DB.ClearAllParameters()
                frm.Ent.DB.AddParameter("dni", dni & "%")
                frm.Ent.Execute("DELETE FROM CHOFERES WHERE DNI_ LIKE " & frm.Ent.DB.GP() & "dni")
            End Try
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The vehicles (STK16) open on the table class VEHICULOS, with the permission rows of their
    ''' form's use case: a new vehicle is added, listed and deleted.
    ''' </summary>
    <Fact>
    Public Sub VehiculosAgregaListaYBorraUnVehiculo()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim patente As String = "AB" & Guid.NewGuid().ToString("N").Substring(0, 5).ToUpper
            Try
                Dim abm As FrmVehiculos = AbrirComoElMenu(Of FrmVehiculos)(frm, "STK16")
                Dim dg As BaseForms.Grilla = CType(Miembro(abm, "DG"), BaseForms.Grilla)
                Dim dp As BaseForms.DataPanel = CType(Miembro(abm, "DP"), BaseForms.DataPanel)
                Dim opciones As BaseForms.Botonera = CType(Miembro(abm, "BTOpciones"), BaseForms.Botonera)
                Dim general As BaseForms.Botonera = CType(Miembro(abm, "BTGeneral"), BaseForms.Botonera)
                Dim filas As Func(Of IEnumerable(Of DataRow)) = Function() If(dg.GetDataTable(), New DataTable).Rows.Cast(Of DataRow)()
                Esperar(Function() Not abm.BW1.IsBusy AndAlso dg.GetDataTable() IsNot Nothing)

                Pulsar(opciones, "Nuevo")
                dp.items("PATCHA_").Valor = patente
                dp.items("DESCRI_").Valor = "Camion demo"
                avisos.Clear()
                Pulsar(general, "Aceptar")
                Esperar(Function() filas().Any(Function(r) r("PATCHA_").ToString = patente) OrElse avisos.Any())
                Assert.Empty(avisos)
                Assert.Contains(filas(), Function(r) r("DESCRI_").ToString = "Camion demo" AndAlso r("PATCHA_").ToString = patente)

                dg.Buscar(patente, "PATCHA_")
                Pulsar(opciones, "Borrar")
                Pulsar(general, "Aceptar")
                Esperar(Function() Not filas().Any(Function(r) r("PATCHA_").ToString = patente))
                Assert.DoesNotContain(filas(), Function(r) r("PATCHA_").ToString = patente)
                abm.Close()
            Finally
                frm.Ent.DB.ClearAllParameters()
                frm.Ent.DB.AddParameter("patente", patente)
                frm.Ent.Execute("DELETE FROM VEHICULOS WHERE PATCHA_ = " & frm.Ent.DB.GP() & "patente")
            End Try
        End Using
        t.Stop()
    End Sub

End Class

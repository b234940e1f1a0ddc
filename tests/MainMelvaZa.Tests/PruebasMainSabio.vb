Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The desktop program against the local Firebird database of the seed (scripts/setup.sh): its
''' connection, the user ADMIN with password admin123 and the menu rows of ARBOL and USECASE.
''' </summary>
Public Class PruebasMainSabio

    Private Shared Respondedor As Timer

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>A property or field of the object's class or of one of its bases.</summary>
    Private Shared Function Miembro(obj As Object, nombre As String) As Object
        Dim t As Type = obj.GetType()
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(nombre, Flags Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
            Dim f As FieldInfo = t.GetField(nombre, Flags Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(obj)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    Private Shared Sub Poner(frm As FrmMainSabio, campo As String, valor As Object)
        GetType(FrmMainSabio).GetField(campo, Flags).SetValue(frm, valor)
    End Sub

    Private Shared Sub Llamar(obj As Object, metodo As String, ParamArray args() As Object)
        obj.GetType().GetMethod(metodo, Flags).Invoke(obj, args)
    End Sub

    Private Shared Sub Pulsar(bar As BaseForms.Botonera, nombre As String)
        CType(bar.Items(nombre).Control, Button).PerformClick()
    End Sub

    ''' <summary>Answers every message box the program shows, keeping its texts.</summary>
    Private Shared Function ResponderAvisos(avisos As List(Of String)) As Timer
        ' One answerer at a time: the one of a test that stopped halfway would take the boxes.
        If Respondedor IsNot Nothing Then Respondedor.Stop()
        Dim t As New Timer With {.Interval = 200}
        Respondedor = t
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Modal Then
                                       avisos.Add(String.Join("|", Textos(f)))
                                       ' A timed notice takes the click only once its count is over.
                                       Dim b As Button = Botones(f).FirstOrDefault(Function(x) x.Text = "Cancelar" OrElse x.Text.EndsWith("Aceptar") OrElse x.Text = "Si")
                                       If b IsNot Nothing Then b.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Iterator Function Textos(c As Control) As IEnumerable(Of String)
        If c.Text <> "" Then Yield c.Text
        For Each h As Control In c.Controls
            For Each s As String In Textos(h)
                Yield s
            Next
        Next
    End Function

    Private Shared Iterator Function Botones(c As Control) As IEnumerable(Of Button)
        If TypeOf c Is Button Then Yield CType(c, Button)
        For Each h As Control In c.Controls
            For Each b As Button In Botones(h)
                Yield b
            Next
        Next
    End Function

    Private Shared Sub Esperar(hasta As Func(Of Boolean), Optional segundos As Integer = 30)
        Dim fin As Date = Now.AddSeconds(segundos)
        While Not hasta() AndAlso Now < fin
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function ArchivoDeConexiones() As String
        Dim arch As String = Path.Combine(Path.GetTempPath(), "MELVAZA_" & Guid.NewGuid().ToString("N") & ".XML")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MELVAZA.XML"), arch)
        Return arch
    End Function

    ''' <summary>
    ''' A new main window whose Entorno is again the program's first one, from which the forms it
    ''' opens take their session.
    ''' </summary>
    Private Shared Function Principal() As FrmMainSabio
        GetType(SylaVel.Entorno).GetField("Principal", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, Nothing)
        Return New FrmMainSabio
    End Function

    ''' <summary>
    ''' Opens the form of a menu entry with the members that AbreForm gives it (use case, its
    ''' parameters, the main window), without the commercial-state notices that AbreForm shows
    ''' after it: only SesionArmaElMenuYSusFormulariosGrabanUnaConfiguracion goes through those.
    ''' </summary>
    Friend Shared Function AbrirComoElMenu(Of T As {BaseForms.FrmBase, New})(principal As FrmMainSabio, codigo As String) As T
        Dim uc As New USECASE(principal.Ent) With {.CODIGO_ = codigo}
        Assert.True(uc.Validar())
        Assert.Equal(GetType(T).Name, uc.FORMUL_)
        Dim f As New T With {.UseCase = codigo, .Parametros = uc.PARAME_ & " ", .MainForm = principal}
        f.Show()
        Return f
    End Function

    Private Shared Function Sesion(avisos As List(Of String), Optional usuario As String = "ADMIN") As FrmMainSabio
        Dim frm As FrmMainSabio = Principal()
        frm.Ent.ArchXML = ArchivoDeConexiones()
        frm.Show()
        Poner(frm, "UserDef", usuario)
        Poner(frm, "PassDef", "admin123")
        Llamar(frm, "InicioSesion", "CONDEMO")
        Assert.True(frm.Ent.Logueado)
        Esperar(Function() CType(Miembro(frm, "Ribbon"), Krypton.Ribbon.KryptonRibbon).RibbonTabs.Count > 1)
        Return frm
    End Function

    <Fact>
    Public Sub ConexionesSeListanPruebanYAgregan()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Principal()
            Dim arch As String = ArchivoDeConexiones()
            frm.Ent.ArchXML = arch
            frm.Show()
            Dim lista As BaseForms.Grilla = CType(Miembro(frm, "listEmp"), BaseForms.Grilla)
            Assert.Equal("CONDEMO", Comunes.FuncionesComunes.NNString(lista.GetDataTable().Rows(0)("Codigo")))

            For Each puerto As Integer In {3051, 3050}
                Using con As New FrmConexion With {.archXML = arch, .seccion = ""}
                    con.Show()
                    Dim dp As BaseForms.DataPanel = CType(Miembro(con, "DP"), BaseForms.DataPanel)
                    dp.items("engine").Valor = "Firebird"
                    dp.items("nombre").Valor = "Prueba"
                    dp.items("ip").Valor = "127.0.0.1"
                    dp.items("db").Valor = "/var/lib/firebird/3.0/data/demo.fdb"
                    dp.items("user").Valor = "SYSDBA"
                    dp.items("pass").Valor = "masterkey"
                    dp.items("port").Valor = puerto
                    Dim boton As BaseForms.Botonera = CType(Miembro(con, "boton"), BaseForms.Botonera)
                    avisos.Clear()
                    Pulsar(boton, "probar")
                    Esperar(Function() avisos.Count > 0)
                    Assert.Contains(If(puerto = 3050, "Conexion OK", "Conexion Incorrecta"), avisos(0))
                    If puerto = 3050 Then
                        Pulsar(boton, "Aceptar")
                        Assert.Equal(DialogResult.OK, con.DialogResult)
                    End If
                End Using
            Next

            Llamar(frm, "PreparoTabEmpresas")
            Assert.Equal(2, lista.GetDataTable().Rows.Count)
            Assert.Equal("3050", Comunes.FuncionesComunes.LeerValor(arch, "CONPRUEBA", "port"))
        End Using
        t.Stop()
    End Sub

    <Fact>
    Public Sub SesionArmaElMenuYSusFormulariosGrabanUnaConfiguracion()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)

        ' A wrong password is refused with a message and leaves the session closed.
        Using frm As FrmMainSabio = Principal()
            frm.Ent.ArchXML = ArchivoDeConexiones()
            frm.Show()
            Poner(frm, "UserDef", "ADMIN")
            Poner(frm, "PassDef", "mala")
            Llamar(frm, "InicioSesion", "CONDEMO")
            Assert.False(frm.Ent.Logueado)
            Assert.Contains(avisos, Function(a) a.Contains("Usuario o clave incorrectos."))
        End Using

        Using frm As FrmMainSabio = Sesion(avisos)
            ' The ribbon and the company menu hold an entry for each use case of the menu rows.
            Dim cinta As Krypton.Ribbon.KryptonRibbon = CType(Miembro(frm, "Ribbon"), Krypton.Ribbon.KryptonRibbon)
            Dim tags As New List(Of String)
            For Each tab As Krypton.Ribbon.KryptonRibbonTab In cinta.RibbonTabs
                For Each g As Krypton.Ribbon.KryptonRibbonGroup In tab.Groups
                    For Each tr As Krypton.Ribbon.KryptonRibbonGroupContainer In g.Items
                        If TypeOf tr Is Krypton.Ribbon.KryptonRibbonGroupTriple Then
                            For Each b As Krypton.Ribbon.KryptonRibbonGroupButton In CType(tr, Krypton.Ribbon.KryptonRibbonGroupTriple).Items
                                tags.Add(Comunes.FuncionesComunes.NNString(b.Tag))
                            Next
                        End If
                    Next
                Next
            Next
            Assert.Contains("UC_SIS01", tags)
            Assert.Contains("UC_SIS05", tags)
            Assert.True(CType(Miembro(frm, "mnuEmpresa"), Krypton.Toolkit.KryptonContextMenuItem).Items.Count > 0)

            ' A menu entry opens its form through AbreForm, which then shows the commercial-state
            ' notices of the refused subscription, each waited out; the mail settings form saves
            ' its parameter.
            frm.AbreForm("SIS05")
            Esperar(Function() Application.OpenForms.OfType(Of BaseForms.FrmMsgBox)().Count = 0, 700)
            Dim mail As FrmConfiguracionMail = Application.OpenForms.OfType(Of FrmConfiguracionMail)().Single()
            Esperar(Function() CType(Miembro(mail, "DPConfig"), BaseForms.DataPanel).items.Count > 0)
            ' Gmail carries the code of its token flow, 1; clearing the pick leaves no provider again.
            Dim proveedor As Krypton.Toolkit.KryptonComboBox = CType(CType(Miembro(mail, "DP"), BaseForms.DataPanel).items("SERVIDOR_OAUTH").Control, Krypton.Toolkit.KryptonComboBox)
            proveedor.SelectedIndex = proveedor.FindStringExact("Gmail")
            Assert.Equal(1D, CDec(Miembro(mail, "svCorreo")))
            proveedor.SelectedIndex = -1
            Dim opciones As BaseForms.Botonera = CType(Miembro(mail, "BTOpciones"), BaseForms.Botonera)
            Pulsar(opciones, "Modificar")
            Dim dpc As BaseForms.DataPanel = CType(Miembro(mail, "DPConfig"), BaseForms.DataPanel)
            Dim cliente As String = "cliente-" & Guid.NewGuid().ToString("N").Substring(0, 8)
            dpc.items("ID_CLIENTE").Valor = cliente
            Pulsar(opciones, "Guardar")
            Esperar(Function() Not mail.Visible)
            frm.Ent.PH.Reset()
            Assert.True(frm.Ent.PH.Setear("CORREOAUTH"))
            Assert.Equal(cliente, frm.Ent.PH.MEMO2_)

            frm.LogOut()
            Assert.False(frm.Ent.Logueado)
            Assert.Equal(1, cinta.RibbonTabs.Count)
            frm.Close()
            Assert.True(frm.IsDisposed)
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The utilities menu of the main window opens the network meter only in a session, where a
    ''' short run, cancelled, measures the round trips to the server with no error and reports the
    ''' session; without one it says so.
    ''' </summary>
    <Fact>
    Public Sub UtilidadesAbrenSusHerramientasSoloEnSesion()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim medidor As Krypton.Toolkit.KryptonContextMenuItem = Utilidad(frm, "Medidor de red")
            medidor.PerformClick()
            Dim abierto As frmMedidorRed = Application.OpenForms.OfType(Of frmMedidorRed)().Single()
            Dim boton As BaseForms.Botonera = CType(Miembro(abierto, "boton"), BaseForms.Botonera)
            Pulsar(boton, "IdaYVuelta")
            Esperar(Function() CType(Miembro(abierto, "idasYVueltas"), List(Of Double)).Count > 0)
            Pulsar(boton, "Cancelar")
            Esperar(Function() Not CBool(Miembro(abierto, "medicionActiva")))
            Assert.Equal(0, CInt(Miembro(abierto, "errores")))
            Dim informe As String = CType(Miembro(abierto, "txtInforme"), Control).Text
            Assert.Contains("Usuario: ADMIN(Interno)", informe)
            Assert.Contains("Cliente que se observa: Cliente Demo", informe)
            abierto.Close()

            frm.LogOut()
            avisos.Clear()
            medidor.PerformClick()
            Esperar(Function() avisos.Count > 0)
            Assert.Contains("No está logueado", avisos(0))
            Assert.Empty(Application.OpenForms.OfType(Of frmMedidorRed)())
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The menu entry SIS01 opens the generic table form on the table that its parameters name
    ''' (MAQUINAS); adding, editing and deleting ask for the seed's permission rows.
    ''' </summary>
    <Fact>
    Public Sub FrmABMobjAgregaModificaYBorra()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Dim abm As FrmABMobj = AbrirComoElMenu(Of FrmABMobj)(frm, "SIS01")
            Assert.Equal("MAQUINAS", abm.Clase)
            Dim dg As BaseForms.Grilla = CType(Miembro(abm, "DG"), BaseForms.Grilla)
            Dim dp As BaseForms.DataPanel = CType(Miembro(abm, "DP"), BaseForms.DataPanel)
            Dim opciones As BaseForms.Botonera = CType(Miembro(abm, "BTOpciones"), BaseForms.Botonera)
            Dim general As BaseForms.Botonera = CType(Miembro(abm, "BTGeneral"), BaseForms.Botonera)
            Dim filas As Func(Of IEnumerable(Of DataRow)) = Function() If(dg.GetDataTable(), New DataTable).Rows.Cast(Of DataRow)()
            Dim codigo As String = "M" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper
            Esperar(Function() Not abm.BW1.IsBusy)
            Dim antes As Integer = filas().Count()

            Pulsar(opciones, "Nuevo")
            dp.items("CODIGO_").Valor = codigo
            dp.items("DESCRI_").Valor = "Maquina de prueba"
            Pulsar(general, "Aceptar")
            Esperar(Function() filas().Count() = antes + 1)
            Assert.Contains(filas(), Function(r) r("CODIGO_").ToString = codigo)

            dg.Buscar(codigo, "CODIGO_")
            Pulsar(opciones, "Editar")
            dp.items("DESCRI_").Valor = "Maquina editada"
            Pulsar(general, "Aceptar")
            Esperar(Function() filas().Any(Function(r) r("DESCRI_").ToString = "Maquina editada"))
            Assert.Contains(filas(), Function(r) r("CODIGO_").ToString = codigo AndAlso r("DESCRI_").ToString = "Maquina editada")

            dg.Buscar(codigo, "CODIGO_")
            Pulsar(opciones, "Borrar")
            Pulsar(general, "Aceptar")
            Esperar(Function() filas().Count() = antes)
            Assert.DoesNotContain(filas(), Function(r) r("CODIGO_").ToString = codigo)
            abm.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The structure check lists a table of the program that the base lacks, under its own name,
    ''' and the repair creates it again.
    ''' </summary>
    <Fact>
    Public Sub FrmDBCheckListaYReponeUnaTablaQueFalta()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            BorrarOrientaciones(frm.Ent)
            Dim chk As FrmDBCheck = AbrirComoElMenu(Of FrmDBCheck)(frm, "SIS06")
            Dim bar As BaseForms.Botonera = CType(Miembro(chk, "BT"), BaseForms.Botonera)

            Pulsar(bar, "MostrarDif")
            Dim crear As List(Of String) = chk.DBUpdateScript.Where(Function(s) s.Contains("CREATE TABLE ORIENTACIONES")).ToList()
            Assert.Single(crear)

            Pulsar(bar, "Reparar")
            Esperar(Function() ExisteTabla(frm.Ent, "ORIENTACIONES"))
            Assert.True(ExisteTabla(frm.Ent, "ORIENTACIONES"))
            Pulsar(bar, "Salir")
        End Using
        t.Stop()
    End Sub

End Class

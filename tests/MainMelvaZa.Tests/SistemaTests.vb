Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports MainMelvaZa
Imports Xunit

''' <summary>
''' The tools of the main window's utilities menu and the staff news form. The
''' tools that the menu opens as dialogs are driven from a timer while their dialog runs.
''' </summary>
Partial Public Class PruebasMainSabio

    ''' <summary>The entry of the utilities menu with this caption.</summary>
    Private Shared Function Utilidad(frm As FrmMainSabio, texto As String) As Krypton.Toolkit.KryptonContextMenuItem
        Dim grupo As Krypton.Toolkit.KryptonContextMenuItems = CType(Miembro(frm, "KryptonContextMenuItems8"), Krypton.Toolkit.KryptonContextMenuItems)
        Return grupo.Items.OfType(Of Krypton.Toolkit.KryptonContextMenuItem)().Single(Function(i) i.Text = texto)
    End Function

    ''' <summary>Runs the action once on the first open form of type T, while a dialog holds the test.</summary>
    Private Shared Function CuandoSeAbra(Of T As Form)(accion As Action(Of T)) As Timer
        Dim conductor As New Timer With {.Interval = 300}
        AddHandler conductor.Tick, Sub()
                                       Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                       If f Is Nothing OrElse Not f.Visible Then Return
                                       conductor.Stop()
                                       accion(f)
                                   End Sub
        conductor.Start()
        Return conductor
    End Function

    Private Shared Function ExisteTabla(ent As SylaVel.Entorno, tabla As String) As Boolean
        ent.DB.ClearAllParameters()
        ent.DB.AddParameter("tabla", tabla)
        Return ent.GetNumber("SELECT COUNT(*) FROM RDB$RELATIONS WHERE RDB$RELATION_NAME = " & ent.DB.GP() & "tabla") = 1
    End Function

    Private Shared Sub BorrarOrientaciones(ent As SylaVel.Entorno)
        If ExisteTabla(ent, "ORIENTACIONES") Then Assert.True(ent.Execute("DROP TABLE ORIENTACIONES"))
    End Sub

    ''' <summary>
    ''' Runs the utilities entry while its dialog lists the differences (mostrar, which gives back its
    ''' scripts) and repairs them: the dropped table ORIENTACIONES is listed and created again.
    ''' </summary>
    Private Shared Sub ReponeLaTablaQueFalta(Of T As Form)(frm As FrmMainSabio, entrada As String, mostrar As Func(Of T, List(Of String)))
        Dim scripts As List(Of String) = Nothing
        CuandoSeAbra(Of T)(Sub(f)
                               scripts = mostrar(f)
                               Dim bar As BaseForms.Botonera = CType(Miembro(f, "BT"), BaseForms.Botonera)
                               Pulsar(bar, "Reparar")
                               Pulsar(bar, "Salir")
                           End Sub)
        Utilidad(frm, entrada).PerformClick()
        Assert.NotNull(scripts)
        Assert.Single(scripts, Function(s) s.Contains("CREATE TABLE ORIENTACIONES"))
        Assert.True(ExisteTabla(frm.Ent, "ORIENTACIONES"))
    End Sub

    ''' <summary>
    ''' Signed out, Verificar estructura connects the selected connection and opens the structure
    ''' check, which lists the table that the base lacks and creates it again.
    ''' </summary>
    <Fact>
    Public Sub VerificarEstructuraSinSesionListaYReponeUnaTabla()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            BorrarOrientaciones(frm.Ent)
            frm.LogOut()
            CType(Miembro(frm, "listEmp"), BaseForms.Grilla).Buscar("CONDEMO", "Codigo")
            ReponeLaTablaQueFalta(Of FrmDBCheck)(frm, "Verificar estructura", Function(chk)
                                                                                 Pulsar(CType(Miembro(chk, "BT"), BaseForms.Botonera), "MostrarDif")
                                                                                 Return chk.DBUpdateScript.ToList()
                                                                             End Function)
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' Comparar bases, the current session against the connection CONDEMO of the connections file:
    ''' the table that the current base lacks is listed, and Reparar creates it.
    ''' </summary>
    <Fact>
    Public Sub CompararBasesListaYReponeUnaTabla()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            BorrarOrientaciones(frm.Ent)
            ReponeLaTablaQueFalta(Of FrmDBComparer)(frm, "Comparar bases", Function(cmp)
                                                                               Dim fp As BaseForms.FilterPanel = CType(Miembro(cmp, "FP"), BaseForms.FilterPanel)
                                                                               fp.Items("Origen_Maestro").Valor = "CONDEMO"
                                                                               fp.Filtrar()
                                                                               Return cmp.DBUpdateScript.ToList()
                                                                           End Function)
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' Generar clases opens only for a root user whose login holds an X (ADMINX), and then writes a
    ''' class for each table of the base.
    ''' </summary>
    <Fact>
    Public Sub GenerarClasesSoloParaRootConX()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            Utilidad(frm, "Generar clases").PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of FrmGenerar)())
        End Using
        Using frm As FrmMainSabio = Sesion(avisos, "ADMINX")
            Utilidad(frm, "Generar clases").PerformClick()
            Dim gen As FrmGenerar = Application.OpenForms.OfType(Of FrmGenerar)().Single()
            Dim texto As String = CType(Miembro(gen, "txtClases"), TextBox).Text
            Assert.Contains("Public Class ARTICULOS" & Environment.NewLine & "    Public Property CODIGO_ As String", texto)
            gen.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The AI chat (root user with an X) connects to the service at the URL typed, and a message
    ''' gets its answer: the stand-in stubs/ChatIAServer, which scripts/test.sh starts. Enter while
    ''' that send runs sends nothing.
    ''' </summary>
    <Fact>
    Public Sub ChatIAConectaYRespondeUnMensaje()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos, "ADMINX")
            Utilidad(frm, "Chat IA").PerformClick()
            Dim chat As frmChatIA = Application.OpenForms.OfType(Of frmChatIA)().Single()
            Dim campo As Func(Of String, Control) = Function(nombre) CType(Miembro(chat, nombre), Control)
            campo("txtUrlApi").Text = "http://127.0.0.1:5090"
            CType(campo("btnConectar"), Button).PerformClick()
            Esperar(Function() campo("btnEnviar").Enabled)
            campo("txtMensaje").Text = "Saldo de la caja"
            CType(campo("btnEnviar"), Button).PerformClick()
            campo("txtMensaje").Text = "Saldo del banco"
            Llamar(chat, "txtMensaje_KeyDown", campo("txtMensaje"), New KeyEventArgs(Keys.Return))
            Esperar(Function() campo("lstHistorial").Text.Contains("Mensaje recibido:" & vbLf & "Saldo de la caja"))
            Assert.Contains("Mensaje recibido:" & vbLf & "Saldo de la caja", campo("lstHistorial").Text)
            Assert.Equal("Saldo del banco", campo("txtMensaje").Text)
            chat.Close()
        End Using
        t.Stop()
    End Sub

    ''' <summary>
    ''' The staff news form (SIS08) lists PLANTRAN, adds a news item, edits its description and
    ''' deletes it; a second new item, also at number 0, is refused.
    ''' </summary>
    <Fact>
    Public Sub NovedadesAgregaModificaYElimina()
        Dim avisos As New List(Of String)
        Dim t As Timer = ResponderAvisos(avisos)
        Using frm As FrmMainSabio = Sesion(avisos)
            avisos.Clear()
            Dim nov As FrmNovedades = AbrirComoElMenu(Of FrmNovedades)(frm, "SIS08")
            Dim dg As BaseForms.Grilla = CType(Miembro(nov, "DG"), BaseForms.Grilla)
            Dim dp As BaseForms.DataPanel = CType(Miembro(nov, "DP"), BaseForms.DataPanel)
            Dim opciones As BaseForms.Botonera = CType(Miembro(nov, "BTOpciones"), BaseForms.Botonera)
            Dim general As BaseForms.Botonera = CType(Miembro(nov, "BTGeneral"), BaseForms.Botonera)
            Dim descripciones As Func(Of IEnumerable(Of String)) = Function() If(dg.GetDataTable(), New DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("DESCRI_").ToString)
            Esperar(Function() Not nov.BW1.IsBusy AndAlso dg.GetDataTable() IsNot Nothing)
            Assert.Empty(avisos)
            Dim agregar As Action(Of String) = Sub(descri)
                                                   Pulsar(opciones, "Agregar")
                                                   dp.items("ACCION").Valor = "SERV"
                                                   dp.items("PTOVTA").Valor = 1
                                                   dp.items("FECNOV").Valor = Today
                                                   dp.items("DESCRI").Valor = descri
                                                   Pulsar(general, "Guardar")
                                               End Sub

            agregar("Novedad de prueba")
            Esperar(Function() Not nov.BW1.IsBusy AndAlso descripciones().Contains("Novedad de prueba"))
            Assert.Contains(avisos, Function(a) a.Contains("Se ha Agregado la Novedad de Personal"))
            agregar("Novedad repetida")
            Esperar(Function() avisos.Any(Function(a) a.Contains("No se pudo agregar la Novedad de Personal")))
            Assert.Contains(avisos, Function(a) a.Contains("No se pudo agregar la Novedad de Personal"))
            Pulsar(general, "Cancelar")

            dg.Buscar("Novedad de prueba", "DESCRI_")
            Pulsar(opciones, "Modificar")
            dp.items("DESCRI").Valor = "Novedad modificada"
            Pulsar(general, "Guardar")
            Esperar(Function() Not nov.BW1.IsBusy AndAlso descripciones().Contains("Novedad modificada"))
            Assert.Equal({"Novedad modificada"}, descripciones().ToArray())

            dg.Buscar("Novedad modificada", "DESCRI_")
            Pulsar(opciones, "Eliminar")
            Esperar(Function() Not nov.BW1.IsBusy AndAlso Not descripciones().Any())
            Assert.Empty(descripciones())
            nov.Close()
        End Using
        t.Stop()
    End Sub

End Class

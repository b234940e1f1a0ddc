' Event handlers for the main form, grouped around the connection list `listEmp`. Most handlers
' read the Codigo cell of the selected row and use it as the key of a section in the XML file
' `Ent.ArchXML`. Logging in, editing, deleting, reordering, structure checks and the assistant all
' go through that key, while import and export replace or copy the whole file. Logout tears down
' open forms, ribbon tabs and panel pages, then resets the `Ent` session and the status fields.
' Background work goes through `BW1` with a name argument, and two Async Subs refresh the
' dashboard indicators and check the subscription.
Imports System.Xml
Imports Serilog
Imports Telerik.WinControls.UI.TypeEditors
Imports System.IO
Imports Krypton.Navigator
Imports Krypton.Toolkit
Imports Krypton.Workspace
Imports BaseForms
Imports BE_WS_Afip.BE
Imports BE_WS_Afip.BaseWS
Imports BE_Contabilidad
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Text.Json
Imports UtilData.Data
Imports Comunes
Imports FirebirdSql.Data.FirebirdClient
Imports SylaVel

Partial Public Class FrmMainSabio
    Inherits BaseForms.FrmBase


#Region " VARIABLES PRIVADAS "
#End Region

#Region " CONTROLES "
#End Region


#Region " CONEXIONES "
    Private Sub BtnEditaCon_Click(sender As Object, e As EventArgs) Handles btnEditaCon.Click
        ' Passes the selected row's Codigo cell through ToString, while the other handlers here
        ' convert it with NNString.
        AbreConexion(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo).ToString)
    End Sub

    Private Sub BtnElimCon_Click(sender As Object, e As EventArgs) Handles btnElimCon.Click
        ' Deletion is keyed by the same Codigo value that login and reordering use.
        EliminaConexion(NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo)))
    End Sub

#End Region

#Region " LOGIN "
    Private Sub BtnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        ' The same login path is reached by double-click and by Enter on the grid further down.
        InicioSesion(NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo)))
    End Sub


    ''' <summary>
    ''' Public entry point that reuses the button handler; the handler reads neither sender nor e,
    ''' so passing btnLogin and Nothing is enough.
    ''' </summary>
    Public Sub LogOut()
        Me.BtnLogout_Click(Me.btnLogin, Nothing)
    End Sub
    Private Sub BtnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click

        ' Confirmation is asked only when forms are open. If ListOfOpenForms is Nothing or empty,
        ' OrElse short-circuits past the MsgBox and the logout goes ahead directly.
        If ListOfOpenForms Is Nothing OrElse ListOfOpenForms.Count <= 0 OrElse
            MsgBox("Se realizará el Cerrar Sesión" & vbCrLf &
                   "Si tiene algun formulario abierto será cerrado.",
                   MsgBoxStyle.YesNo + MsgBoxStyle.Question, M_Sistema, E_Botones.S_N, S_Vacio, 0, False) = MsgBoxResult.Yes Then


            Try
                If ListOfOpenForms IsNot Nothing AndAlso ListOfOpenForms.Count > 0 Then
                    ' Walks from the last index down, so that if Dispose removes the form from
                    ' ListOfOpenForms, the indices still to be visited stay valid.
                    For t = ListOfOpenForms.Count - 1 To 0 Step -1
                        Dim f = ListOfOpenForms(t)
                        If f IsNot Nothing Then
                            f.Dispose()
                        End If
                    Next
                End If
                Me.mnuEmpresa.Items.Clear()
                Me.mnuEmpresa.Enabled = False
                ' Always removes index 1 and uses the counter only to repeat. With 4 tabs it runs
                ' three times and leaves only tab 0.
                For t = Ribbon.RibbonTabs.Count - 1 To 1 Step -1
                    Ribbon.RibbonTabs.RemoveAt(1)
                Next


                ' Only pages whose Name starts with N_TabPanels are removed; all other pages stay.
                ' The loop runs backwards so a removal doesn't shift a page that hasn't been
                ' checked yet.
                For t = Me.cellEmpresas.Pages.Count - 1 To 0 Step -1
                    If cellEmpresas.Pages(t).Name.StartsWith(N_TabPanels) Then
                        cellEmpresas.Pages.Remove(cellEmpresas.Pages(t))
                    End If
                Next


            Catch ex As Exception
                ' A failure during teardown is reported here, but the Finally block below still
                ' resets the session.
                ProcesarExcepciones(ex, Me.Name, Caption_CerrarSesion, Nothing)
            Finally

                ' Runs whether or not teardown failed, so the app always returns to the logged-out
                ' state: the session is closed, the section cleared, the company list reactivated
                ' and the status text cleared.
                Ent.LogOut()
                Ent.Seccion = S_Vacio
                ActivaEmpresas()
                KMbox.FooterText = S_Vacio
                pageAccesos.Visible = False


                workMain.MaximizedCell = Nothing

                Estado_User = S_Vacio
                Estado_Server = S_Vacio
                Estado_Base = S_Vacio
                Estado_Empresa = S_Vacio

                ' The license indicator is reset to False; CheckSuscripcionAsync later replaces it
                ' with a status string.
                DPLicencia.items(L_Moneda).Valor = False

                mnuConfig.Visible = False
            End Try

        End If
    End Sub


#End Region


#Region " CONFIGURACION "
    ''' <summary>
    ''' All seven configuration handlers share this pattern: a new FrmConfigService is shown through
    ''' Mostrar with one TipoDeServicios value, and the wait cursor stays until Mostrar returns.
    ''' </summary>
    Private Sub BtnConfigTransac_Click(sender As Object, e As EventArgs) Handles btnConfigTransac.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.Transacciones)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtnConfigNovedad_Click(sender As Object, e As EventArgs) Handles btnConfigNovedad.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.Novedades)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtnConfigCAE_Click(sender As Object, e As EventArgs) Handles btnConfigCAE.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.CAE)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtnConfigImport_Click(sender As Object, e As EventArgs) Handles btnConfigImport.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.Importaciones)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtnConfigExport_Click(sender As Object, e As EventArgs) Handles btnConfigExport.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.Exportaciones)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtnConfigMails_Click(sender As Object, e As EventArgs) Handles btnConfigMails.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.Mails)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtnConfigBackup_Click(sender As Object, e As EventArgs) Handles btnConfigBackup.Click
        Dim frm As New FrmConfigService

        Me.Cursor = Cursors.WaitCursor
        frm.Mostrar(FrmConfigService.TipoDeServicios.Backup)
        Me.Cursor = Cursors.Default

    End Sub
#End Region


#Region " UTILES "

    ''' <summary>
    ''' Show is non-modal, so the wait cursor only spans creating and showing the form, not its use.
    ''' </summary>
    Private Sub BtnVerTransac_Click(sender As Object, e As EventArgs) Handles btnVerTransac.Click
        Dim frm As New FrmTransacc
        Me.Cursor = Cursors.WaitCursor
        frm.Show()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub BtnVerCAE_Click(sender As Object, e As EventArgs) Handles btnVerCAE.Click
        Dim frm As New FrmConsultaCAE
        Me.Cursor = Cursors.WaitCursor
        frm.Show()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The chosen file is loaded through XmlDocument before it overwrites Ent.ArchXML, so a file
    ''' that is not well-formed XML throws before the configuration is touched. PreparoTabEmpresas
    ''' then rebuilds the grid from the new file.
    ''' </summary>
    Private Sub BtnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim archivo As New OpenFileDialog
        Dim xmlEnt As New XmlDocument

        archivo.Filter = E_Botones.S_Filtro
        archivo.FilterIndex = 1
        If archivo.ShowDialog() = DialogResult.OK Then
            xmlEnt.Load(archivo.FileName)
            xmlEnt.Save(Ent.ArchXML)

            PreparoTabEmpresas()
        End If

    End Sub

    ''' <summary>
    ''' Export is a copy made by loading Ent.ArchXML and saving it under the chosen name; the
    ''' current file is left unchanged.
    ''' </summary>
    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim archivo As New SaveFileDialog
        Dim xmlEnt As New XmlDocument
        archivo.Filter = E_Botones.S_Filtro
        archivo.FilterIndex = 1
        If archivo.ShowDialog() = DialogResult.OK Then
            xmlEnt.Load(Ent.ArchXML)
            xmlEnt.Save(archivo.FileName)
        End If
    End Sub


#End Region

#Region " FORMULARIOS ESTÁTICOS "

    Private Sub MnuSalir_Click(sender As Object, e As EventArgs) Handles mnuSalir.Click
        Me.Close()
    End Sub

    Private Sub BtnPruebas_Click(sender As Object, e As EventArgs) Handles btnPruebas.Click
        Dim nuevoform As New Form1
        nuevoform.Show()
    End Sub

    Private Sub BtnGenerarClases_Click(sender As Object, e As EventArgs) Handles btnGenerarClases.Click
        Dim nuevoform As New FrmGenerar
        nuevoform.Show()
    End Sub
#End Region


#Region " LINKS ONLINE "
    ''' <summary>
    ''' The executable is downloaded only when it is missing from LOCAL_PATH. DownloadFile is called
    ''' with progress UI shown, a 60000 ms timeout and overwrite allowed.
    ''' </summary>
    Private Sub MnuQuickTeam_Click(sender As Object, e As EventArgs) Handles mnuQuickTeam.Click
        Dim local As String

        local = LOCAL_PATH & S_NombreQuickTeam

        If Not File.Exists(local) Then
            My.Computer.Network.DownloadFile(S_URL_Transmitir, local, S_Vacio, S_Vacio, True, 60000, True)
        End If

        ' Checked again because the download may have failed or been cancelled; the program is
        ' started only if the file now exists.
        If File.Exists(local) Then
            Process.Start(local)
        End If
    End Sub

    Private Sub MnuHostTeam_Click(sender As Object, e As EventArgs) Handles mnuHostTeam.Click
        Process.Start(S_URL_Quick)
    End Sub


    ''' <summary>
    ''' Runs only when logged in and the worker is idle. N_Prender becomes e.Argument in the
    ''' worker's DoWork event, which is how BW1 tells its jobs apart.
    ''' </summary>
    Private Sub BtnPrender_Click(sender As Object, e As EventArgs) Handles btnPrender.Click
        If Ent.Logueado And Not BW1.IsBusy Then BW1.RunWorkerAsync(N_Prender)
    End Sub

    Private Sub LknWeb_LinkClicked(sender As Object, e As EventArgs) Handles lknWeb.LinkClicked
        System.Diagnostics.Process.Start(lknWeb.Text)
    End Sub


#End Region


    Private Sub ListEmp_CambioFilaSeleccionada(r As DataGridViewRow) Handles listEmp.CambioFilaSeleccionada

        ' Cleared first, so the box stays blank when no row is selected or the code is empty.
        txtBase.Text = S_Vacio
        If listEmp.FilaSeleccionada Is Nothing Then Exit Sub
        Dim cod As String
        cod = NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo))
        If cod = S_Vacio Then Exit Sub

        ' Shows the server and database of the selected section, e.g. server "srv1" and base
        ' "data.fdb" give "[srv1] - [data.fdb]".
        txtBase.Text = "[" & LeerValor(Ent.ArchXML, cod, E_Ini.Server, "") &
            "] - [" & LeerValor(Ent.ArchXML, cod, E_Ini.BaseFDB, S_Vacio) & "]"

    End Sub

    Private Sub ListEmp_CeldaDobleClick(sender As Object, e As EventArgs) Handles listEmp.CeldaDobleClick
        InicioSesion(NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo)))
    End Sub

    Private Sub ListEmp_PresionoEnter(row As DataGridViewRow, campo As String) Handles listEmp.PresionoEnter
        InicioSesion(NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo)))
    End Sub


#Region "Mover Filas Grilla Empresas"
    Private Sub BtnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        MueveXML(NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo)), True)
    End Sub

    Private Sub BtnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        MueveXML(NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo)), False)
    End Sub


    ''' <summary>
    ''' Reorders a connection by moving its XML node among its siblings, so the order in the file
    ''' becomes the grid order.
    ''' </summary>
    Private Sub MueveXML(sec As String, haciaArriba As Boolean)
        LeerValor(Ent.ArchXML, sec, E_Ini.Server, "")

        Dim xmlEntrada As New XmlDocument

        xmlEntrada.Load(Ent.ArchXML)
        ' The section node is located by an XPath built from S_ExprAcc and the section code.
        Dim nodoAMover As XmlNode = xmlEntrada.SelectSingleNode(S_ExprAcc & sec)
        Dim hermano As XmlNode
        ' Moving up inserts the node before its previous sibling. For example, order A,B,C with B
        ' moved up becomes B,A,C. At the first position there is no sibling and the method exits
        ' without saving.
        If haciaArriba Then
            hermano = nodoAMover.PreviousSibling
            If hermano Is Nothing Then Exit Sub

            nodoAMover.ParentNode.InsertBefore(nodoAMover, hermano)
        Else
            ' Moving down uses InsertAfter on the next sibling; an existing node is relocated, not
            ' copied. At the last position the method exits without saving.
            hermano = nodoAMover.NextSibling
            If hermano Is Nothing Then Exit Sub

            nodoAMover.ParentNode.InsertAfter(nodoAMover, hermano)
        End If

        ' Saving before PreparoTabEmpresas matters because the grid is rebuilt from the file on
        ' disk.
        xmlEntrada.Save(Ent.ArchXML)

        PreparoTabEmpresas()

        listEmp.SeleccionarFila(listEmp.FilaSeleccionada)
        ' After the rebuild, the grid is searched for the moved node's element name in the Codigo
        ' column so the selection follows the moved row.
        listEmp.Buscar(nodoAMover.Name, E_CamposGrilla.Codigo)
    End Sub
#End Region

#Region "ControlArchivos y Estructura"

    ''' <summary>
    ''' Loads the selected section's connection data into Ent and opens FrmDBCheck. It refuses to
    ''' run while a session is logged in.
    ''' </summary>
    Private Sub ControlDeEstructura(Optional Automatico As Boolean = False)
        Try

            If Ent.Logueado Then
                MsgBox(M_DesconecteParaVerificarEstructura, MsgBoxStyle.Critical, M_Sistema, E_Botones.S_N, S_Vacio, 0, False)
                Exit Sub
            End If

            Ent.Seccion = NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo))
            ' Each branch reads the engine again from the XML. If the value matches none of the
            ' four names, Ent.Motor keeps its previous value.
            If LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Motor, M_CBInvalido) = M_MotorSqlServer Then
                Ent.Motor = EMotores.SqlServer
            ElseIf LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Motor, M_CBInvalido) = M_MotorFirebird Then
                Ent.Motor = EMotores.Firebird
            ElseIf LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Motor, M_CBInvalido) = M_MotorMySql Then
                Ent.Motor = EMotores.MySql
            ElseIf LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Motor, M_CBInvalido) = M_MotorMariaDB Then
                Ent.Motor = EMotores.MariaDB
            End If
            Ent.Server = LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Server, "")
            Ent.Base = LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.BaseFDB, M_CBInvalido)
            Ent.User = LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.User, M_CBInvalido)
            ' If no encrypted password is stored, the default is the encrypted ConstBase, which
            ' decrypts back to ConstBase.
            Ent.Pass = DesEncriptarCadena(LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Pass_Encriptada, EncriptarCadena(ConstBase)))
            ' If no port is stored, the default Firebird port is used; NNInt32 converts the stored
            ' text.
            Ent.Port = NNInt32(LeerValor(Ent.ArchXML, Ent.Seccion, E_Ini.Port, E_Puertos.Port_Firebird_Default))
            Ent.Conectar()

            ' When the base reports no check is needed, an interactive run asks first and stops on
            ' No. An automatic run continues without asking.
            If Not Ent.SeNecesitaCheckearBase() Then
                If Automatico OrElse MsgBox(M_DeseaConfirmarJerarquiaBaseDeConexionSeleccionada,
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question, M_Sistema, E_Botones.S_N, S_Vacio, 0, False) = MsgBoxResult.Yes Then
                Else
                    Exit Sub
                End If
            End If


            ' FrmDBCheck is modal and gets the same Automatico flag.
            Dim nuevoForm As New FrmDBCheck With {.Automatico = Automatico}
            nuevoForm.ShowDialog()

        Catch ex As Exception
            ProcesarExcepciones(ex, Caption_VerificarEstructura, S_Vacio, Nothing)
        End Try
    End Sub

    Private Sub MnuEnviarInfo_Click(sender As Object, e As EventArgs) Handles mnuEnviarInfo.Click
        ' Sends info through the same worker with N_EnviarInfo; unlike Prender, it needs no login.
        If Not BW1.IsBusy Then BW1.RunWorkerAsync(N_EnviarInfo)
    End Sub

#End Region

#Region "SOPORTE"

    Private Sub BtnEpson_Click(sender As Object, e As EventArgs) Handles btnEpson.Click
        Process.Start(S_URL_Epson)
    End Sub
    Private Sub MnuConfig_Click(sender As Object, e As EventArgs) Handles mnuConfig.Click
        Dim frm As New FrmConfiguraciones
        frm.Show()
    End Sub


    Private Sub BtnMail_Click(sender As Object, e As EventArgs) Handles btnMail.Click
        ' Mail settings are opened only with an active session; otherwise the user gets a message
        ' instead.
        If Ent.Logueado Then
            Dim frm As New FrmConfiguracionMail
            frm.ShowDialog()
        Else
            MsgBox(M_DebeHaberConexionActiva, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, M_Sistema, E_Botones.S_N, S_Vacio, 0, False)
        End If
    End Sub

    Private Sub FrmMainSabio_Shown(sender As Object, e As EventArgs)
        ' With no section that has a BaseFDB entry, the assistant opens so a first connection can
        ' be created.
        If LeerSeccionesDT(Ent.ArchXML, E_Ini.Seccion, E_Ini.BaseFDB).Rows.Count = 0 Then
            BtnAsistente_Click(Me, Nothing)
        Else
            ' Auto-login happens only when both defaults are set and the grid finds BaseDef.
            ' DoEvents lets pending UI messages run before InicioSesion gets the key built from
            ' C_Prefijo and BaseDef.
            If Not String.IsNullOrEmpty(NodoDef) AndAlso
                        (Not String.IsNullOrEmpty(BaseDef)) AndAlso
                        listEmp.Buscar(BaseDef, S_Vacio) Then
                Application.DoEvents()
                InicioSesion(C_Prefijo & BaseDef)
            End If
        End If
    End Sub

    Private Sub BtnAyuda_Click(sender As Object, e As EventArgs) Handles btnAyuda.Click
        MostrarAyuda(Me)
    End Sub

    Private Sub BtnAsistente_Click(sender As Object, e As EventArgs) Handles btnAsistente.Click
        ' The assistant opens modally on the currently selected section.
        Dim formu As New FrmAsistente() With {.SinBotonesGenerales = True,
            .SeccionActiva = NNString(listEmp.FilaSeleccionada(E_CamposGrilla.Codigo))}

        formu.ShowDialog()
    End Sub

    Private Sub TimerMemoria_Tick(sender As Object, e As EventArgs)
        Try
            ' A forced, blocking, compacting collection runs both before and after waiting for
            ' finalizers, so objects freed by finalizers are also reclaimed.
            GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced, True, True)
            GC.WaitForPendingFinalizers()
            GC.Collect(GC.MaxGeneration, GCCollectionMode.Forced, True, True)
            ' CompactOnce applies to the next blocking full collection and is then reset by the
            ' runtime.
            System.Runtime.GCSettings.LargeObjectHeapCompactionMode = System.Runtime.GCLargeObjectHeapCompactionMode.CompactOnce

            ' Both figures are bytes divided by 1024 twice. For example, 104857600 bytes gives
            ' 100.
            Dim Virtual_Mem As Double = Process.GetCurrentProcess().PrivateMemorySize64 / 1024 / 1024
            Dim Managed_Mem As Double = GC.GetTotalMemory(False) / 1024 / 1024

            Estado_Info = String.Format("Virtual :{0} K, Managed {1} K", Virtual_Mem, Managed_Mem)
        Catch ex As Exception
            ' Any failure while collecting or measuring leaves this short text in the status field
            ' instead of throwing from the timer.
            Estado_Info = "GC Err"
        End Try


    End Sub
    Private Sub BtnCentroAyuda_Click(sender As Object, e As EventArgs) Handles btnCentroAyuda.Click
        Process.Start(S_Centro_Ayuda)
    End Sub


    Private Sub BtnVideos_Click(sender As Object, e As EventArgs) Handles btnVideos.Click
        Process.Start(S_URL_Videos)
    End Sub

    Private Sub BtnTeamviewer_Click(sender As Object, e As EventArgs) Handles btnTeamviewer.Click
        ' Same behaviour as the QuickTeam menu item, including the download when the file is
        ' missing.
        Me.MnuQuickTeam_Click(sender, e)
    End Sub

    Private Sub BtnAnydesk_Click(sender As Object, e As EventArgs) Handles btnAnydesk.Click
        Process.Start(S_URL_Anydesk)
    End Sub
#End Region

    ''' <summary>
    ''' Recalculates the indicators and refreshes every dashboard panel. As an Async Sub it is
    ''' started and not awaited by its caller.
    ''' </summary>
    Public Async Sub RecalcularTodoAsync()


        Dim ctbl As New BEContabilidad(Ent2)
        Dim cfg As New SylaVel.ModelObjects.ConfigExport With {.Debug = enumDebug.NoDebug}
        Dim correo As New SylaVel.ModelObjects.DatosMail

        For Each pag As Krypton.Navigator.KryptonPage In cellEmpresas.Pages
            If pag.Name.StartsWith(N_TabPanels) Then
                ' Casts the first control of each panel page to PreviewCtrl; the page is disabled
                ' while the recalculation runs.
                Dim pctrl As BaseForms.PreviewCtrl = pag.Controls(0)
                pctrl.Enabled = False
            End If
        Next

        Try
            ' Errors are caught here, so the loop below still re-enables and refreshes every panel
            ' after a failure.
            Await ctbl.ActualizarIndicadoresAsync(cfg, "", Ent.ArchLog, True)
        Catch ex As Exception
            ProcesarExcepciones(ex, Me.Name, S_Vacio, Nothing)
        End Try

        For Each pag As Krypton.Navigator.KryptonPage In cellEmpresas.Pages
            If pag.Name.StartsWith(N_TabPanels) Then
                Dim pctrl As BaseForms.PreviewCtrl = pag.Controls(0)
                pctrl.Enabled = True
                ' Each panel is redrawn with its own NroExportacion once the indicators are up to
                ' date.
                RefrescarTablero(pctrl, pctrl.NroExportacion)
            End If
        Next
    End Sub


    Public Async Sub CheckSuscripcionAsync()
        'Solo chequeo Cloud
        DPLicencia.items(L_Moneda).Valor = False
        Ent.Suscri.UrlAPI = S_URL_Cloud

        ' When called from the UI thread, the code after Await resumes there, so the UI updates
        ' below run on that thread.
        Await Ent.Suscri.CheckAsync()

        If Not Ent.Suscri.EstaOK Then
            ' On failure, the indicator shows the state and date, and the user sees the report
            ' from InformeSuscripcionNoValida.
            DPLicencia.items(L_Moneda).Valor = "Not OK: No Operativa al [" & Ent.Suscri.EstadoSuscrip & " | " & Ent.Suscri.Fecha.ToShortDateString & "]"
            MsgBox(Ent.Suscri.InformeSuscripcionNoValida(), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Licencia Página WEB", E_Botones.S_N, S_Vacio, 0, False)
        Else
            DPLicencia.items(L_Moneda).Valor = "OK: Operativa al [" & Ent.Suscri.EstadoSuscrip & " | " & Ent.Suscri.Fecha.ToShortDateString & "]"
            ControlEstadoComercial()

            ' The version check runs the first time and afterwards only when Ent.SoyVersionVieja
            ' is true. YaBusqueVersion is set after ActualizarVersion returns.
            If Not YaBusqueVersion OrElse Ent.SoyVersionVieja Then
                ActualizarVersion(False)
                YaBusqueVersion = True
            End If
        End If
    End Sub

End Class

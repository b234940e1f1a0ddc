' Builds the company menu and grouped buttons from the tree and node tables, handles menu clicks
' and connection entries, and runs the form's background jobs. A load job fills dtArbol and
' dtNodos on the worker thread, then EndAsyncProcess calls ArmoArbol on the UI thread. ArmoArbol
' turns the tree rows into an XML branch hierarchy, prunes it, and feeds it to CreoSubNodos and
' CreoSubMenu. Menu items carry a tag of TagId plus a node id, which Menu_Click turns back into an
' AbreForm call. The error-report job passes its outcome to EndAsyncProcess through Result, and
' the service job passes its outcome through SerCtrl.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.ServiceProcess
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.Xml

Imports BaseForms
Imports SylaVel
Imports SylaVel.EntidadesHelper
Imports Comunes
Imports Comunes.FuncionesComunes
Imports BE_Ws_Afip
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports Krypton.Navigator
Imports Krypton.Toolkit
Imports Krypton.Workspace
Imports FastReport
Imports FastReport.Utils
Imports UtilData

Imports FirebirdSql.Data.FirebirdClient
Imports System.Runtime.InteropServices

Imports Telerik.WinControls
Imports Telerik.WinControls.Themes

Partial Public Class FrmMainSabio

    Inherits FrmBase

#Region "Menu"

    ''' <summary>
    ''' Steps run in a fixed order: branches are built first, then removed, then node rows are
    ''' marked, then empty branches are pruned. Branch rows whose t3 is "E" are skipped in every
    ''' pass. The root element is kept in xRaiz and is only walked, never appended to doc.
    ''' </summary>
    Sub ArmoArbol(dtArb As DataTable, dtNod As DataTable)
        Dim xR As XmlNode
        doc = New XmlDocument()
        Dim xRaiz As XmlNode = doc.CreateElement(C_ProcesoCarga)

        For Each r As DataRow In dtArb.Rows
            If NNString(r(t3)) <> "E" Then CreaRamasXML(xRaiz, r)
        Next

        ' A branch row with t4 equal to 1 has its XML node emptied and detached, so it yields
        ' neither buttons nor menu entries.
        For Each r As DataRow In dtArb.Rows
            If NNString(r(t3)) <> "E" And NNInt16(r(t4)) = 1 Then
                xR = GetNodoXML(xRaiz.ChildNodes, NNString(r(t2)))
                If xR IsNot Nothing Then
                    xR.RemoveAll()
                    xR.ParentNode.RemoveChild(xR)
                End If
            End If
        Next

        '   Tengo todos los Nodos tipo 1 (tienen form) los marco para que aparezcan

        For Each r As DataRow In dtNod.Rows
            ' An empty result from HayForm sets t4 to 1 whether or not a debugger is attached.
            ' CreoItemsMenu skips rows with t4 equal to 1, so these rows get no menu item there.
            If HayForm(NNString(r(t7))) = "" Then
                If System.Diagnostics.Debugger.IsAttached Then
                    r(t4) = 1
                Else
                    r(t4) = 1
                End If
            ElseIf NNString(r(t7)).ToUpper().Trim() = "BOTON" Then

                ' A node of type "BOTON" is also marked when its key contains "CONEXIONESUSUARIOS"
                ' in any letter case.
                If NNString(r(skey)).ToUpper.Trim().Contains("CONEXIONESUSUARIOS") Then r(t4) = 1
            End If
        Next

        ' The pruning runs twice. A branch checked early in the first pass can lose children when
        ' later rows are removed, and the second pass then sees it with one child or none and
        ' drops it.
        For i As Integer = 1 To 2

            For Each r As DataRow In dtArb.Rows
                If NNString(r(t3)) <> "E" And NNInt16(r(t4)) <> 1 Then
                    ' Single quotes are doubled so that a branch name such as O'Neil stays a valid
                    ' RowFilter literal. The filter stays set afterwards. CreoItemsMenu walks
                    ' dtNodos.Rows rather than the view, so the filter does not limit it.
                    dtNod.DefaultView.RowFilter = t7 & "='" & NNString(r(t2)).Replace("'", "''") & "'"
                    If dtNod.DefaultView.Count = 0 Then
                        xR = GetNodoXML(xRaiz.ChildNodes, NNString(r(t2)))
                        ' The branch is removed only when no node row refers to it and it has at
                        ' most one child node, typically just its t7 text child.
                        If xR IsNot Nothing AndAlso xR.ChildNodes.Count <= 1 Then xR.ParentNode.RemoveChild(xR)
                    End If
                End If
            Next

        Next

        For Each xR In xRaiz.ChildNodes
            CreoSubNodos(xR.Name, t6, xR)
        Next

        ' The menu is cleared before rebuilding, so calling ArmoArbol again does not add duplicate
        ' entries.
        mnuEmpresa.Items.Clear()
        mnuEmpresa.Enabled = True

        For Each xNodo As XmlNode In xRaiz.ChildNodes : CreoSubMenu(mnuEmpresa, xNodo) : Next
    End Sub


    ''' <summary>
    ''' Each level gets its own KryptonContextMenuItems group holding one item. For a node with
    ''' children [t7, A], the count is 2, so the item takes the node name and recurses into A only.
    ''' A node with just its t7 child takes that child's InnerText as its text.
    ''' </summary>
    Sub CreoSubMenu(padre As KryptonContextMenuItem, n As XmlNode)
        Dim Gr = New KryptonContextMenuItems
        padre.Items.Add(Gr)
        Dim subM As New KryptonContextMenuItem

        Gr.Items.Add(subM)

        If n.ChildNodes.Count > 1 Then
            subM.Text = n.Name
            For Each xChilds As XmlNode In n.ChildNodes
                If xChilds.Name <> t7 Then CreoSubMenu(subM, xChilds)
            Next
        Else
            subM.Text = n.InnerText
        End If
        Dim nom As String = NombreImagen(n.Name, subM.Text, "", 0, 0, "")
        subM.Image = PoneImagen(nom, Tipo_Icono.Chico16)
        ' Leaf entries for this branch are added beneath the item after any sub-branches.
        CreoItemsMenu(subM, n.Name)
    End Sub


    ''' <summary>
    ''' Adds one clickable item for each dtNodos row whose parent column t5 equals sRama and whose
    ''' t4 is not 1. The group is added even when no row matches.
    ''' </summary>
    Private Sub CreoItemsMenu(padre As KryptonContextMenuItem, sRama As String)

        Dim Gr = New KryptonContextMenuItems
        padre.Items.Add(Gr)

        For Each r As DataRow In dtNodos.Rows

            If NNString(r(t5)) = sRama And NNInt16(r(t4)) <> 1 Then
                Dim menu As New KryptonContextMenuItem
                Gr.Items.Add(menu)
                menu.Text = NNString(r(t3))
                ' The tag is TagId followed by the node id. The click handlers later strip the
                ' prefix to recover the id.
                menu.Tag = TagId & NNString(r(t2))
                Dim nom As String = NombreImagen(TagId & NNString(r(t2)), NNString(r(t3)), NNString(r(t7)), NNInt16(r(t8)), NNInt16(r(t4)), NNString(r(t9)))
                menu.Image = PoneImagen(nom, Tipo_Icono.Chico16)
                AddHandler menu.Click, AddressOf Menu_Click
            End If
        Next

    End Sub


    Private Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim menusel As String = CType(sender, KryptonContextMenuItem).Tag.ToString()
        ' Select Case True takes the first case that holds, so a tag with the TagId prefix is
        ' never checked against the "Y" tags below.
        Select Case True
            Case menusel.StartsWith(TagId)
                ' Substring(3) drops the first three characters, so it recovers the id only while
                ' TagId is three characters long.
                AbreForm(menusel.Substring(3), "", False, "")
            Case menusel = "Y" + t12
                ControlDeEstructura(False)
            Case menusel = "Y" + t13
                ' Modal dialogs are disposed right after ShowDialog returns. The forms opened with
                ' Show further down are left to manage their own lifetime.
                Dim frm As New FrmDBComparer
                frm.MEnt = Me.Ent
                frm.ShowDialog()
                frm.Dispose()
            Case menusel = "Y" + t14
                Dim frm As New FrmAsistente
                frm.SinBotonesGenerales = True
                frm.SeccionActiva = NNString(Me.listEmp.FilaSeleccionada(t1))
                frm.ShowDialog()
                frm.Dispose()
            Case menusel = "Y" + t15
                Dim frm As New FrmMigrar
                frm.SeccionActiva = NNString(Me.listEmp.FilaSeleccionada(t1))
                frm.MEnt = Me.Ent
                frm.ShowDialog()
                frm.Dispose()
            Case menusel = "Y" + t19
                Dim frm As New FrmCorteHistorico
                frm.SeccionActiva = NNString(Me.listEmp.FilaSeleccionada(t1))
                frm.MEnt = Me.Ent

                frm.ShowDialog()
                frm.Dispose()
            Case menusel = "Y" + t11
                Dim frm = New frmMigrarPostgreSQL
                frm.SeccionActiva = NNString(Me.listEmp.FilaSeleccionada(t1))
                frm.MEnt = Me.Ent
                frm.ShowDialog()
                frm.Dispose()
            Case menusel = "Y" + t18

                ' And evaluates both sides, so LOGIN_ is read even when ESROOT_ is false. The form
                ' opens only for a root user whose login contains "X".
                If Ent.Usuario.ESROOT_ And Ent.Usuario.LOGIN_.Contains("X") Then
                    Dim frm = New Form1()
                    frm.Show()
                End If
            Case menusel = "Y" + t9
                If Ent.Usuario.ESROOT_ And Ent.Usuario.LOGIN_.Contains("X") Then
                    Dim frm = New frmChatIA
                    frm.Show()
                End If
            Case menusel = "Y" + t1
                If Ent.Logueado = True Then
                    Dim frm = New frmMonitorConexiones()
                    frm.Show()
                Else
                    MsgBox("No está logueado", MsgBoxStyle.Information, TAtencion)
                End If
            Case menusel = "Y" + t2
                If Ent.Logueado = True Then
                    Dim frm = New frmMedidorRed(Ent)
                    frm.Show()
                Else
                    MsgBox("No está logueado", MsgBoxStyle.Information, TAtencion)
                End If

            Case menusel = "Y" + t20
                If Ent.Usuario.ESROOT_ And Ent.Usuario.LOGIN_.Contains("X") Then
                    Dim frm = New FrmGenerar()
                    frm.Show()
                End If

        End Select

    End Sub


    ''' <summary>
    ''' The tab name stays the top-level branch name at every depth, while each child's InnerText
    ''' becomes the group for its own buttons. Children named t7 are skipped because they hold text
    ''' rather than branches.
    ''' </summary>
    Sub CreoSubNodos(sTab As String, sGroup As String, n As XmlNode)
        CreoBotonesAgrupados(sTab, sGroup, n)

        For Each xChilds As XmlNode In n.ChildNodes
            If xChilds.Name <> t7 Then CreoSubNodos(sTab, xChilds.InnerText, xChilds)
        Next
    End Sub

    ''' <summary>
    ''' Handles only tags carrying the TagId prefix. Any other tag is ignored.
    ''' </summary>
    Private Sub MnuClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim menusel As String = CType(sender, KryptonContextMenuItem).Tag.ToString()
        If menusel.StartsWith(TagId) Then
            AbreForm(menusel.Substring(3), "", False, "")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The company tab is rebuilt only when the connection dialog returns OK. The dialog is
    ''' disposed in either case.
    ''' </summary>
    Private Sub AbreConexion(Optional sSec As String = "")
        Dim frm As New FrmConexion
        frm.archXML = Ent.ArchXML
        frm.seccion = sSec
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.PreparoTabEmpresas()
        End If
        frm.Dispose()
    End Sub
    ''' <summary>
    ''' DefaultButton2 makes No the default answer. On Yes, BorrarValor removes the section from the
    ''' XML file and the company tab is rebuilt. An empty section only shows M8.
    ''' </summary>
    Private Sub EliminaConexion(Sec As String)
        If Sec <> "" Then
            If MsgBox(M4, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, TAtencion) = vbYes Then
                BorrarValor(Ent.ArchXML, T22, Sec)
                Me.PreparoTabEmpresas()
            End If
        Else
            MsgBox(M8, MsgBoxStyle.Information, TAtencion)
        End If
    End Sub


    ''' <summary>
    ''' Runs on the BackgroundWorker thread, so these branches only load data or call services and
    ''' report progress. Any UI work waits for EndAsyncProcess.
    ''' </summary>
    Protected Overrides Sub RunAsyncProcess(ByRef Worker As BackgroundWorker, e As DoWorkEventArgs)
        ' The worker and its event args are kept on Ent, presumably so that Ent can report
        ' progress while loading.
        Me.Ent.Worker = Worker
        Me.Ent.WEvent = e

        Select Case e.Argument.ToString()
            Case C_ProcesoCarga
                Worker.ReportProgress(0, "Cargando el arbol...")
                dtArbol = Ent.GetArbol()
                dtNodos = Ent.GetNodos()
            ' This job only reports progress and does no other work here.
            Case C_ProcesoSuscripcion
                Worker.ReportProgress(0, "Comprobando su suscripción")
            Case C_Proceso_Envio_Rep
                Worker.ReportProgress(0, "Enviando el reporte de errores")

                ' The connection XML file is read fully into memory and sent as the attachment
                ' named t29 alongside the log file.
                Dim ms As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Ent.ArchXML))

                Dim sBody = $"{t30}{Application.ProductVersion}{NNString(IIf(ModoServer, t31, t32))}{CHR13}"
                Dim sName As String = ""
                Dim Asunto = $"{t33}{Application.ProductName}{t34}"


                If Me.Ent.Logueado Then
                    sName = Ent.Seccion
                    sBody &= $"{t35}{Me.Ent.Empresa.NOMBRE_}{t36}{Me.Ent.Empresa.CUIT_}{t37}{Me.Ent.GetDatosDB}{CHR13}"
                    ' Substring(3) assumes the section name is at least three characters long. A
                    ' shorter name throws here.
                    Asunto &= $"{sName.Substring(3)} para el usuario {Me.Ent.Usuario.LOGIN_} de {Me.Ent.Empresa.NOMBRE_}"
                Else
                    sName = NNString(Me.listEmp.FilaSeleccionada(t1))
                    Asunto &= sName.Substring(3)
                End If

                sBody &= $"{t38}{sName.Substring(3)}{t39}{LeerValor(Ent.ArchXML, sName, t9, t10)}{t40}{LeerValor(Ent.ArchXML, sName, t6, t8)}{t41}{NNString(IIf(Me.Ent.Logueado, t24, t26))}{t42}{Me.Ent.ArchLog}{t43}{Me.Ent.ArchXML}{CHR13}"
                sBody = sBody & CHR13 & ClsComputerInfo.GetSysInfo & CHR13

                ' Result is overwritten by each send, but a failure of the main mail is restored
                ' before leaving, so EndAsyncProcess reports it.
                Result = SendMail(IIf(Me.Ent.Logueado, Me.Ent.PH, Nothing), sBody, , , , Asunto, Me.Ent.ArchLog, ms, t29)
                Dim resPrincipal = Result
                ' Optional extra reports are sent only when their files exist. The second one
                ' needs both the t46 and t45 files.
                If System.IO.File.Exists(LOCAL_PATH & t44) Then
                    Result = SendMail(IIf(Me.Ent.Logueado, Me.Ent.PH, Nothing), sBody, , , , Asunto & t17, LOCAL_PATH & t44, Nothing, "")

                End If

                If System.IO.File.Exists(LOCAL_PATH & t46) AndAlso System.IO.File.Exists(LOCAL_PATH & t45) Then
                    ms = New System.IO.MemoryStream(System.IO.File.ReadAllBytes(LOCAL_PATH & t45))
                    Result = SendMail(IIf(Me.Ent.Logueado, Me.Ent.PH, Nothing), sBody, , , , Asunto & t16, LOCAL_PATH & t46, ms, t45)
                End If
                ' t20 is the value that means a send succeeded. Only a failure of the main mail
                ' overrides the result of the extra sends.
                If resPrincipal <> t20 Then Result = resPrincipal
                Exit Sub
            Case C_Proc_Rest_SQL_SRV
                Try
                    SerCtrl.Refresh()
                    ' Five minutes is the longest the job waits for each status change.
                    ' WaitForStatus throws a timeout exception past that, and the Catch below
                    ' handles it.
                    Dim sTO As New TimeSpan(00, 05, 00)


                    ' Any pending state is waited out first, so the toggle below acts on a settled
                    ' status.
                    Select Case SerCtrl.Status
                        Case ServiceControllerStatus.ContinuePending
                            Worker.ReportProgress(0, "Deteniendo el servidor...")
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Running, sTO)
                        Case ServiceControllerStatus.PausePending
                            Worker.ReportProgress(0, "Deteniendo el servidor...")
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Paused, sTO)
                        Case ServiceControllerStatus.StartPending
                            Worker.ReportProgress(0, "Comprobando que existe...")
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Running, sTO)
                        Case ServiceControllerStatus.StopPending
                            Worker.ReportProgress(0, "Comprobando que pare...")
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Stopped, sTO)
                    End Select


                    ' Running leads to a stop, Stopped leads to a start, and Paused is continued
                    ' back to Running.
                    Select Case SerCtrl.Status
                        Case ServiceControllerStatus.Running
                            Worker.ReportProgress(0, "Deteniendo el servidor...")
                            SerCtrl.Stop()
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Stopped, sTO)

                        Case ServiceControllerStatus.Paused
                            SerCtrl.Continue()
                            Worker.ReportProgress(0, "Deteniendo el servidor...")
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Running, sTO)
                        Case ServiceControllerStatus.Stopped
                            Worker.ReportProgress(0, "Iniciando el servidor...")
                            SerCtrl.Start()
                            SerCtrl.WaitForStatus(ServiceControllerStatus.Running, sTO)
                    End Select

                Catch ex As Exception
                    Excepciones.ProcesarExcepciones(ex, Me.Name, M47, Nothing)
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Runs after the worker finishes and branches on the job that just ran.
    ''' </summary>
    Protected Overrides Sub EndAsyncProcess(Cancelado As Boolean)

        Select Case CurrentAsyncProcess
            Case C_ProcesoCarga
                ArmoArbol(dtArbol, dtNodos)
                ' DoEvents lets the rebuilt menu and buttons paint before the remaining setup
                ' runs.
                Application.DoEvents()
                ActivaEmpresas()
                ArmoDatosDeUsuario()

                ' The theme is saved and then read back in that order.
                GrabarTheme()
                LeerTheme()

                ArmoTablerosDeUsuario()
                ArmoArbolDeReglas()

                Me.pageAccesos.Visible = True
                Me.celWorkMain.SelectedPage = Me.pageAccesos

                Me.CheckSuscripcionAsync()
                ' The default node's form opens last, once the tree, users and dashboards are in
                ' place.
                If Not String.IsNullOrEmpty(Me.NodoDef) Then
                    AbreForm(Me.NodoDef, "", False, "")
                End If

            Case C_Proc_Rest_SQL_SRV
                ' The button text and state follow the service status actually reached, even when
                ' the toggle failed or timed out.
                If SerCtrl.Status = ServiceControllerStatus.Running Then
                    Me.btnPrender.Checked = True
                    btnPrender.Text = "Apagar"
                Else
                    Me.btnPrender.Checked = False
                    btnPrender.Text = "Prender"
                End If
            Case C_Proceso_Envio_Rep
                ' A Result equal to t20 shows the success message M48. Any other value is appended
                ' to M49 and shown to the user.
                If Me.Result = t20 Then
                    FrmBase.MsgBox(M48, MsgBoxStyle.Information, TAtencion)
                Else
                    FrmBase.MsgBox(M49 + Me.Result, MsgBoxStyle.Information, TAtencion)
                End If
        End Select
    End Sub


End Class

' Compares the structure of a destination database (the current session or a section of the
' settings XML) against a master section and queues the DDL statements the comparison reports, so
' they can later be run against the destination. FP_Consultar builds a new Entorno for each query
' and wires its EstructuraOutput and EstructuraScript events to EventosOutput, which drives
' progress and the log, and EventosScript, which fills DBUpdateScript. Reparar runs that queue
' through the same Entorno. The Reparar button is enabled only while the queue holds statements,
' so a query has to run before a repair.
Imports BaseForms.FrmBase
Imports Comunes
Imports SylaVel
Imports BaseForms

Public Class FrmDBComparer

    ''' <summary>
    ''' Statements in the order they will be executed. Cleared at the start of each query and after
    ''' a repair that runs to its end.
    ''' </summary>
    Public DBUpdateScript As List(Of String)
    ''' <summary>
    ''' Recreated on every query. The previous instance is unhooked from both events and disposed
    ''' first.
    ''' </summary>
    Dim EntDestino As Entorno

    ''' <summary>
    ''' Must be set before the combos are filled: its ArchXML supplies the sections, and its session
    ''' is copied into EntDestino.
    ''' </summary>
    Public MEnt As Entorno    
    ''' <summary>
    ''' Rebuilds the button bar and the three-column filter panel. Reparar starts disabled because
    ''' nothing is queued yet.
    ''' </summary>
    Private Sub FrmDBComparer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Text = "Sincronizar Estructura de Bases de datos"

        DBUpdateScript = New List(Of String)

        With BT
            .Items.Clear()
            .Items.Add("Reparar", "Reparar", TiposDeControl.Btn_Otro, 0, True, Nothing, Nothing, Nothing, "alt+r", False, 0, 0, "", True, "", Nothing)
            .Items.Add("Cancel", "Cancelar Proceso", TiposDeControl.Btn_Otro, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("Salir", "Salir", TiposDeControl.Btn_Otro, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

        ActivaBoton(False)

        With FP
            .Columnas = 3
            .Items.Add("Destino", "Destino", TiposDeControl.texto_40, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add("Origen_Maestro", "Comparar contra", TiposDeControl.texto_40, 0, False, Nothing, Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With

    End Sub    

    Private Sub ActivaBoton(ByVal estado As Boolean)
        BT.Items("Reparar").Control.Enabled = estado
    End Sub

    ''' <summary>
    ''' Destino lists the sections plus a synthetic row whose Seccion and Descripcion are both
    ''' "Entorno Actual". Origen_Maestro has no such row, so the master is always read from a
    ''' section.
    ''' </summary>
    Private Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            Case "Destino"
                cbo.Items.Clear()
                Dim DTSecciones As DataTable = FuncionesComunes.LeerSeccionesDT(MEnt.ArchXML, "Secciones", "Seccion")
                Dim R As DataRow = DTSecciones.NewRow
                R.Item("Seccion") = "Entorno Actual"
                R.Item("Descripcion") = "Entorno Actual"
                DTSecciones.Rows.Add(R)
                cbo.DataSource = DTSecciones
                cbo.DisplayMember = "Descripcion"
                cbo.ValueMember = "Seccion"
            Case "Origen_Maestro"
                cbo.DataSource = FuncionesComunes.LeerSeccionesDT(MEnt.ArchXML, "Secciones", "Seccion")
                cbo.DisplayMember = "Descripcion"
                cbo.ValueMember = "Seccion"
        End Select
    End Sub

    ''' <summary>
    ''' Makes the synthetic current-session row the initial destination.
    ''' </summary>
    Private Sub FP_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "Destino"
                d.Valor(False) = "Entorno Actual"
        End Select
    End Sub

    ''' <summary>
    ''' Runs a comparison: it prepares EntDestino, resets the output, connects, calls VerEstructura
    ''' (whose events fill the queue), then enables Reparar if anything was queued.
    ''' </summary>
    Private Sub FP_Consultar(ByVal cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar

        If EntDestino IsNot Nothing Then
            RemoveHandler EntDestino.EstructuraOutput, AddressOf EventosOutput
            RemoveHandler EntDestino.EstructuraScript, AddressOf EventosScript
            EntDestino.Dispose()
        End If

        ' Starts as a copy of the main session, so the current-session destination needs no
        ' further settings.
        EntDestino = New Entorno(FuncionesComunes.EMotores.Firebird)
        EntDestino.EntornoUnico = True
        EntDestino.CopiarSesion(MEnt)

        AddHandler EntDestino.EstructuraOutput, AddressOf EventosOutput
        AddHandler EntDestino.EstructuraScript, AddressOf EventosScript

        Dim Destino As String = cp.Item("Destino").ToString()

        ' This must match the synthetic row added to the Destino combo. With that choice,
        ' EntDestino keeps the current session's connection instead of reading a section.
        Dim esMaestro As Boolean = Destino = "Entorno Actual"
        If Not esMaestro Then
            ' Each value comes from the chosen section, with a default when the key is absent. The
            ' default password is encrypted before the value is decrypted, so both paths go
            ' through DesEncriptarCadena.
            EntDestino.Server = FuncionesComunes.LeerValor(EntDestino.ArchXML, Destino, "ip", "localhost")
            EntDestino.Base = FuncionesComunes.LeerValor(EntDestino.ArchXML, Destino, "db", "Sabio")
            EntDestino.User = FuncionesComunes.LeerValor(EntDestino.ArchXML, Destino, "user", "SYSDBA")
            EntDestino.Pass = EncriptadorWS.DesEncriptarCadena(FuncionesComunes.LeerValor(EntDestino.ArchXML, Destino, "pass", EncriptadorWS.EncriptarCadena("masterkey")))
            EntDestino.Port = FuncionesComunes.NNInt32(FuncionesComunes.LeerValor(EntDestino.ArchXML, Destino, "port", "5432"))
        End If

        Dim OrigenMaestro As String = cp.Item("Origen_Maestro").ToString()

        ' The master connection is always read from its section, whatever the destination is.
        Dim ServMaestro As String = FuncionesComunes.LeerValor(EntDestino.ArchXML, OrigenMaestro, "ip", "localhost")
        Dim BaseMaestro As String = FuncionesComunes.LeerValor(EntDestino.ArchXML, OrigenMaestro, "db", "Sabio")
        Dim UserMaestro As String = FuncionesComunes.LeerValor(EntDestino.ArchXML, OrigenMaestro, "user", "SYSDBA")
        Dim PassMaestro As String = EncriptadorWS.DesEncriptarCadena(FuncionesComunes.LeerValor(EntDestino.ArchXML, OrigenMaestro, "pass", EncriptadorWS.EncriptarCadena("masterkey")))
        Dim PortMaestro As Integer = FuncionesComunes.NNInt32(FuncionesComunes.LeerValor(EntDestino.ArchXML, OrigenMaestro, "port", "5432"))

        ' State is reset before connecting because the events raised during VerEstructura append
        ' to the queue, the text box and the list.
        HastaAca = False
        DBUpdateScript.Clear()
        txt.Text = ""
        lst.Items.Clear()

        EntDestino.Conectar()
        ' Snapshot taken right after Conectar, so these values can be written back once
        ' VerEstructura returns.
        Dim ServDestino As String = EntDestino.Server
        Dim BaseDestino As String = EntDestino.Base
        Dim UserDestino As String = EntDestino.User
        Dim PassDestino As String = EntDestino.Pass
        Dim PortDestino As Integer = EntDestino.Port

        ' esMaestro tells the comparison that the destination is the current session. Every
        ' EventosScript and EventosOutput call for this query happens inside this call.
        EntDestino.VerEstructura(ServMaestro, BaseMaestro, UserMaestro, PassMaestro, "Maestro", PortMaestro, esMaestro)

        ActivaBoton(DBUpdateScript.Count > 0)

        ' From here on, EntDestino holds the destination connection values, and Reparar runs its DDL
        ' through this same object.
        EntDestino.Server = ServDestino
        EntDestino.Base = BaseDestino
        EntDestino.User = UserDestino
        EntDestino.Pass = PassDestino
        EntDestino.Port = PortDestino

    End Sub

    ''' <summary>
    ''' An ALTER statement is inserted just before the first queued statement that contains its
    ''' table name (case-insensitive). Any other statement is appended. The table name is the third
    ''' space-separated word. For example, "ALTER TABLE CLIENTES ADD X" gives CLIENTES, and if index
    ''' 2 holds a statement mentioning CLIENTES, the ALTER goes to index 2. A statement with fewer
    ''' than three words throws.
    ''' </summary>
    Private Sub EventosScript(ByVal s As String)

        If s.Contains("ALTER") Then
            Dim relSE = s.Split(CChar(" "))
            Dim Tabla As String = relSE(2)
            Tabla = Tabla.Replace("ALTER", "").Trim
            Dim Insertamos As Boolean = False
            Dim Ixx As Integer = 0
            For Each l As String In DBUpdateScript
                If l.ToUpper.Contains(Tabla.ToUpper) Then
                    Insertamos = True
                    Exit For
                End If
                Ixx += 1
            Next
            If Insertamos Then
                DBUpdateScript.Insert(Ixx, s)
            Else
                DBUpdateScript.Add(s)
            End If
        Else
            DBUpdateScript.Add(s)
        End If

        ' DoEvents lets the form repaint and handle Cancel while the comparison is still running.
        txt.Text += s & " "
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A nonzero tot reports progress, with avance as the position between 0 and tot. A zero tot
    ''' logs m and selects it, so the list keeps its newest line in view.
    ''' </summary>
    Private Sub EventosOutput(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        If tot <> 0 Then
            pb.Style = ProgressBarStyle.Blocks
            pb.Minimum = 0
            pb.Maximum = tot
            pb.Value = avance
        Else
            lst.SelectedIndex = lst.Items.Add(m)
            If m.Contains("Hasta aca") Then HastaAca = True
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub BT_HizoClick(ByVal d As DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "Reparar"
                Reparar()
            Case "Cancel"
                ' Asks EntDestino to stop its running work. Nothing is done when no query has run
                ' yet.
                If EntDestino IsNot Nothing Then EntDestino.CancelarHilo()
            Case "Salir"
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' Runs the queued statements in order against EntDestino after the user confirms, adding each
    ''' statement and its result to txt.
    ''' </summary>
    Private Sub Reparar()

        Try
            If DBUpdateScript.Count > 0 Then
                If MsgBox("Estan por ejecutarse comandos DDL que alteraran la estructura de la base de Datos destino ¿Continua?", vbYesNo + vbQuestion, "Destino", "Reparado!", "", 0, False) = vbYes Then
                    pb.Minimum = 0
                    pb.Value = 0
                    ' The maximum equals the statement count because Value goes up by one before
                    ' each statement, reaching the maximum at the last one.
                    pb.Maximum = DBUpdateScript.Count
                    Dim accion As String
                    txt.Text = ""
                    For Each i As String In DBUpdateScript
                        txt.Text += i & " "
                        pb.Value += 1
                        accion = EntDestino.EjecutarDDL(i)
                        txt.Text += accion & vbLf & vbLf
                    Next
                    MsgBox("Sincronizacíón completada.", vbInformation, "Destino", "Reparado!", "", 0, False)
                    ' The queue is cleared only after every statement ran. An exception skips
                    ' this, keeping the queue, and the button below stays enabled.
                    DBUpdateScript.Clear()
                End If
            Else
                MsgBox("El Destino esta OK!", vbInformation, "Destino", "Reparado!", "", 0, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Destino", "Error", "", 0, False)
        End Try

        ' If the user declined, the queue is still intact, so the button stays enabled.
        ActivaBoton(DBUpdateScript.Count > 0)

    End Sub

    ''' <summary>
    ''' Set by EventosOutput when a log line contains "Hasta aca", and reset at the start of each
    ''' query.
    ''' </summary>
    Private HastaAca As Boolean = False

    ''' <summary>
    ''' Releases the connection object when the form closes.
    ''' </summary>
    Private Sub FrmDBCheck_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If EntDestino IsNot Nothing Then EntDestino.Dispose()
    End Sub

    ''' <summary>
    ''' Also disposes EntDestino when the form itself is disposed.
    ''' </summary>
    Private Sub FrmDBCheck_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If EntDestino IsNot Nothing Then
            EntDestino.Dispose()
        End If
    End Sub
End Class

' Lets the user pick a source database section, enter connection data for a destination, create
' that destination database and then run a block migration between the two while showing progress.
' The query handler of the FP panel reads the source connection from the XML configuration and
' connects to it. It then creates the destination and enables Ejecutar only if a connection test
' against it succeeds. Ejecutar passes both Entorno objects, kept in fields between the two steps,
' to the MigracionHelper. Its output events drive a progress bar and several text boxes, and each
' text message is also appended to a file under LOCAL_PATH; these files are deleted at the start
' of every query.
Imports BE_Cuentas
Imports SylaVel
Imports SylaVel.Constantes
Imports Comunes
Imports Comunes.FuncionesComunes
Imports Comunes.ConstantesComunes
Imports System.ComponentModel
Imports Krypton.Toolkit

Imports Constantes = SylaVel.Constantes
Imports BaseForms
Imports SylaVel.MigracionHelper

Public Class FrmMigrar
    Inherits BaseForms.FrmBase

    ''' <summary>
    ''' Must be assigned before the form loads, because the engine combo and the default values read
    ''' its ArchXML.
    ''' </summary>
    Public MEnt As Entorno

    ''' <summary>
    ''' Section name preselected in the Motor combo and used as the source of the default connection
    ''' values.
    ''' </summary>
    Public SeccionActiva As String

    ''' <summary>
    ''' Source and destination environments are built by FP_Consultar and consumed later by the
    ''' Ejecutar click, so Ejecutar relies on a prior successful query.
    ''' </summary>
    Dim EntOrigen As Entorno
    Dim EntDestin As Entorno
    Dim MH As SylaVel.MigracionHelper
    Dim ReadOnly dsDestin As DataSet
    ''' <summary>
    ''' Taken from the "No Ingresar Registros" checkbox at query time, not at execution time.
    ''' </summary>
    Dim SinDatos As Boolean
    Public Sub New()
        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        MH = New SylaVel.MigracionHelper()
        CheckForIllegalCrossThreadCalls = False
    End Sub

    Private Sub FrmMigrar_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With BT
            .Items.Clear()
            .Items.Add(Constantes.C_TOOL_Ejecutar, Constantes.C_STR_TOOL_Ejecutar, TiposDeControl.Imagen)
            .Items.Add(C_TOOL_Listar, C_STR_TOOL_Listar, TiposDeControl.Imagen)
            .Items.Add(C_TOOL_Cancelar, C_STR_TOOL_Cancelar, TiposDeControl.Imagen)
            .ReCrearControles()
        End With

        ' Ejecutar starts disabled and is enabled only by a query whose destination connection
        ' test passes.
        ActivaBoton(False)
        With FP
            .Columnas = 4
            ' Combo is filled on demand through FP_NecesitoComboBox, and its selected value is the
            ' configuration section used for the source.
            .Items.Add("PTO_VEN", "Motor", TiposDeControl.ComboBox, , , , GetType(String))
            .Items.Add("REFRESH_FP", C_STR_TOOL_Refrescar, TiposDeControl.CheckBox)


            .Items.Add(SC_ParamServ, SC_ParamServ, TiposDeControl.TextBox, , , , GetType(String))
            .Items.Add(SC_ParamPort, SC_ParamPort, TiposDeControl.Numerico, , , , GetType(Int32))
            .Items.Add(SC_ParamUsers, SC_ParamUsers, TiposDeControl.TextBox, , , , GetType(String))
            .Items.Add(SC_ParamPass, SC_ParamPass, TiposDeControl.Password, , , , GetType(String))
            .Items.Add(SC_ParamBase, SC_ParamBase, TiposDeControl.TextBox, , , , GetType(String), , , , 3)
            .Items.Add("SIN_DATOS", "No Ingresar Registros", TiposDeControl.CheckBox)
            .ReCrearControles()
        End With
    End Sub

    ''' <summary>
    ''' Enables or disables only the Ejecutar toolbar button; Listar and Cancelar are left as they
    ''' are.
    ''' </summary>
    Private Sub ActivaBoton(ByVal estado As Boolean)
        BT.Items(Comunes.ConstantesComunes.C_TOOL_Ejecutar).Control.Enabled = estado
    End Sub

    Private Sub FP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles FP.NecesitoComboBox
        Select Case d.Nombre
            Case "PTO_VEN"
                cbo.Items.Clear()
                ' Binds the engine sections from the configuration file, showing the description
                ' column and returning the section key as the value.
                Dim Dt = LeerSeccionesDT(MEnt.ArchXML, C_Sec_MotoresBase, C_MotoresBase)
                cbo.DataSource = Dt
                cbo.DisplayMember = C_strDescripcion
                cbo.ValueMember = C_MotoresBase

        End Select
    End Sub


    Private Sub FP_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles FP.NecesitoValorPorDefecto
        Select Case d.Nombre
            Case "PTO_VEN"
                d.Valor(True) = SeccionActiva
            Case SC_ParamServ
                ' Each connection field defaults to the value stored in the active section,
                ' falling back to the CNF_ constant when the key is absent.
                d.Valor(False) = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, SC_ParamServ, CNF_Server)
            Case SC_ParamBase
                d.Valor(False) = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, SC_ParamBase, CNF_Base)
            Case SC_ParamUsers
                d.Valor(False) = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, SC_ParamUsers, CNF_User)
            Case SC_ParamPass
                ' The fallback is the encrypted default, so a missing key and a stored key both
                ' pass through DesEncriptarCadena in the same encrypted form.
                d.Valor(False) = Comunes.EncriptadorWS.DesEncriptarCadena(
                    Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, SC_ParamPass, Comunes.EncriptadorWS.EncriptarCadena(CNF_Pass)))
            Case SC_ParamPort
                d.Valor(False) = Comunes.FuncionesComunes.LeerValor(MEnt.ArchXML, SeccionActiva, SC_ParamPort, CNF_Port)
        End Select
    End Sub

    Private Sub FP_Consultar(ByVal cp As System.Collections.Generic.Dictionary(Of String, Object)) Handles FP.Consultar
        Try
            Dim sec As String
            ActivaBoton(False)
            ' File.Delete does not fail on a missing file, but any other error is rethrown to the
            ' outer handler, which stops the query before any connection is made.
            Try
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtMigrar)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtAsientos)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtDetAsientos)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtMovContables)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtDetMovcontables)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtMovNoContables)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtDetMovnoconart)
                System.IO.File.Delete(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtLogs)

            Catch ex As Exception
                Throw
            End Try


            txt.Text = ""
            txt.Text &= vbNewLine & "-------------------------------------"
            EntOrigen = New Entorno(Comunes.FuncionesComunes.EMotores.eSqlfb) With {.EntornoUnico = True}

            ' Removing before adding keeps a single subscription per handler; without it every
            ' repeated query would add another and each message would be printed once more.
            RemoveHandler MH.EstructuraOutput, AddressOf EventosOutput
            AddHandler MH.EstructuraOutput, AddressOf EventosOutput

            RemoveHandler MH.EstructuraOutput_ASIENTOS, AddressOf EventosOutput_ASIENTOS
            AddHandler MH.EstructuraOutput_ASIENTOS, AddressOf EventosOutput_ASIENTOS

            RemoveHandler MH.EstructuraOutput_DETASIENTOS, AddressOf EventosOutput_DETASIENTOS
            AddHandler MH.EstructuraOutput_DETASIENTOS, AddressOf EventosOutput_DETASIENTOS

            RemoveHandler MH.EstructuraOutput_MOVCONTABLES, AddressOf EventosOutput_MOVCONTABLES
            AddHandler MH.EstructuraOutput_MOVCONTABLES, AddressOf EventosOutput_MOVCONTABLES

            RemoveHandler MH.EstructuraOutput_DETMOVCONTABLES, AddressOf EventosOutput_DETMOVCONTABLES
            AddHandler MH.EstructuraOutput_DETMOVCONTABLES, AddressOf EventosOutput_DETMOVCONTABLES

            RemoveHandler MH.EstructuraOutput_MOVNOCONTABLES, AddressOf EventosOutput_MOVNOCONTABLES
            AddHandler MH.EstructuraOutput_MOVNOCONTABLES, AddressOf EventosOutput_MOVNOCONTABLES


            ' The DETMOVNOCONART event goes to the handler named DETMOVNOCONTABLES, which writes
            ' to txtDetMovnoconart and its file.
            RemoveHandler MH.EstructuraOutput_DETMOVNOCONART, AddressOf EventosOutput_DETMOVNOCONTABLES
            AddHandler MH.EstructuraOutput_DETMOVNOCONART, AddressOf EventosOutput_DETMOVNOCONTABLES

            RemoveHandler MH.EstructuraOutput_LOGS, AddressOf EventosOutput_LOGS
            AddHandler MH.EstructuraOutput_LOGS, AddressOf EventosOutput_LOGS

            ' The source comes from the configuration section chosen in the combo, not from the
            ' fields typed on the form; those fields describe the destination.
            sec = Comunes.FuncionesComunes.NNString(cp("PTO_VEN"))
            EntOrigen.Server = Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sec, SC_ParamServ, CNF_Server)
            EntOrigen.Base = Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sec, SC_ParamBase, CNF_Base)
            EntOrigen.User = Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sec, SC_ParamUsers, CNF_User)
            EntOrigen.Pass = Comunes.EncriptadorWS.DesEncriptarCadena(
                             Comunes.FuncionesComunes.LeerValor(EntOrigen.ArchXML, sec, SC_ParamPass,
                                                                Comunes.EncriptadorWS.EncriptarCadena(CNF_Pass)))
            EntOrigen.Port = Comunes.FuncionesComunes.NNInt32(FuncionesComunes.LeerValor(EntOrigen.ArchXML, sec, SC_ParamPort, CNF_Port))

            txt.Text &= vbNewLine & vbNewLine & "Base de Origen" & vbNewLine & vbNewLine & vbNewLine
            txt.Text &= vbNewLine & "Servidor: " & EntOrigen.Server & vbNewLine
            txt.Text &= vbNewLine & "Base: " & EntOrigen.Base & vbNewLine
            txt.Text &= vbNewLine & "Usuario: " & EntOrigen.User & vbNewLine
            txt.Text &= vbNewLine & "Puerto: " & EntOrigen.Port.ToString & vbNewLine

            EntOrigen.Conectar()

            ' A missing SIN_DATOS key counts as unchecked.
            SinDatos = cp.ContainsKey("SIN_DATOS") AndAlso NNBoolean(cp("SIN_DATOS"))

            ' The destination password is taken exactly as typed, unlike the source password,
            ' which is decrypted from the configuration.
            EntDestin = New Entorno(Comunes.FuncionesComunes.EMotores.eSqlfb) With {
                .EntornoUnico = True,
                .Server = Comunes.FuncionesComunes.NNString(cp(SC_ParamServ)),
                .Base = Comunes.FuncionesComunes.NNString(cp(SC_ParamBase)),
                .User = Comunes.FuncionesComunes.NNString(cp(SC_ParamUsers)),
                .Pass = Comunes.FuncionesComunes.NNString(cp(SC_ParamPass)),
                .Port = Comunes.FuncionesComunes.NNInt32(cp(SC_ParamPort))
            }

            ' Inserts a run of blank lines by turning each space returned by Space(50) into a line
            ' break.
            txt.Text &= Comunes.FuncionesComunes.Space(50).Replace(" ", vbNewLine) & vbNewLine
            txt.Text &= vbNewLine & "Base de Destino"
            txt.Text &= vbNewLine & "Servidor: " & EntDestin.Server & vbNewLine
            txt.Text &= vbNewLine & "Base: " & EntDestin.Base & vbNewLine
            txt.Text &= vbNewLine & "Usuario: " & EntDestin.User & vbNewLine
            txt.Text &= vbNewLine & "Puerto: " & EntDestin.Port.ToString & vbNewLine

            ' Lets the log text repaint before the possibly slow database creation.
            Application.DoEvents()

            EntDestin.CrearBase()

            ' Success depends on this connection test rather than on CrearBase returning, so
            ' Ejecutar is enabled only when the new base can actually be reached with the given
            ' credentials.
            If EntDestin.Probar(EntDestin.Server, EntDestin.Base, EntDestin.User, EntDestin.Pass, EntDestin.Port) Then
                txt.Text &= vbNewLine & "Creación de la base de destino exitosa"
                txt.Text &= vbNewLine & "Presione ejecutar para iniciar el proceso de migración..."
                ActivaBoton(True)
            Else
                txt.Text &= vbNewLine & "ERROR en la creación de la base de destino." & vbNewLine & "Verifique el acceso al servidor e intente ejecutar otra vez..."
                ActivaBoton(False)
            End If
        Catch ex As Exception
            ' Only the message is shown. Ejecutar stays disabled until a later run succeeds.
            txt.Text &= vbNewLine & " ERROR: " & ex.Message & vbNewLine
        End Try


    End Sub

    Private Sub BT_HizoClick(ByVal d As BaseForms.DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case Constantes.C_TOOL_Ejecutar
                ' The "Refrescar" checkbox becomes the merge flag passed to the helper.
                Dim merge = FP.Items("REFRESH_FP").ValBoolean
                ' Uses the environments and the SinDatos value captured by the last successful
                ' query, even if the panel fields were edited afterwards.
                MH.MigrarBasePorBloque(EntOrigen, EntDestin, SinDatos, False, False, Date.MinValue, merge)
            Case C_TOOL_Listar

            Case C_TOOL_Cancelar
                Close()
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' A non-zero total marks a progress update and a zero total marks a log line. For example
    ''' tot=200 and avance=50 leave the bar a quarter full with m as the group caption, while tot=0
    ''' appends m to txt and to the migration file. Because the bar's Maximum is set to tot, avance
    ''' must stay between 0 and tot.
    ''' </summary>
    Private Sub EventosOutput(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        If tot <> 0 Then
            pb.Style = ProgressBarStyle.Blocks
            pb.Minimum = 0
            pb.Maximum = tot
            pb.Value = avance
            gpGral.Text = m

        Else
            txt.Text &= m & vbNewLine
            AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtMigrar, m & vbNewLine, 512)
        End If
        ' Pumps the message queue so the bar and text repaint while the migration runs on this
        ' same call.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The box text gets m without a line break, while the file copy gets one, so any line
    ''' structure in the box must come from the messages themselves; the other table handlers below
    ''' follow the same pattern.
    ''' </summary>
    Private Sub EventosOutput_ASIENTOS(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtAsientos.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtAsientos, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub
    Private Sub EventosOutput_DETASIENTOS(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtDetAsientos.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtDetAsientos, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub
    Private Sub EventosOutput_MOVCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtMovContables.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtMovContables, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub
    Private Sub EventosOutput_DETMOVCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtDetMovcontables.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtDetMovcontables, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub
    Private Sub EventosOutput_MOVNOCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtNoContables.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtMovNoContables, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub
    Private Sub EventosOutput_DETMOVNOCONTABLES(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtDetMovnoconart.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtDetMovnoconart, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub

    Private Sub EventosOutput_LOGS(ByVal m As String, ByVal tot As Integer, ByVal avance As Integer)
        txtLogs.Text &= m
        AppendStrFile(Comunes.FuncionesComunes.LOCAL_PATH & CONSTtxtLogs, m & vbNewLine, 512)
        Application.DoEvents()
    End Sub



    Private Sub FrmMigrar_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    End Sub

    Private Sub FrmMigrar_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

    End Sub
End Class

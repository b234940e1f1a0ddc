Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml
Imports BaseForms
Imports Comunes
Imports Krypton.Toolkit

Partial Public Class FrmMainSabio
    Inherits BaseForms.FrmBase

#Region "Inicio y cierre"

    ''' <summary>
    ''' The command line may name the connection, user, password and use case of an automatic
    ''' sign-in: MainMelvaZa.exe [conexión [usuario [clave [caso de uso]]]].
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ListOfOpenForms = New List(Of FrmBase)
        frmMain_ = Me

        Dim args As String() = Environment.GetCommandLineArgs()
        If args.Length > 1 Then BaseDef = args(1)
        If args.Length > 2 Then UserDef = args(2)
        If args.Length > 3 Then PassDef = args(3)
        If args.Length > 4 Then NodoDef = args(4)

        urlUpdateStable = S_URL_Update
        urlUpdateTesting = S_URL_UpdateTesting
        urlExeStable = S_URL_Exe
        urlExeTesting = S_URL_ExeTesting

        AddHandler Me.Shown, AddressOf FrmMainSabio_Shown
        AddHandler Me.Closing, AddressOf FrmMainSabio_Closing
    End Sub

    Private Sub FrmMainSabio_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtVersion.Text = Application.ProductVersion
        Estado_Version = Application.ProductVersion

        With DPLicencia
            .items.Clear()
            .columnas = 1
            .items.Add(L_Moneda, "Suscripción", TiposDeControl.eTextBox, 0, True, Nothing, Nothing, Nothing, Nothing, True)
            .ReCrearControles()
        End With

        mnuConfig.Visible = False
        pageAccesos.Visible = False

        PreparoTabEmpresas()
        ActivaEmpresas()
        LeerTheme()

        ' The utilities menu: one entry for each tool that Menu_Click opens by its "Y" tag.
        For Each u As String() In {({t12, "Verificar estructura"}), ({t13, "Comparar bases"}), ({t14, "Asistente"}),
                                   ({t15, "Migrar"}), ({t19, "Corte histórico"}), ({t11, "Migrar a PostgreSQL"}),
                                   ({t18, "Pruebas"}), ({t9, "Chat IA"}), ({t1, "Monitor de conexiones"}),
                                   ({t2, "Medidor de red"}), ({t20, "Generar clases"})}
            Dim item As New KryptonContextMenuItem With {.Text = u(1), .Tag = "Y" & u(0)}
            AddHandler item.Click, AddressOf Menu_Click
            KryptonContextMenuItems8.Items.Add(item)
        Next
    End Sub

    Private Sub BtnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ActualizarVersion(True)
    End Sub

#End Region

#Region "Conexiones y sesión"

    ''' <summary>
    ''' Lists the connections of the connections file: column E_CamposGrilla.Codigo holds the
    ''' section, Descripcion its name.
    ''' </summary>
    Private Sub PreparoTabEmpresas()
        Dim dt As DataTable = LeerSeccionesDT(Ent.ArchXML, E_Ini.Seccion, E_CamposGrilla.Codigo)
        With listEmp
            .Items.Clear()
            .Items.Add(E_CamposGrilla.Codigo, Nothing, 0).Oculto = True
            .Items.Add(E_CamposGrilla.Descripcion, "Conexiones", 100)
            .Reset()
            .DSource = dt
            .SetearGrilla()
        End With
    End Sub

    ''' <summary>
    ''' While signed in the connections stay locked and the company menu is open; signed out, the
    ''' other way round.
    ''' </summary>
    Private Sub ActivaEmpresas()
        Dim conectado As Boolean = Ent.Logueado
        btnLogin.Enabled = Not conectado
        btnLogout.Enabled = conectado
        btnNuevaCon.Enabled = Not conectado
        btnEditaCon.Enabled = Not conectado
        btnElimCon.Enabled = Not conectado
        btnImport.Enabled = Not conectado
        btnExport.Enabled = Not conectado
        btnUp.Enabled = Not conectado
        btnDown.Enabled = Not conectado
        listEmp.Enabled = Not conectado
        mnuEmpresa.Enabled = conectado
    End Sub

    ''' <summary>
    ''' Signs in on the connection of section Seccion. The user and password come from the
    ''' command line the first time, otherwise they are asked for. A good sign-in loads the menu
    ''' in the background (C_ProcesoCarga).
    ''' </summary>
    Private Sub InicioSesion(Seccion As String)
        If Seccion = S_Vacio Then
            MsgBox(M8, MsgBoxStyle.Information, TAtencion)
            Exit Sub
        End If
        If Ent.Logueado OrElse BW1.IsBusy Then Exit Sub

        Try
            Ent.Seccion = Seccion
            Select Case LeerValor(Ent.ArchXML, Seccion, E_Ini.Motor, M_MotorFirebird)
                Case M_MotorSqlServer
                    Ent.Motor = EMotores.SqlServer
                Case M_MotorPervasive
                    Ent.Motor = EMotores.Pervasive
                Case M_MotorPostgreSQL
                    Ent.Motor = EMotores.PostgreSQL
                Case Else
                    Ent.Motor = EMotores.Firebird
            End Select
            Ent.Server = LeerValor(Ent.ArchXML, Seccion, E_Ini.Server, "")
            Ent.Base = LeerValor(Ent.ArchXML, Seccion, E_Ini.BaseFDB, M_CBInvalido)
            Ent.User = LeerValor(Ent.ArchXML, Seccion, E_Ini.User, M_CBInvalido)
            Ent.Pass = DesEncriptarCadena(LeerValor(Ent.ArchXML, Seccion, E_Ini.Pass_Encriptada, EncriptarCadena(ConstBase)))
            Ent.Port = NNInt32(LeerValor(Ent.ArchXML, Seccion, E_Ini.Port, E_Puertos.Port_Firebird_Default))

            Dim login As String = UserDef
            Dim clave As String = PassDef
            UserDef = Nothing
            PassDef = Nothing
            If String.IsNullOrEmpty(login) Then login = InputBox(M_Usuario, M_IniciarSesion)
            If String.IsNullOrEmpty(login) Then Exit Sub
            If clave Is Nothing Then clave = InputBox(M_Clave, M_IniciarSesion)

            Me.Cursor = Cursors.WaitCursor
            Select Case Ent.SetUser(login, clave)
                Case "OK"
                    Estado_User = Ent.Usuario.LOGIN_
                    Estado_Server = Ent.Server
                    Estado_Base = Ent.Base
                    Estado_Empresa = Ent.Empresa.NOMBRE_
                    FuncionesComunes.BaseDeDatosActiva = Ent.Server & ":" & Ent.Base
                    FuncionesComunes.EmpresaActiva = Ent.Empresa.NOMBRE_ & "(" & Ent.Empresa.CUIT_ & ")"
                    FuncionesComunes.UsuarioActivo = Ent.Usuario.LOGIN_ & "(Interno)"
                    FuncionesComunes.Version = Application.ProductVersion
                    mnuConfig.Visible = True
                    BW1.RunWorkerAsync(C_ProcesoCarga)
                Case "DUPLICADOS"
                    Ent.LogOut()
                    MsgBox(M_UsuarioDuplicado, MsgBoxStyle.Critical, TAtencion)
                Case "PIDE_CLAVE"
                    Ent.LogOut()
                    MsgBox(M_SinClave, MsgBoxStyle.Critical, TAtencion)
                Case "VALIDAR"
                    Ent.LogOut()
                    MsgBox(M_SinValidar, MsgBoxStyle.Critical, TAtencion)
                Case Else
                    Ent.LogOut()
                    MsgBox(M_ClaveIncorrecta, MsgBoxStyle.Critical, TAtencion)
            End Select
        Catch ex As Exception
            Ent.LogOut()
            ProcesarExcepciones(ex, Me.Name, M_IniciarSesion)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>Removes section sSeccion under root element sRaiz of the XML file.</summary>
    Private Sub BorrarValor(sArchivo As String, sRaiz As String, sSeccion As String)
        Dim xmlArch As New XmlDocument
        xmlArch.Load(sArchivo)
        Dim nodo As XmlNode = xmlArch.SelectSingleNode("/" & sRaiz & "/" & sSeccion)
        If nodo IsNot Nothing Then
            nodo.ParentNode.RemoveChild(nodo)
            xmlArch.Save(sArchivo)
        End If
    End Sub

#End Region

#Region "Menú"

    ''' <summary>
    ''' Ribbon buttons and favourite buttons carry TagId and the use case in their Tag; drop-down
    ''' buttons carry another key and only open their menu.
    ''' </summary>
    Private Sub Boton_Click(sender As Object, e As EventArgs)
        Dim sTag As String = NNString(sender.Tag)
        If sTag.StartsWith(TagId) Then
            AbreForm(sTag.Substring(TagId.Length), "", False, "")
        End If
    End Sub

    ''' <summary>The base name of the picture of a menu entry, after the form it opens.</summary>
    Friend Function NombreImagen(sKey As String, sName As String, frm As String, tipcom As Integer, presup As Integer, signo As String) As String
        Select Case frm.ToUpper.Trim
            Case "FRMABMOBJ", "FRMCONFIGURACIONES"
                Return "settings"
            Case "FRMCAMBIARCLAVE"
                Return "clave"
            Case "FRMSEGURIDAD"
                Return "user"
            Case "FRMCONFIGURACIONMAIL"
                Return "email"
            Case "FRMDBCHECK"
                Return "checklist"
            Case "FRMEXPORTACIONES", "FRMEXPORTACIONESXML"
                Return "exportar"
            Case "FRMIMPORTACIONES", "FRMIMPORTACIONESXML", "FRMIMPORTASIST"
                Return "importar"
            Case "FRMVENCOM", "FRMNOCON", "FRMCOBPAG", "FRMPTOVTASUPER"
                Return "banco"
            Case Else
                Return "form"
        End Select
    End Function

    ''' <summary>The picture of that name at 32 or 16 pixels; the form picture when there is none.</summary>
    Friend Function PoneImagen(nom As String, tipo As Tipo_Icono) As Image
        Dim tam As String = If(tipo = Tipo_Icono.Chico16, "16", "32")
        Const flags As BindingFlags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = Nothing
        If Not String.IsNullOrEmpty(nom) Then p = GetType(My.Resources.Resources).GetProperty(nom & tam, flags)
        If p Is Nothing Then p = GetType(My.Resources.Resources).GetProperty(img21 & tam, flags)
        Return CType(p.GetValue(Nothing, Nothing), Image)
    End Function

#End Region

#Region "Estilos"

    ''' <summary>The palette is kept in section TEMA of the connections file.</summary>
    Private Sub GrabarTheme()
        GrabarValor(Ent.ArchXML, "TEMA", "paleta", KryptonManager.GlobalPaletteMode.ToString)
    End Sub

    Private Sub LeerTheme()
        Select Case LeerValor(Ent.ArchXML, "TEMA", "paleta", PaletteMode.Office2010Blue.ToString)
            Case PaletteMode.Office2010Silver.ToString : optOff2010Silver.Checked = True
            Case PaletteMode.Office2010Black.ToString : optOff2010Black.Checked = True
            Case PaletteMode.Office2007Blue.ToString : optOff2007Blue.Checked = True
            Case PaletteMode.Office2007Silver.ToString : optOff2007Silver.Checked = True
            Case PaletteMode.Office2007Black.ToString : optOff2007Black.Checked = True
            Case PaletteMode.SparkleBlue.ToString : optSparBlue.Checked = True
            Case PaletteMode.SparkleOrange.ToString : optSparOrange.Checked = True
            Case PaletteMode.SparklePurple.ToString : optSparPurp.Checked = True
            Case PaletteMode.ProfessionalOffice2003.ToString : optOff2003.Checked = True
            Case PaletteMode.ProfessionalSystem.ToString : optSystem.Checked = True
            Case PaletteMode.Office2013White.ToString : optOff2013White.Checked = True
            Case Else : optOff2010Blue.Checked = True
        End Select
    End Sub

#End Region

#Region "Versión"

    ''' <summary>
    ''' Reads the number of the latest version from the update address (the testing one for a
    ''' testing subscription) and, when it is newer, offers to download it. Asked by the user, it
    ''' also says when there is nothing new or the address does not answer.
    ''' </summary>
    Private Sub ActualizarVersion(Manual As Boolean)
        Dim testing As Boolean = Ent.Suscri.Testing
        Dim urlVersion As String = If(testing, urlUpdateTesting, urlUpdateStable)
        Dim urlExe As String = If(testing, urlExeTesting, urlExeStable)
        Try
            Dim nueva As String
            Using wc As New Net.WebClient()
                nueva = wc.DownloadString(urlVersion).Trim()
            End Using
            If New Version(nueva) > New Version(Application.ProductVersion) Then
                If MsgBox(M_HayActualizacion & nueva, MsgBoxStyle.Question + MsgBoxStyle.YesNo, M_Sistema, E_Botones.S_N, S_Vacio, 0, False) = MsgBoxResult.Yes Then
                    Process.Start(urlExe)
                End If
            ElseIf Manual Then
                MsgBox(M_SinActualizacion, MsgBoxStyle.Information, M_Sistema, E_Botones.S_N, S_Vacio, 0, False)
            End If
        Catch ex As Exception
            If Manual Then ProcesarExcepciones(ex, Me.Name, M_Sistema)
        End Try
    End Sub

#End Region

End Class

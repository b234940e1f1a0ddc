' Edits one database connection entry kept as a section of an XML settings file, with a two-column
' data panel (DP) holding the fields and a button bar (boton) driving the actions. The caller sets
' archXML and seccion before showing the form, and Load fills the panel either with defaults or
' with the values stored in that section. Probar and Replicacion build a SylaVel.Entorno from the
' chosen engine and pass it the panel values. Aceptar writes every field back under a section
' derived from the name and returns DialogResult.OK.
Imports BaseForms
Imports Comunes

Public Class FrmConexion
    ''' <summary>
    ''' Path of the XML settings file that LeerValor reads and GrabarValor writes; it must be set
    ''' before the form loads.
    ''' </summary>
    Public archXML As String
    ''' <summary>
    ''' Section of the entry being edited, where empty means a new entry. After Aceptar it holds the
    ''' section the values were saved under, so the caller can read it once the form returns OK.
    ''' </summary>
    Public seccion As String

    ''' <summary>
    ''' Declares the panel fields, then rebuilds the controls from that list before assigning any
    ''' values, so each assignment targets an item whose control already exists.
    ''' </summary>
    Private Sub FrmConexion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With DP
            .columnas = 2

            .items.Add("nombre", "Identificador", TiposDeControl.Txt, 0, False, Nothing, Nothing, Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
            .items.Add("ip", "Ip", TiposDeControl.Txt, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("port", "Puerto", TiposDeControl.Numerico, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("db", "BaseDatos", TiposDeControl.Txt, 0, False, Nothing, Nothing, Nothing, Nothing, False, 3, 0, "", True, "", Nothing)
            .items.Add("user", "Usuario", TiposDeControl.Txt, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("pass", "Contraseña", TiposDeControl.Password, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("engine", "Motor", TiposDeControl.ComboStrings, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("ForzarDNS", "ForzarDNS", TiposDeControl.CheckBox, 0, False, Nothing, Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)

            .ReCrearControles()

            .Estado = EstadosPanel.Buscando
        End With

        ' An empty section means no stored entry exists, so fixed defaults are used instead of
        ' values read from the file.
        If seccion = "" Then
            Me.Text = "Configurar nueva Conexión"
            DP.items("user").Valor = "sa"
            DP.items("pass").Valor = "s@"
            DP.items("port").Valor = 3050
            DP.items("engine").Valor = "SqlServer"
            DP.items("ForzarDNS").Valor = 0
        Else
            Me.Text = "Configurar Conexión " & FuncionesComunes.LeerValor(archXML, seccion, "nombre", FuncionesComunes.Mid(seccion, 4))

            ' When the stored name is missing, the fallback is FuncionesComunes.Mid(seccion, 4),
            ' the same text shown in the title.
            DP.items("nombre").Valor = FuncionesComunes.LeerValor(archXML, seccion, "nombre", FuncionesComunes.Mid(seccion, 4))
            DP.items("ip").Valor = FuncionesComunes.LeerValor(archXML, seccion, "ip", "localhost")
            DP.items("db").Valor = FuncionesComunes.LeerValor(archXML, seccion, "db", "")
            DP.items("user").Valor = FuncionesComunes.LeerValor(archXML, seccion, "user", "sa")
            ' The fallback is the encrypted form of the default password, so decrypting gives that
            ' default when the key is absent, matching the encrypted format written by Aceptar.
            DP.items("pass").Valor = EncriptadorWS.DesEncriptarCadena(FuncionesComunes.LeerValor(archXML, seccion, "pass", EncriptadorWS.EncriptarCadena("s@")))
            DP.items("port").Valor = FuncionesComunes.LeerValor(archXML, seccion, "port", "3050")
            DP.items("engine").Valor = FuncionesComunes.LeerValor(archXML, seccion, "engine", "SqlServer")
            ' Any stored text other than "0" turns the checkbox on, for example "1" gives 1, and a
            ' missing key gives 0.
            DP.items("ForzarDNS").Valor = If(FuncionesComunes.LeerValor(archXML, seccion, "ForzarDNS", "0") <> "0", 1, 0)
        End If

        With Me.boton
            ' Grupo places Probar in the "izq" group and Replicacion in "gr1". Aceptar and
            ' Cancelar are handled below but are not added here.
            .Items.Add("probar", "Probar", TiposDeControl.boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "izq"
            .Items.Add("replicacion", "Replicacion", TiposDeControl.boton, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing).Grupo = "gr1"

            .ReCrearControles()
        End With
    End Sub
    ''' <summary>
    ''' Dispatches on the clicked item's Nombre. Both the test and replication actions read the
    ''' current panel values directly, so they use unsaved edits.
    ''' </summary>
    Private Sub Boton_HizoClick(d As DataItem) Handles boton.HizoClick
        Select Case d.Nombre
            Case "probar"

                Try
                    ' Only the four engine names offered by the combo map to an Entorno. Any other
                    ' name leaves m as Nothing, so the call below raises and ends in the Catch.
                    Dim m As SylaVel.Entorno = Nothing
                    If DP.items("engine").ValString = "SqlServer" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.SqlServer)
                    ElseIf DP.items("engine").ValString = "Pervasive" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.Pervasive)
                    ElseIf DP.items("engine").ValString = "Firebird" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.Firebird)
                    ElseIf DP.items("engine").ValString = "PostgreSQL" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.PostgreSQL)
                    End If
                    ' The port is passed as ValInt32, so a non-numeric port can throw here and
                    ' also lands in the Catch.
                    If m.Probar(DP.items("ip").ValString, DP.items("db").ValString, DP.items("user").ValString, DP.items("pass").ValString, DP.items("port").ValInt32) Then
                        BaseForms.FrmBase.MsgBox("Conexion OK", MsgBoxStyle.Information, "Atencion", "Conexion", "", 0, False)
                    Else
                        BaseForms.FrmBase.MsgBox("Conexion Incorrecta", MsgBoxStyle.Critical, "Atencion", "Conexion", "", 0, False)
                    End If

                Catch ex As Exception
                    ' Validation runs only after a failure, so the panel marks the invalid fields
                    ' next to the generic message.
                    DP.ValidateChildren()
                    BaseForms.FrmBase.MsgBox("Revise los datos.", MsgBoxStyle.Exclamation, "Atencion", "Conexion", "", 0, False)
                End Try

            Case "replicacion"

                Try
                    Dim m As SylaVel.Entorno = Nothing
                    If DP.items("engine").ValString = "SqlServer" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.SqlServer)
                    ElseIf DP.items("engine").ValString = "Pervasive" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.Pervasive)
                    ElseIf DP.items("engine").ValString = "Firebird" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.Firebird)
                    ElseIf DP.items("engine").ValString = "PostgreSQL" Then
                        m = New SylaVel.Entorno(FuncionesComunes.EMotores.PostgreSQL)
                    End If

                    ' Same engine mapping and arguments as Probar, but it calls
                    ' ActivarReplicacion. It reports success or failure with the same connection
                    ' messages.
                    If m.ActivarReplicacion(DP.items("ip").ValString, DP.items("db").ValString, DP.items("user").ValString, DP.items("pass").ValString, DP.items("port").ValInt32) Then
                        BaseForms.FrmBase.MsgBox("Conexion OK", MsgBoxStyle.Information, "Atencion", "Conexion", "", 0, False)
                    Else
                        BaseForms.FrmBase.MsgBox("Conexion Incorrecta", MsgBoxStyle.Critical, "Atencion", "Conexion", "", 0, False)
                    End If

                Catch ex As Exception
                    DP.ValidateChildren()
                    BaseForms.FrmBase.MsgBox("Revise los datos.", MsgBoxStyle.Exclamation, "Atencion", "Conexion", "", 0, False)
                End Try

            Case "Aceptar"
                ' Leaves without saving or closing while the panel reports errors, so the form
                ' stays open for correction.
                If DP.HayErrores Then Exit Select

                ' The section comes from the name: spaces become underscores and the text is
                ' upper-cased, so "Planta Norte" gives "CONPLANTA_NORTE". Renaming an entry
                ' therefore writes to a different section.
                Me.seccion = "CON" & DP.items("nombre").ValString.Replace(" ", "_").ToUpper

                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "nombre", DP.items("nombre").ValString)
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "ip", DP.items("ip").ValString)
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "db", DP.items("db").ValString)
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "user", DP.items("user").ValString)
                ' The password is stored encrypted, the counterpart of the decryption done in
                ' Load.
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "pass", EncriptadorWS.EncriptarCadena(DP.items("pass").ValString))
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "port", DP.items("port").ValInt32.ToString)
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "engine", DP.items("engine").ValString)
                ' The checkbox is saved as "1" or "0", which Load reads back as on for anything
                ' other than "0".
                FuncionesComunes.GrabarValor(Me.archXML, Me.seccion, "ForzarDNS", If(DP.items("ForzarDNS").ValBoolean, "1", "0"))

                ' Setting OK before closing lets the caller tell a save from Cancelar, which
                ' closes without setting a result.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Case "Cancelar"
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Fills the engine combo on demand. These four strings must match the names compared in the
    ''' button handlers and the values stored in the file.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox
        Select Case d.Nombre
            Case "engine"
                cbo.Items.Clear()
                cbo.Items.Add("SqlServer")
                cbo.Items.Add("Pervasive")
                cbo.Items.Add("Firebird")
                cbo.Items.Add("PostgreSQL")
        End Select
    End Sub

    ''' <summary>
    ''' Changing the engine resets user, password and port to per-engine defaults, overwriting
    ''' anything already typed in those fields. PostgreSQL gets port 5432, and every other engine
    ''' gets 3050.
    ''' </summary>
    Private Sub DP_ComboChange(d As DataItem) Handles DP.ComboChange
        Select Case d.Nombre
            Case "engine"
                If d.ValString = "PostgreSQL" Then
                    DP.items("user").Valor = "SYSDBA"
                    DP.items("pass").Valor = "s@"
                    DP.items("port").Valor = 5432
                Else
                    DP.items("user").Valor = "sa"
                    DP.items("pass").Valor = "s@"
                    DP.items("port").Valor = 3050
                End If
        End Select

    End Sub

End Class

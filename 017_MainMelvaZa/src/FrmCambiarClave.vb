' Lets the logged-in user change their password. On load, the form creates helper objects from the
' shared Ent context and builds a one-column panel in modify mode with the user name and three
' password fields. The Aceptar button checks the current password against the login and requires a
' non-empty new password that matches its confirmation. It then puts the EncriptarCadena result
' into Ent.Usuario.CLAVE_ and saves through Modificar, closing only when the save succeeds.
Imports BaseForms

Public Class FrmCambiarClave
    Dim Sis As SylaVel.Sistema
    Dim UsuariosHelper As SylaVel.BEUsuarios
    Dim Parametros As SylaVel.ParametrosHelper

    Protected Friend Sub FrmCambiarClave_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' UsuariosHelper is created here and the Aceptar handler depends on it.
        Sis = New SylaVel.Sistema(Ent)
        UsuariosHelper = New SylaVel.BEUsuarios(Ent)
        Parametros = New SylaVel.ParametrosHelper(Ent)

        Try
            With DPUsuario
                .PH = Ent.PH
                .columnas = 1
                .Estado = BaseForms.EstadosPanel.Modificar
                .items.Add("NOMBRE_", "Usuario", BaseForms.TiposDeControl.Text, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("CLAVE_ACTUAL_", "Clave Actual", BaseForms.TiposDeControl.PasswordText, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("CLAVE_NUEVA_", "Clave de acceso", BaseForms.TiposDeControl.PasswordText, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                .items.Add("CONFIRMAR_CLAVE_", "Repita la clave", BaseForms.TiposDeControl.PasswordText, 0, False, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
                ' The controls are rebuilt after all four items are added, so the NOMBRE_ item has
                ' a control before its value is set on the next line.
                .ReCrearControles()
                .items("NOMBRE_").Valor(False) = Ent.Usuario.NOMBRE_
            End With
        Catch ex As Exception
            ' Any exception while building the panel is shown in a message box, and the form stays
            ' open.
            BaseForms.FrmBase.MsgBox(ex.Message, MsgBoxStyle.Critical, "Acceso denegado", "mas informacion", "", 0, False)
        End Try
    End Sub

    ''' <summary>
    ''' Only Aceptar and Cancelar are handled; any other button name does nothing.
    ''' </summary>
    Protected Friend Sub BT_HizoClick(d As BaseForms.DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case "Aceptar"
                Try
                    ' The current password is checked against the login of Ent.Usuario; on failure
                    ' nothing is changed and the incorrect-password message is shown.
                    If UsuariosHelper.ValidarUsuario(Ent.Usuario.LOGIN_, DPUsuario.items("CLAVE_ACTUAL_").ValString) Then
                        'clave ok
                        If DPUsuario.items("CLAVE_NUEVA_").ValString <> "" Then
                            'distinta de vacio
                            If DPUsuario.items("CLAVE_NUEVA_").ValString = DPUsuario.items("CONFIRMAR_CLAVE_").ValString Then
                                'coincide
                                Ent.Usuario.CLAVE_ = Comunes.EncriptadorWS.EncriptarCadena(DPUsuario.items("CLAVE_NUEVA_").ValString)
                                ' When Modificar returns False the error is shown and the form
                                ' stays open, so the user can try again.
                                If Ent.Usuario.Modificar = False Then
                                    BaseForms.FrmBase.MsgBox("No se pudo cambiar la clave de acceso, consulte con el administrador", MsgBoxStyle.Critical, "Acceso denegado", "mas informacion", "", 0, False)
                                Else
                                    BaseForms.FrmBase.MsgBox("Se ha cambiado la clave", MsgBoxStyle.Information, "Acceso denegado", "mas informacion", "", 0, False)
                                    ' The form closes only after a successful save.
                                    Me.Close()
                                End If
                            Else
                                BaseForms.FrmBase.MsgBox("La clave nueva NO coincide con la confirmación", MsgBoxStyle.Exclamation, "Acceso denegado", "mas informacion", "", 0, False)
                            End If
                        Else
                            ' This is reached whenever the new password is blank, even if the
                            ' confirmation is blank too, because emptiness is checked before the
                            ' match.
                            BaseForms.FrmBase.MsgBox("La clave nueva no puede quedar vacia", MsgBoxStyle.Exclamation, "Acceso denegado", "mas informacion", "", 0, False)
                        End If
                    Else
                        BaseForms.FrmBase.MsgBox("The password that you've entered is incorrect.", MsgBoxStyle.Critical, "Acceso denegado", "mas informacion", "", 0, False)
                    End If
                Catch ex As Exception
                    ' Exceptions from validation, encryption or saving end up here, and the form
                    ' stays open.
                    BaseForms.FrmBase.MsgBox(ex.Message, MsgBoxStyle.Information, "Acceso denegado", "mas informacion", "", 0, False)
                End Try

            Case "Cancelar"
                ' Cancelar closes the form without writing any field values.
                Me.Close()
        End Select
    End Sub
End Class

' Publishes the environment configuration only when it reports that publishing is needed, and
' warns of a failed publish only while a debugger is attached; also defines an icon-size enum.
Imports BaseForms
Imports AutoUpdaterDotNET
Imports SylaVel.Db
Imports SylaVel.Util
Imports SylaVel.Db.global
Imports UtilData

Partial Public Class FrmMainSabio
    Inherits BaseForms.FrmBase

    Public Enum Tipo_Icono
        Grande32 = 1
        Chico16 = 2
    End Enum

#Region "Publicar Entorno"
    ''' <summary>
    ''' Being an Async Sub, callers cannot await its completion or catch its exceptions.
    ''' </summary>
    Public Async Sub PublicarConfiguracionesAsync()
        If Not Me.Ent2.Config.EsNecesarioPublicar() Then Exit Sub

        Dim result As Boolean = Await Me.Ent2.Config.PublicarAsync()

        If Not result AndAlso Debugger.IsAttached Then
            BaseForms.FrmBase.MsgBox(S.ADefinir, MsgBoxStyle.Exclamation, S.UpdConfg, S.UpdConfgError, S.UpdConfgTime, 0, False)
        End If
    End Sub
#End Region

End Class

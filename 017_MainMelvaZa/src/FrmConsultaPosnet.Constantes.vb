Partial Public Class FrmConsultaPosnet

    ''' <summary>Queue of the certificate the terminal's mails go out with.</summary>
    Private Const CertColaName As String = "POSNET"
    ''' <summary>Folder of the buttons' images, beside the program.</summary>
    Private Const FolderImg As String = "Imagenes\"

    Private NotInheritable Class TipoMensajeCorreo
        Public Const Enviado As String = "ENVIADO"
    End Class

End Class

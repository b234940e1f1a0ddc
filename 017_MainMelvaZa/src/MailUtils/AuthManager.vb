Namespace Global.MailUtils

    ''' <summary>
    ''' Keeps the OAuth mail settings of the company in its parameter
    ''' Global.MainMelvaZa.FrmConfiguracionMail.PARAMETROS.CORREO_OAUTH, adding it the first time.
    ''' </summary>
    Public Class AuthManager

        ''' <summary>
        ''' This is the environment given to the constructor. It supplies the company number and is
        ''' passed to every PARAMETROS built here.
        ''' </summary>
        Private ReadOnly Ent As SylaVel.Entorno

        Public Sub New(ENr As SylaVel.Entorno)
            Ent = ENr
        End Sub

        Public ReadOnly Property Entorno As SylaVel.Entorno
            Get
                Return Ent
            End Get
        End Property

        ''' <summary>
        ''' The company and code are forced onto the caller's parameter, overwriting what it held. A
        ''' separate instance with the same key then probes for an existing row: if Validar succeeds
        ''' the row is updated, otherwise it is added.
        ''' </summary>
        Public Sub GuardarConfiguracion(Parametro As SylaVel.PARAMETROS)
            Parametro.EMPRES_ = Ent.Empresa.NUMERO_
            Parametro.CODIGO_ = Global.MainMelvaZa.FrmConfiguracionMail.PARAMETROS.CORREO_OAUTH
            Dim actual As New SylaVel.PARAMETROS(Ent) With {.EMPRES_ = Parametro.EMPRES_, .CODIGO_ = Parametro.CODIGO_}
            If actual.Validar() Then
                Parametro.Modificar()
            Else
                Parametro.Agregar()
            End If
        End Sub

        ''' <summary>Saves the provider code with the settings that PH holds.</summary>
        Public Sub GuardarConfiguracion(Servidor As Decimal, PH As SylaVel.ParametrosHelper)
            ' NUMER2_ takes the provider code, and the other fields are copied from PH. The
            ' company and code are left for the other overload to fill.
            Dim Parametro As New SylaVel.PARAMETROS(Ent) With {
                .NUMER2_ = Servidor,
                .NUMER1_ = PH.NUMER1_,
                .DESCRI_ = PH.DESCRI_,
                .TEXTO1_ = PH.TEXTO1_,
                .TEXTO2_ = PH.TEXTO2_,
                .MEMO1_ = PH.MEMO1_,
                .MEMO2_ = PH.MEMO2_,
                .BOOLE1_ = PH.BOOLE1_
            }
            GuardarConfiguracion(Parametro)
        End Sub

    End Class

End Namespace

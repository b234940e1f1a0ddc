' Stand-in for the Google and Microsoft OAuth sign-in of the mail account: a sign-in service, not rebuilt; every request is refused.
Namespace Global.MailUtils

    ''' <summary>
    ''' Both factories pass their AuthManager to every object they create, so each GmailAuth or
    ''' OfficeAuth made by one factory shares that same manager instance.
    ''' </summary>
    Public Class GmailAuthFactory
        Private ReadOnly Auth As AuthManager

        Public Sub New(AuthHelper As AuthManager)
            Auth = AuthHelper
        End Sub

        ''' <summary>
        ''' Each call returns a new GmailAuth. Nothing is cached, so two calls give two separate
        ''' objects.
        ''' </summary>
        Public Function CrearGmailAuth() As GmailAuth
            Return New GmailAuth(Auth)
        End Function
    End Class

    Public Class GmailAuth
        Private ReadOnly Auth As AuthManager

        Public Sub New(AuthHelper As AuthManager)
            Auth = AuthHelper
        End Sub

        ''' <summary>
        ''' The task comes back already faulted. Awaiting it rethrows the InvalidOperationException
        ''' at once, and AuthManager is never touched, so callers must catch it.
        ''' </summary>
        Public Function GetAccessTokenAsync() As Task
            Return Task.FromException(New InvalidOperationException("El inicio de sesión de Google no está disponible."))
        End Function

        ''' <summary>
        ''' The body is empty. No sign-in is ever started, so calling this any number of times
        ''' changes nothing.
        ''' </summary>
        Public Sub CancelAuthentication()
        End Sub
    End Class

    Public Class OfficeAuthFactory
        Private ReadOnly Auth As AuthManager

        Public Sub New(AuthHelper As AuthManager)
            Auth = AuthHelper
        End Sub

        Public Function CreateOfficeAuth() As OfficeAuth
            Return New OfficeAuth(Auth)
        End Function
    End Class

    Public Class OfficeAuth
        Private ReadOnly Auth As AuthManager

        Public Sub New(AuthHelper As AuthManager)
            Auth = AuthHelper
        End Sub

        ''' <summary>
        ''' This behaves like the Gmail version: the task is already faulted, and awaiting it throws
        ''' at once with the Microsoft message.
        ''' </summary>
        Public Function GetAccessTokenAsync() As Task
            Return Task.FromException(New InvalidOperationException("El inicio de sesión de Microsoft no está disponible."))
        End Function

        Public Sub CancelAuthentication()
        End Sub
    End Class

End Namespace

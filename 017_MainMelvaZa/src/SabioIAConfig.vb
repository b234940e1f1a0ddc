' Supplies shared settings for calling the SabioIA service: a base URL read once from app
' settings, a fixed default model name, and a 30-second timeout.
Imports System.Configuration

Public Class SabioIAConfig


    Private Shared ReadOnly _apiBaseUrl As String

    Shared Sub New()
        Dim url = ConfigurationManager.AppSettings("SabioIAUrl")
        ' A missing or empty SabioIAUrl setting falls back to the local address.
        _apiBaseUrl = If(String.IsNullOrEmpty(url), "http://localhost:3000", url)
    End Sub

    Public Shared ReadOnly Property ApiBaseUrl As String
        Get
            Return _apiBaseUrl
        End Get
    End Property

    Public Shared ReadOnly Property ModeloPorDefecto As String
        Get
            Return "gemini-2.0-flash"
        End Get
    End Property

    Public Shared ReadOnly Property TimeoutSegundos As Integer
        Get
            Return 30
        End Get
    End Property

End Class

Namespace Comunes
''' <summary>
''' Sets the tab order of a form's controls from where they stand: row by row (AcrossFirst) or
''' column by column (DownFirst), container by container.
''' </summary>
Public Class TabOrderManager

    Public Enum TabScheme
        None
        AcrossFirst
        DownFirst
    End Enum

    Private ReadOnly Contenedor As Control

    Public Sub New(contenedor As Control)
        Me.Contenedor = contenedor
    End Sub

    Public Sub SetTabOrder(esquema As TabScheme)
        If esquema <> TabScheme.None Then Ordenar(Contenedor, esquema)
    End Sub

    Private Shared Sub Ordenar(padre As Control, esquema As TabScheme)
        Dim hijos As List(Of Control) = padre.Controls.Cast(Of Control)().ToList()
        If esquema = TabScheme.AcrossFirst Then
            hijos = hijos.OrderBy(Function(c) c.Top).ThenBy(Function(c) c.Left).ToList()
        Else
            hijos = hijos.OrderBy(Function(c) c.Left).ThenBy(Function(c) c.Top).ToList()
        End If
        For i As Integer = 0 To hijos.Count - 1
            hijos(i).TabIndex = i
            If hijos(i).HasChildren Then Ordenar(hijos(i), esquema)
        Next
    End Sub

End Class
End Namespace

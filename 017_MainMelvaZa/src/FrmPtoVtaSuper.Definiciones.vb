Partial Public Class FrmPtoVtaSuper

    ''' <summary>No customer: the sale goes to the counter account.</summary>
    Private Const Cero As Integer = 0
    ''' <summary>First payment method (current account) when the one given is not valid.</summary>
    Private Const Uno As Integer = 1

    ''' <summary>Direction in which the article grid's selection moves.</summary>
    Private Enum DireccionMovimiento
        arriba
        abajo
    End Enum

End Class

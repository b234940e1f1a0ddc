' Part of the form class: inherits FrmBase, declares an event-raising Timer field, and hard-codes
' ModoLite as False and ModoServer as True.
Partial Class FrmMainSabio
    Inherits BaseForms.FrmBase

    Private WithEvents timerMemoria As Timer

    Public ReadOnly Property ModoLite As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property ModoServer As Boolean
        Get
            Return True
        End Get
    End Property

End Class

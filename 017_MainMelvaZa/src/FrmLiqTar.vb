''' <summary>
''' Constructing an instance sets ModoLiqTar to True; nothing else happens here.
''' </summary>
Public Class FrmLiqTar

    Public Sub New()

        ModoLiqTar = True

    End Sub

End Class

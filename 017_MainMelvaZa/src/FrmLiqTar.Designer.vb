Partial Class FrmLiqTar
    Inherits FrmCobPag
End Class

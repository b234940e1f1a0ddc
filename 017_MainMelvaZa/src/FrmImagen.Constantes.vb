Partial Public Class FrmImagen
    Inherits BaseForms.FrmBase

    ' The states of the form (FrmBase.Estado): adding, editing, deleting and browsing.
    Private Const Alt As String = "ALTA"
    Private Const Modi As String = "MODI"
    Private Const Elim As String = "ELIM"
    Private Const Cons As String = "CONS"

End Class

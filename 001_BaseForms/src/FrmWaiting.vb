' Declares the FrmWaiting class in BaseForms with an empty body.
Namespace BaseForms
Public Class FrmWaiting


End Class
End Namespace

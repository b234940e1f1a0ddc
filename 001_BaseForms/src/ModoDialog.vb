Namespace BaseForms

''' <summary>
''' Neither member is zero, so an unset ModoDialog is neither Dialogo nor Form.
''' </summary>
Public Enum ModoDialog
    Dialogo = 10
    Form = 20
    ' Names the sales and point of sale forms use.
    Modal = Dialogo
    Normal = Form
    ShowDialog = Dialogo
    Totales_10 = Dialogo
    ' Names the accounting, report and import forms use.
    OK = Dialogo
    DialogoSimple = Dialogo
    Seleccion = Dialogo
    Nuevo = Dialogo
End Enum
End Namespace

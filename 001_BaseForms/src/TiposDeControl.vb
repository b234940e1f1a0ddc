Namespace BaseForms
''' <summary>
''' Steps of ten leave gaps, as eTextBoxMemo and eHora already use; zero, the default, matches no
''' member.
''' </summary>
Public Enum TiposDeControl
    eTextBox = 10
    eTextBoxMemo = 15
    eNumerico = 20
    eCUIT = 30
    eFecha = 40
    eHora = 45
    eBuscador = 50
    eCheckBox = 60
    eBoton = 70
    eAnos = 80
    eMeses = 90
    eTextBoxClave = 100
    eComboBox = 110
    eRadioButton = 120
    eEspacioBlanco = 130
    eColorCombo = 140
    eNumeroCompro = 150
    eGrilla = 160
    eCategoriasMeLi = 170
    eNroCuenta = 180
    eLabel = 190
    eLink = 200
    eLineaEnBlanco = 210
    eSubTitulo = 220
    eImagen = 230
    eMontos = 240
End Enum
End Namespace

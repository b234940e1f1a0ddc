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
    Text = eTextBox
    Texto = eTextBox
    TextBox = eTextBox
    Txt = eTextBox
    texto_40 = eTextBox
    MEMO = eTextBoxMemo
    TextoMultilinea = eTextBoxMemo
    TextoMultilínea = eTextBoxMemo
    Numerico = eNumerico
    Numero = eNumerico
    NumericTextBox = eNumerico
    FechaCorta = eFecha
    Booleano = eCheckBox
    CheckBox = eCheckBox
    CheckBox3StState = eCheckBox
    Password = eTextBoxClave
    PasswordText = eTextBoxClave
    Combo = eComboBox
    ComboBox = eComboBox
    ComboboxChico = eComboBox
    ComboStrings = eComboBox
    Boton = eBoton
    AutoDeshabilita = eBoton
    Btn_Otro = eBoton
    Icono = eBoton
    Imagen = eBoton
    MenuElementoSimple = eBoton
    TODOS = eBoton
End Enum
End Namespace

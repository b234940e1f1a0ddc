' Lists text presentation styles. eNormal is 0, the value an unset field holds, bold variants are
' 10 to 15, and highlight is 20. Most aliases resolve to eNormal.
Namespace BaseForms
Public Enum TiposDePresentacion
    eNormal = 0
    eBold = 10
    eBoldRight = 11
    eBoldLeft = 12
    eBold2 = 13
    eBold2Right = 14
    eBold2Left = 15
    eResaltado = 20
    Numeros = eNormal
    ' Names the sales, point of sale and treasury forms use.
    CampoMoneda = eNormal
    Destacado = eBold
    MarcoDePagina = eNormal
    Normal = eNormal
    Numeric = eNormal
    Resaltado = eResaltado
    Solo = eNormal
    replicable = eNormal
    Moneda = eNormal
    Caja_Numerica = eNormal
    NumeroProgresivoLocal = eNormal
End Enum
End Namespace

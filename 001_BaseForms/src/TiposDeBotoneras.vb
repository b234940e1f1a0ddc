Namespace BaseForms

''' <summary>
''' A zero TiposDeBotoneras value, the default, matches no member, not even eManual.
''' </summary>
Public Enum TiposDeBotoneras
    eManual = 1
    eABMSimple = 10
    eABMFull = 20
    eAceptarCancelar = 30
    eAceptarCancelarSalir = 40
    eSalir = 50
End Enum
End Namespace

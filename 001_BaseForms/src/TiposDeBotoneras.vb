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
    Consulta = eAceptarCancelar
    Edicion = eAceptarCancelar
    Entidad = eAceptarCancelar
    probar = eAceptarCancelar
    Navegacion = eABMFull
    B_Cancelar_Reparar_Salir = eManual
    BarraHerramientas = eManual
    btnsVerde = eManual
    Generica = eManual
    LeftToRight = eManual
    MenuVertical = eManual
    Personalizada = eManual
    SolnemexVer = eManual
    SoloTextoCentrado = eManual
    Standart = eManual
    BotonerasCuadradas = eManual
End Enum
End Namespace

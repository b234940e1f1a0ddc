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
    ' Names the sales, point of sale and treasury forms use.
    ABM = eABMFull
    Acciones = eManual
    AceptarSalir = eAceptarCancelarSalir
    AgregarTopEliminarTodaSeleccion = eManual
    BOTONERAACEPTARCANCELAR = eAceptarCancelar
    BOTONERAOPCIONESEDICION = eManual
    BTCerrarSalirSinGrabar = eSalir
    BarraEstandar = eManual
    ConAceptarCancelar = eAceptarCancelar
    ConBotonesADM = eABMSimple
    DatosDeGrilla = eManual
    ExpandeConAcciones = eManual
    Factura = eManual
    Generales = eManual
    Generico = eManual
    Grabar = eManual
    Grilla = eManual
    Lista = eManual
    Ninguno = eManual
    Normal = eManual
    OKCancelar = eAceptarCancelar
    Opcional = eManual
    Opciones = eManual
    Personalizado = eManual
    PosteriorCentrado = eManual
    Salir = eSalir
    SoloAcciones = eManual
    V1 = eManual
    ' Names the accounting, report and import forms use.
    OPCIONES3 = eManual
    btnFLS = eManual
    Persona = eManual
    ParaGrillaSinItems = eManual
    Nuevo = eManual
    NORMAL_30N25 = eManual
    NORMAL_01 = eManual
    Guardar = eManual
    Custom = eManual
    ComprasV = eManual
    CerrarConsultar = eManual
    Cancelar = eManual
    CRUD = eManual
    BotonSinAyudaAlSalir = eManual
    BotonSinAyuda = eManual
    BT_ImpExpRe = eManual
    AgregarModificarEli = eManual
    ABM_Aceptar = eManual
    Aceptar_Cancelar = eManual
    OkCancel = eManual
    GuardarCancelar = eManual
    GrabarCancelarSalir = eManual
    ConfirmarCancelar = eManual
    AceptarCancelar = eManual
    VolverSalir = eSalir
    Retornar = eSalir
    BT_Salir = eSalir
End Enum
End Namespace

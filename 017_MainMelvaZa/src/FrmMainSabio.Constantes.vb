Partial Public Class FrmMainSabio
    Inherits BaseForms.FrmBase

#Region "Constantes"

    ' Columnas de las ramas (Ent.GetArbol) y de los nodos (Ent.GetNodos).
    Private Const t1 As String = "Codigo"
    ''' <summary>
    ''' t2 and skey hold the same text, and so do t5 and t7, so either name of a pair reaches the
    ''' same column; t1 differs from t2 only in letter case.
    ''' </summary>
    Private Const t2 As String = "CODIGO"
    Private Const t3 As String = "LABEL"
    Private Const t4 As String = "OCULTA"
    Private Const t5 As String = "CODRAM"
    Private Const t6 As String = "En General"
    Private Const t7 As String = "CODRAM"
    Private Const t8 As String = "TIPCOM"
    Private Const t9 As String = "SIGNO"
    Private Const t10 As String = ""
    Private Const skey As String = "CODIGO"

    ' Opciones del menú de utilidades ("Y" & tN).
    Private Const t11 As String = "MIGRARPG"
    Private Const t12 As String = "ESTRUCTURA"
    Private Const t13 As String = "COMPARAR"
    Private Const t14 As String = "ASISTENTE"
    Private Const t15 As String = "MIGRAR"
    Private Const t18 As String = "PRUEBAS"
    Private Const t19 As String = "CORTE"

    ' Envío del reporte de errores.
    Private Const t16 As String = " (servicios)"
    Private Const t17 As String = " (log del servicio)"
    Private Const t20 As String = "Ok"
    Private Const t24 As String = "Conectado"
    Private Const t26 As String = "Sin conectar"
    Private Const t29 As String = "MELVAZA.XML"
    Private Const t30 As String = "Versión: "
    Private Const t31 As String = " (servidor)"
    Private Const t32 As String = " (puesto)"
    Private Const t33 As String = "Reporte de "
    Private Const t34 As String = ": "
    ''' <summary>
    ''' Each report label carries its own separator (a trailing ": " or a leading " - "), so labels
    ''' and values can be joined directly without adding spaces.
    ''' </summary>
    Private Const t35 As String = "Empresa: "
    Private Const t36 As String = " - CUIT: "
    ''' <summary>
    ''' t37 and t40 hold identical text.
    ''' </summary>
    Private Const t37 As String = " - Base: "
    Private Const t38 As String = "Conexión: "
    Private Const t39 As String = " - Servidor: "
    Private Const t40 As String = " - Base: "
    Private Const t41 As String = " - Estado: "
    Private Const t42 As String = " - Log: "
    Private Const t43 As String = " - Conexiones: "
    Private Const t44 As String = "SERVICE.LOG"
    Private Const t45 As String = "SERVICIOS.XML"
    Private Const t46 As String = "SERVICIOS.LOG"

    ' Procesos en segundo plano.
    Private Const C_ProcesoCarga As String = "ARBOL"
    Private Const C_ProcesoSuscripcion As String = "SUSCRIPCION"
    Private Const C_Proceso_Envio_Rep As String = "ENVIO_REP"
    Private Const C_Proc_Rest_SQL_SRV As String = "SQL_SRV"
    ''' <summary>
    ''' N_Prender is the same string as C_Proc_Rest_SQL_SRV, and BtnPrender_Click passes it to
    ''' BW1.RunWorkerAsync, so both names stand for one worker argument.
    ''' </summary>
    Private Const N_Prender As String = C_Proc_Rest_SQL_SRV
    ''' <summary>
    ''' MnuEnviarInfo_Click passes this value to BW1.RunWorkerAsync, and it equals
    ''' C_Proceso_Envio_Rep.
    ''' </summary>
    Private Const N_EnviarInfo As String = C_Proceso_Envio_Rep

    ' Secciones del archivo de conexiones.
    Private Const C_Prefijo As String = "CON"
    Private Const T22 As String = "Configuracion"
    ''' <summary>
    ''' Evaluates to "/Configuracion/", an absolute XPath prefix. MueveXML appends a section code,
    ''' so a code such as CON plus BaseDef selects that element only when it is a direct child of
    ''' the root Configuracion element.
    ''' </summary>
    Private Const S_ExprAcc As String = "/" & T22 & "/"
    ''' <summary>
    ''' Fallback password for a connection that stores none. ControlDeEstructura passes
    ''' EncriptarCadena of this value as the LeerValor default, so decrypting the result gives this
    ''' value back.
    ''' </summary>
    Private Const ConstBase As String = "masterkey"

    ''' <summary>
    ''' Key names that LeerValor reads under one connection section of Ent.ArchXML; the section code
    ''' is the element name and these are its values.
    ''' </summary>
    Private NotInheritable Class E_Ini
        ''' <summary>
        ''' Equals C_Prefijo. FrmMainSabio_Shown passes it to LeerSeccionesDT, and zero rows there
        ''' opens the assistant instead of logging in.
        ''' </summary>
        Public Const Seccion As String = C_Prefijo
        Public Const Server As String = "ip"
        Public Const Port As String = "port"
        Public Const BaseFDB As String = "db"
        Public Const User As String = "user"
        Public Const Pass_Encriptada As String = "pass"
        ''' <summary>
        ''' The stored text is compared against the M_Motor* strings to choose Ent.Motor, so it must
        ''' match one of them exactly.
        ''' </summary>
        Public Const Motor As String = "engine"
    End Class

    Private NotInheritable Class E_CamposGrilla
        ''' <summary>
        ''' Same value as t1. Every grid handler reads the selected row's connection code through
        ''' this column, and NNString turns a missing value into a string.
        ''' </summary>
        Public Const Codigo As String = t1
        Public Const Descripcion As String = "Descripcion"
    End Class

    Private NotInheritable Class E_Puertos
        ''' <summary>
        ''' Kept as a string because it is the LeerValor default, which NNInt32 then converts, e.g.
        ''' "3050" becomes 3050. It applies to any engine when no port is stored.
        ''' </summary>
        Public Const Port_Firebird_Default As String = "3050"
    End Class

    Private NotInheritable Class E_Botones
        ''' <summary>
        ''' Passed as the fourth argument of each MsgBox call in the shown code.
        ''' </summary>
        Public Const S_N As String = "MelvaZa"
        ''' <summary>
        ''' Pairs of description|pattern. FilterIndex 1, set by both import and export, selects the
        ''' first pair, so the dialogs start on .xml files.
        ''' </summary>
        Public Const S_Filtro As String = "Conexiones (*.xml)|*.xml|Todos los archivos (*.*)|*.*"
    End Class

    ' Menú y cinta armados desde los nodos.
    Private Const TagId As String = "UC_"
    Private Const TitMNU As String = TagId
    Private Const NodPadre As String = ""
    Private Const NodSubNodo As String = "LABEL"
    Private Const NodTipoOpciones As String = "CODRAM"
    Private Const NodTienehijos As String = "OCULTA"
    Private Const NodOpcion As String = "FORMUL"
    Private Const NodNombre As String = "IMAGE1"
    Private Const NodClave1 As String = "TIPCOM"
    Private Const NodClave2 As String = "PRESUP"
    Private Const NodParametro As String = "SIGNO"
    Private Const NodoALI As String = "!"
    Private Const CarpetaCodigo As String = "CODIGO"
    Private Const CarpetaNombre As String = "LABEL"

    Private Const TipoNodoTitulo As String = "FRMABMOBJ"
    Private Const TipoNodoEnlaceconofice As String = "FRMINTELLIREPORT"
    Private Const TipoNodoAvisos As String = "FRMVENCOM"
    Private Const TipoNodoGraficos As String = "FRMNOCON"
    Private Const TipoNodoListas As String = "FRMCOBPAG"
    Private Const TipoNodoTablas As String = "FRMCUBOSOLAP"
    Private Const TipoNodoAcceso As String = "FRMEXPORTACIONES"
    Private Const TipoNodoConexion As String = "FRMIMPORTACIONES"

    ''' <summary>
    ''' Starts with a closing quote, while each Command* string below ends with an open quote after
    ''' "CODRAM=". Joining a Command* string, a branch code and this one yields, for a code X,
    ''' FORMUL='FRMABMOBJ' AND CODRAM='X' AND OCULTA&lt;&gt;1.
    ''' </summary>
    Private Const CommandWhere As String = "' AND OCULTA<>1"
    ''' <summary>
    ''' Built only from other constants, so it stays a compile-time constant; the branch code is not
    ''' included and must be inserted before CommandWhere.
    ''' </summary>
    Private Const CommandButton As String = NodOpcion & "='" & TipoNodoTitulo & "' AND " & NodTipoOpciones & "='"
    Private Const CommandReporting As String = NodOpcion & "='" & TipoNodoEnlaceconofice & "' AND " & NodTipoOpciones & "='"
    Private Const CommandWarning As String = NodOpcion & "='" & TipoNodoAvisos & "' AND " & NodTipoOpciones & "='"
    Private Const CommandCharts As String = NodOpcion & "='" & TipoNodoGraficos & "' AND " & NodTipoOpciones & "='"
    Private Const CommandDynamicLists As String = NodOpcion & "='" & TipoNodoListas & "' AND " & NodTipoOpciones & "='"
    Private Const CommandTables As String = NodOpcion & "='" & TipoNodoTablas & "' AND " & NodTipoOpciones & "='"
    Private Const CommandAccess As String = NodOpcion & "='" & TipoNodoAcceso & "' AND " & NodTipoOpciones & "='"
    Private Const CommandWorkWith As String = NodOpcion & "='" & TipoNodoConexion & "' AND " & NodTipoOpciones & "='"

    Private Const TitVariosElementosBoton As String = "_ELEMENTOS_"
    Private Const TitAvisos As String = "_AVISOS_"
    Private Const TitVariosGraficos As String = "_GRAFICOS_"
    Private Const TitVariasTablas As String = "_TABLAS_"
    Private Const TitVariosAccesos As String = "_ACCESOS_"
    Private Const TitVariasConexiones As String = "_CONEXIONES_"
    Private Const TitVariosAvisos As String = "Avisos"
    Private Const TitVariosErrores As String = "Errores"
    Private Const TitVariosControles As String = "Controles"
    Private Const VariosElementosMenu As String = "Archivos"
    Private Const VariosEnlacesMenu As String = "Informes"
    Private Const VariosGraficosMenu As String = "Movimientos"
    Private Const VariosListadosMenu As String = "Cubos"
    Private Const VariosAccesosMenu As String = "Exportaciones"
    Private Const VariasConexionesMenu As String = "Importaciones"
    Private Const VariosListadosInicio As String = "Cobros y pagos"
    Private Const VariosListadosAmpliados As String = "Cobros y pagos ampliados"
    Private Const VariosListadosDinamicos As String = "Cobros y pagos dinámicos"
    Private Const TabInicio As String = "INICIO"
    Private Const NombresAvisos As String = "AVISOS"
    Private Const VariasFilasAviso As String = "LISTAS"

    ' Paneles, imágenes y textos.
    Private Const MainFont As String = "Microsoft Sans Serif"
    ''' <summary>
    ''' Pages of cellEmpresas whose name starts with this prefix are removed on logout and disabled
    ''' during RecalcularTodoAsync, which casts Controls(0) of each one to PreviewCtrl.
    ''' </summary>
    Private Const N_TabPanels As String = "TAB_"
    ''' <summary>
    ''' Key of the DPLicencia item for the license. It is set to False on logout and at the start of
    ''' CheckSuscripcionAsync, then replaced by an OK or Not OK text.
    ''' </summary>
    Private Const L_Moneda As String = "Suscripcion"
    Private Const img02 As String = "FrmVenCom"
    Private Const img03 As String = "FrmNoCon"
    Private Const img20 As String = "alerta"
    Private Const img21 As String = "form"
    Private Const WHERESTD As String = ""
    Private Const SIG_POS As String = "+"
    Private Const esVAC As String = ""
    Private Const sNull As String = ""
    Private Const S_Vacio As String = ""
    Private Const esSI As String = "S"
    Private Const esSpc As String = " "
    Private Const esPVC As String = ";"
    Private Const esFinColumna As String = "="
    Private Const esNumeroExportacion As String = "NUMEROEXPORTACION"
    Private Const conGuion As String = " - "
    Private Const conCaldero As String = "EMPRESAS"
    ''' <summary>
    ''' Despite its name it holds vbCrLf, a carriage return followed by a line feed, so it is two
    ''' characters long.
    ''' </summary>
    Private Const CHR13 As String = vbCrLf

    Private Const TAtencion As String = "Atención"
    Private Const M_Sistema As String = "Sistema"
    Private Const conDatUs As String = "Datos del usuario"
    ''' <summary>
    ''' Captions passed to ProcesarExcepciones when logout or the structure check throws.
    ''' </summary>
    Private Const Caption_CerrarSesion As String = "Cerrar sesión"
    Private Const Caption_VerificarEstructura As String = "Verificar estructura"
    Private Const Titulo_Cierre_Sistema As String = "Cierre del sistema"
    Private Const Menu_Usuarios_Root As String = "Administrador"
    Private Const Menu_Usuarios_Normales As String = "Usuario"
    Private Const msgCierrSis As String = "Hay formularios abiertos. ¿Desea cerrar el sistema?"
    Private Const msgReStTit As String = "Reglas de negocio"
    Private Const msgReStrErr As String = "Error en las reglas: "
    Private Const msgReStrTo As String = "Doble clic para abrir"
    Private Const M4 As String = "¿Desea eliminar la conexión seleccionada?"
    Private Const M8 As String = "Seleccione una conexión."
    Private Const M47 As String = "No se pudo cambiar el estado del servidor."
    Private Const M48 As String = "El reporte se envió."
    Private Const M49 As String = "No se pudo enviar el reporte: "
    ''' <summary>
    ''' Default that LeerValor returns for engine, base and user when the key is missing. It matches
    ''' none of the engine names, so Ent.Motor is then left as it was.
    ''' </summary>
    Private Const M_CBInvalido As String = ""
    ''' <summary>
    ''' ControlDeEstructura maps only the first four of these names to EMotores values; a stored
    ''' value of either of the last two leaves Ent.Motor unchanged.
    ''' </summary>
    Private Const M_MotorSqlServer As String = "SqlServer"
    Private Const M_MotorFirebird As String = "Firebird"
    Private Const M_MotorMySql As String = "MySql"
    Private Const M_MotorMariaDB As String = "MariaDB"
    Private Const M_MotorPostgreSQL As String = "PostgreSQL"
    Private Const M_MotorPervasive As String = "Pervasive"
    Private Const M_DebeHaberConexionActiva As String = "Debe haber una conexión activa."
    Private Const M_DesconecteParaVerificarEstructura As String = "Cierre la sesión para verificar la estructura."
    Private Const M_DeseaConfirmarJerarquiaBaseDeConexionSeleccionada As String = "¿Desea verificar la estructura de la base de la conexión seleccionada?"
    Private Const M_ClaveIncorrecta As String = "Usuario o clave incorrectos."
    Private Const M_UsuarioDuplicado As String = "Hay más de un usuario con ese nombre."
    Private Const M_SinClave As String = "El usuario no tiene clave."
    Private Const M_SinValidar As String = "El usuario no está validado."
    Private Const M_Usuario As String = "Usuario"
    Private Const M_Clave As String = "Clave"
    Private Const M_IniciarSesion As String = "Iniciar sesión"
    Private Const M_SinActualizacion As String = "No hay una versión nueva."
    Private Const M_HayActualizacion As String = "Hay una versión nueva: "

    ' Direcciones.
    Private Const S_URL_Base As String = "https://www.ayuda-sistema.example/"
    ''' <summary>
    ''' Process.Start hands these addresses to the system's default handler rather than starting an
    ''' executable.
    ''' </summary>
    Private Const S_Centro_Ayuda As String = S_URL_Base & "Help/"
    Private Const S_URL_Videos As String = S_URL_Base & "videos"
    Private Const S_URL_Epson As String = S_URL_Base & "descargas/epson"
    Private Const S_URL_Anydesk As String = S_URL_Base & "descargas/anydesk"
    Private Const S_URL_Quick As String = S_URL_Base & "descargas/soporte"
    ''' <summary>
    ''' Download source for MnuQuickTeam_Click. The target is LOCAL_PATH followed by
    ''' S_NombreQuickTeam, and File.Exists on that path decides whether to download again.
    ''' </summary>
    Private Const S_URL_Transmitir As String = S_URL_Base & "descargas/QuickSupport.exe"
    Private Const S_NombreQuickTeam As String = "QuickSupport.exe"
    ''' <summary>
    ''' Release and testing entries come in pairs under the same base, differing only by the testing
    ''' folder.
    ''' </summary>
    Private Const S_URL_Update As String = S_URL_Base & "descargas/version.txt"
    Private Const S_URL_UpdateTesting As String = S_URL_Base & "descargas/testing/version.txt"
    Private Const S_URL_Exe As String = S_URL_Base & "descargas/MainMelvaZa.exe"
    Private Const S_URL_ExeTesting As String = S_URL_Base & "descargas/testing/MainMelvaZa.exe"
    ''' <summary>
    ''' The subscription server is reached on this machine, where nothing answers for it, so the
    ''' check is always refused.
    ''' </summary>
    Private Const S_URL_Cloud As String = "http://localhost:8190/api/suscripcion"

    ''' <summary>Texts of the notice that the settings could not be published.</summary>
    Private NotInheritable Class S
        Public Const ADefinir As String = "No se pudo publicar la configuración."
        Public Const UpdConfg As String = "Configuración"
        Public Const UpdConfgError As String = "Error al publicar"
        Public Const UpdConfgTime As String = ""
    End Class

#End Region

#Region "Enumeraciones"

    ''' <summary>
    ''' No explicit values, so members number from 0, e.g. valor_ is 3 and base_ is 5.
    ''' </summary>
    Private Enum eListadoParamelem
        codigo_
        nombre_
        descripcion_
        valor_
        servidor_
        base_
    End Enum

    Private Enum eTablasUser
        Usuario
        CuitUsuario
    End Enum

    Private Enum eTablas
        CPRCAB
        NOCCAB
    End Enum

    ''' <summary>
    ''' Values set explicitly, so 0 and 1 stay fixed even if members are reordered.
    ''' </summary>
    Private Enum EstadosBT
        SinConfirmar = 0
        Confirmado = 1
    End Enum

#End Region

End Class

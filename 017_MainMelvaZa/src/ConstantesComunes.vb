Namespace Global.Comunes

    ''' <summary>
    ''' Names and defaults of the migration tools: the tool bar's buttons, the keys of a connection
    ''' in the connections file (the ones FrmConexion writes) and their defaults, and the files
    ''' where each step writes its log, beside the program's other local files.
    ''' </summary>
    Public Module ConstantesComunes

        Public Const C_TOOL_Ejecutar As String = "EJECUTAR"
        Public Const C_TOOL_Listar As String = "LISTAR"
        Public Const C_TOOL_Cancelar As String = "CANCELAR"
        Public Const C_STR_TOOL_Ejecutar As String = "Ejecutar"
        Public Const C_STR_TOOL_Listar As String = "Listar"
        Public Const C_STR_TOOL_Cancelar As String = "Cancelar"
        Public Const C_STR_TOOL_Refrescar As String = "Refrescar"

        Public Const SC_ParamServ As String = "ip"
        Public Const SC_ParamPort As String = "port"
        Public Const SC_ParamUsers As String = "user"
        Public Const SC_ParamPass As String = "pass"
        Public Const SC_ParamBase As String = "db"

        Public Const CNF_Server As String = "localhost"
        Public Const CNF_Port As String = "3050"
        Public Const CNF_User As String = "SYSDBA"
        Public Const CNF_Pass As String = "masterkey"
        Public Const CNF_Base As String = ""

        ' The connections are the sections whose name starts with the prefix.
        Public Const C_Sec_MotoresBase As String = "CON"
        Public Const C_MotoresBase As String = "Seccion"
        Public Const C_strDescripcion As String = "Descripcion"

        Public Const CONSTtxtMigrar As String = "MIGRAR.LOG"
        Public Const CONSTtxtAsientos As String = "MIGRAR_ASIENTOS.LOG"
        Public Const CONSTtxtDetAsientos As String = "MIGRAR_DETASIENTOS.LOG"
        Public Const CONSTtxtMovContables As String = "MIGRAR_MOVCONTABLES.LOG"
        Public Const CONSTtxtDetMovcontables As String = "MIGRAR_DETMOVCONTABLES.LOG"
        Public Const CONSTtxtMovNoContables As String = "MIGRAR_MOVNOCONTABLES.LOG"
        Public Const CONSTtxtDetMovnoconart As String = "MIGRAR_DETMOVNOCONART.LOG"
        Public Const CONSTtxtLogs As String = "MIGRAR_LOGS.LOG"

    End Module

End Namespace

Partial Public Class FrmTransportes

    ''' <summary>
    ''' Opens the form named nombre through the main window: AbreForm takes a use-case code, and a
    ''' form's class name may be longer than a code (USECASE.CODIGO_ holds 10 characters), so the
    ''' code is the menu entry whose FORMUL_ names the form; the name itself when none does.
    ''' </summary>
    Private Sub AbrirFormulario(nombre As String)
        Ent.DB.ClearAllParameters()
        Ent.DB.AddParameter("formul", nombre.ToUpper())
        Dim codigo As String = NNString(Ent.DB.GetString("SELECT MIN(CODIGO_) FROM USECASE WHERE UPPER(FORMUL_) = " & Ent.DB.GP() & "formul"))
        frmMain.AbreForm(If(codigo = "", nombre, codigo))
    End Sub

#Region "Constantes"

    ''' <summary>The modes of the form (Estado).</summary>
    Private NotInheritable Class Constantes
        Public Const ConsultarModo As String = "Consultar"
        Public Const AgregarModo As String = "Agregar"
        Public Const ModificarModo As String = "Modificar"
    End Class

    Private Const ConsultarModo As String = Constantes.ConsultarModo

    ''' <summary>The permissions (use cases) the buttons check.</summary>
    Private NotInheritable Class PermisosWindows
        Public Const Modificacion As String = "TRANSPALTA"
        Public Const Borrar As String = "TRANSPMODI"
        Public Const Eliminacion As String = "TRANSPBAJA"
        Public Const Consultas As String = "TRANSPCONS"
    End Class

    ''' <summary>The kind of data a search column holds, as its Tipo extended property.</summary>
    Private NotInheritable Class TiposDeDatos
        Public Const Cadena As String = "Cadena"
        Public Const CadenaLaxa As String = "CadenaLaxa"
        Public Const Numeros As String = "Numeros"
    End Class

    ' The background jobs.
    Private Const AP_Consulta As String = "Consulta"
    Private Const AP_Grabar As String = "Grabar"
    Private Const AP_Modificar As String = "Modificar"
    Private Const AP_Borrar As String = "Borrar"

    ' Captions: Editar starts a new carrier, Borrar modifies the selected one.
    Private Const NOMBRE_FORM As String = "Transportes"
    Private Const CAPTION_FORM As String = "Transportes"
    Private Const BTOPCIONES_MODIFICAR As String = "Nuevo"
    Private Const BTOPCIONES_BORRAR As String = "Modificar"
    Private Const BTOPCIONES_ELIMINAR As String = "Eliminar"
    Private Const BTOPCIONES_PREVIEW As String = "Vista previa"
    Private Const BTGENERAL_GRABAR As String = "Grabar"
    Private Const BTGENERAL_CANCELAR As String = "Salir"
    Private Const BTGENERAL_CANCELAR_A As String = "Cancelar"
    Private Const ESPACIO As String = " "

    ' Messages.
    Private Const AREUSTED As String = "¿Elimina el transporte seleccionado?"
    Private Const MSG_FALTA_DATO As String = "Debe cargar al menos un vehículo"
    Private Const MSG_CONSULTA_SIN_DATOS As String = "No hay transportes cargados."
    Private Const MSG_GRABAR_OK As String = "El transporte se grabó correctamente."
    Private Const MSG_GRABAR_ERROR As String = "No se pudo grabar el transporte."
    Private Const MSG_MODIFICAR_OK As String = "El transporte se modificó correctamente."
    Private Const MSG_MODIFICAR_ERROR As String = "No se pudo modificar el transporte."
    Private Const MSG_BORRAR_OK As String = "El transporte se eliminó."
    Private Const MSG_BORRAR_ERROR As String = "No se pudo eliminar el transporte."

    ''' <summary>
    ''' The drivers of a carrier: the link table, with the names of the driver's columns that its
    ''' grid shows and the table its lookup searches.
    ''' </summary>
    Private Class CHOXTRA
        Inherits SylaVel.CHOXTRA
        Public Const NombreTabla As String = "CHOFERES"
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const NOMBRE_ As String = "NOMBRE_"
        Public Sub New(ENr As Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

    ''' <summary>The vehicles of a carrier: the link table, with the vehicle's columns and the table its lookup searches.</summary>
    Private Class VEHXTRA
        Inherits Global.VEHXTRA
        Public Const NombreTabla As String = "VEHICULOS"
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const PATCHA_ As String = "PATCHA_"
        Public Sub New(ENr As Entorno)
            MyBase.New(ENr)
        End Sub
    End Class

#End Region

End Class

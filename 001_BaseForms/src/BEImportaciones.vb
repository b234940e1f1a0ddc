Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports SylaVel

Imports Comunes.FuncionesComunes

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Microsoft.VisualBasic.FileIO


Namespace BaseForms
''' <summary>
''' Imports rows from delimited text files and Excel workbooks into database tables according to
''' stored import definitions, which are a header, ordered details naming a target table, and fields
''' mapping source columns, constants, formulas and formats to table columns. Preview, keyword
''' filtering and single-detail test methods read the same files without writing. Most methods share
''' state held in fields: the normalized header array, the current file row, the open workbook, the
''' pending statement batch and the counters.
''' </summary>
Public Class BEImportaciones

    ''' <summary>
    ''' Table that receives the current detail's values. ProcesarFilaArchivo swaps it whenever a
    ''' detail names a different table.
    ''' </summary>
    Private tablaAImportar As Tabla
    ''' <summary>
    ''' Holds one Tabla per distinct table name among the file's details, built in Importar. Each
    ''' one stores a reusable row in ExtendedProperties under DRIMPTABLE, and ProcesarFilaArchivo
    ''' fills that row again for every file row.
    ''' </summary>
    Private lsTablasAImportar As List(Of Tabla)
    ''' <summary>
    ''' Row being filled for the current detail. It is cleared to DBNull before each detail and
    ''' handed to ImportarRegistro or copied into the preview DataSet.
    ''' </summary>
    Private drAImportar As DataRow
    ''' <summary>
    ''' Cache behind DtDetallesImp. Replacing it through the setter is the only way to reload it
    ''' with a different filter.
    ''' </summary>
    Private dtDetImp_ As DataTable
    ''' <summary>
    ''' Cache behind DtCamposImp. Importar reuses it across calls while it has rows.
    ''' </summary>
    Private dtCamposImp_ As DataTable
    ''' <summary>
    ''' Scratch value shared by ObtenerPrimerValorFK, ProcesarFilaArchivo and
    ''' ObtenerResultadoFilaArchivo. Each field's result is passed back into ObtenerValorCampOrigen
    ''' as the starting value for the next field.
    ''' </summary>
    Private valCampOrigen As String
    ''' <summary>
    ''' Column position found for the field being resolved. -1 means no column matched, and it is
    ''' reset to -1 before and after each lookup.
    ''' </summary>
    Private indiceFila As Integer = -1
    ''' <summary>
    ''' Current file row, stored so evaluator callbacks and ObtenerFormulaSQL can read columns by
    ''' name or position.
    ''' </summary>
    Private arrFilaActual() As String
    ''' <summary>
    ''' Normalized header names (trimmed, E_guionbajo replaced, accents removed, upper case).
    ''' Lookups compare upper-cased field names against it. Together with pathArchivoAnterior it
    ''' also serves as the cache checked by ObtenerCabeceraArchivo.
    ''' </summary>
    Private arrFilaCabecera() As String
    ''' <summary>
    ''' Statements queued for the next batch. Each one is appended with DOBLEPTOCOMA, and
    ''' EjecutarBloque wraps them in bloque.
    ''' </summary>
    Private instrucBloque As String = E_vacio
    ''' <summary>
    ''' Format string that wraps the queued statements in one transaction, so a whole batch goes to
    ''' EN.Execute as a single text.
    ''' </summary>
    Private ReadOnly bloque As String = "BEGIN TRANSACTION;{0} COMMIT TRANSACTION;"
    ''' <summary>
    ''' Per-import cache of the first non-null value found for each foreign-key column, keyed by
    ''' CAMPDB_, so the lookup query runs once per column.
    ''' </summary>
    Private valoresFK As Dictionary(Of String, String)
    ''' <summary>
    ''' Field whose formula is being evaluated. Evaluator callbacks read it for foreign-key and
    ''' defined-value lookups. ObtenerValorCampOrigen clears it at the start of each field.
    ''' </summary>
    Private campoActual As CAMPOSIMP
    ''' <summary>
    ''' Scratch state for DarFormato: the operation name, the split format entries, the separator
    ''' and the parameter text and array. ObtenerFormatoCampoLista also writes arrStrAux.
    ''' </summary>
    Private operacionFormato As String
    Private arrFormato() As String
    Private separadorValores As Char
    Private strAux As String
    Private arrStrAux() As String
    ''' <summary>
    ''' Totals reported at the end of Importar. They survive between calls when continuarImp is True
    ''' and are reset by LimpiarContadores otherwise.
    ''' </summary>
    Private cantRegCreados As Integer = 0
    Private cantRegConError As Integer = 0
    Private cantRegActualizados As Integer = 0
    Private cantFilasProcesadas As Integer = 0
    Private cantRegCreadosOAct As Integer = 0
    ''' <summary>
    ''' Statements currently queued. EjecutarBloque runs the batch once this reaches 80 and when it
    ''' is forced at the end of a file.
    ''' </summary>
    Private cantFilasBloque As Integer = 0
    ''' <summary>
    ''' Queued inserts, updates and insert-or-updates. EjecutarBloque adds them to the totals only
    ''' after the batch succeeds.
    ''' </summary>
    Private cantInsertBloque As Integer = 0
    Private cantUpdateBloque As Integer = 0
    Private cantInsertUpdateBloque As Integer = 0

    ''' <summary>
    ''' Not assigned anywhere in the class, so it keeps its default False and ImportarRegistro calls
    ''' Modificar without consulting hayCambios.
    ''' </summary>
    Private ReadOnly validarCambios As Boolean
    ''' <summary>
    ''' Outcome of the last ImportarRegistro or EjecutarBloque call.
    ''' </summary>
    Private resultPorReg As Boolean
    ''' <summary>
    ''' Set only on the non-batched path of ImportarRegistro to decide which total to increment.
    ''' </summary>
    Private opRealizada As OperRealizada
    ''' <summary>
    ''' Reset for each file row. UPDATE actions set it after queuing an insert, so later
    ''' UPDATEXTABLA details for that row are queued even though YaExiste cannot yet see the pending
    ''' record.
    ''' </summary>
    Private InsertaFila As Boolean = False

    ''' <summary>
    ''' ReadOnly and initialized True, so ImportarRegistro and the file loops take the batched path.
    ''' </summary>
    Private ReadOnly porBloque As Boolean = True
    ''' <summary>
    ''' Set True by ImportarCSV or ImportarExcel only when the whole loop and the final flush finish
    ''' without an exception. Importar returns it.
    ''' </summary>
    Private ImportOK As Boolean = False

    ''' <summary>
    ''' Set when the field's CAMPO_ contains PLUSSTR. ObtenerValorColFilaActual then appends
    ''' E_espacio to every column value it returns.
    ''' </summary>
    Private agregoSeparador As Boolean = False
    ''' <summary>
    ''' In preview mode rows go into dsPruebaImportacion instead of the database, progress is not
    ''' reported, and the loop stops after cantFilasPrueba processed rows.
    ''' </summary>
    Private pruebaImportacion As Boolean = False
    Private cantFilasPrueba As Integer = 0

    ''' <summary>
    ''' Path whose header is held in arrFilaCabecera. It is set only after a header is read without
    ''' error.
    ''' </summary>
    Private pathArchivoAnterior As String = E_vacio

    ''' <summary>
    ''' Percentage passed to EN.Worker.ReportProgress. The Double quotient is converted to Integer
    ''' and raised to 1 when it rounds to 0.
    ''' </summary>
    Private progreso As Integer

    ''' <summary>
    ''' Open XLSX package. AbrirDocumentoExcel disposes the previous one before opening another, and
    ''' ObtenerValorCeldaExcel uses it to resolve shared strings.
    ''' </summary>
    Private doc As SpreadsheetDocument = Nothing

    ''' <summary>
    ''' Rows of the first worksheet of the open XLSX, read lazily. Each reading method empties it
    ''' first, so the reload check that follows always finds it empty.
    ''' </summary>
    Private rowsExcel As IEnumerable(Of Row)
    ''' <summary>
    ''' Workbook and first worksheet for the XLS format. Reading methods reset them before loading
    ''' the file.
    ''' </summary>
    Private bookXLS As New ExcelLibrary.SpreadSheet.Workbook
    Private sheetXLS As ExcelLibrary.SpreadSheet.Worksheet

    ''' <summary>
    ''' Formula evaluator. Its GetVariable event is answered by EvaRet_GetVariable while
    ''' EvaluarFormula runs.
    ''' </summary>
    Private WithEvents EvaRet As New Comunes.Evaluator


    ''' <summary>
    ''' Number of rows counted as processed when the last CSV or Excel import failed on a message
    ''' containing FORMATOSTRINGEXCEPTERR. A later run processes only rows whose running count is
    ''' greater than it.
    ''' </summary>
    Public nroFilaError As Integer = 0
    Public dsPruebaImportacion As DataSet   'DataSet con los datos previsualizados al importar

    ''' <summary>
    ''' Table with a CAMPFORMAT column, read by ObtenerValoresDefinidos when a formula asks for
    ''' defined values.
    ''' </summary>
    Public dtCamposADef As DataTable
    ''' <summary>
    ''' One field table per detail, tagged in ExtendedProperties with the detail's running index
    ''' under EXTPROPORDEN. GrabarImportacion matches on that index.
    ''' </summary>
    Public lsDtCampos As New List(Of DataTable)
    ''' <summary>
    ''' Replacement tables with HASTA and DESDE columns, each tagged under EXTPROPINDEXESDT with a
    ''' (detail index, field index) pair.
    ''' </summary>
    Public lsDtAReemplazar As New List(Of DataTable)
    Public EN As SylaVel.Entorno

    ''' <summary>
    ''' Outcome used by the non-batched path of ImportarRegistro to choose which total to increment.
    ''' </summary>
    Private Enum OperRealizada
        NINGUNA
        INSERT
        UPDATE
        UPDATE_INSERT
    End Enum

    ''' <summary>
    ''' Lazily queries the details. numero only shapes the first query; once the cache is filled,
    ''' the cached table is returned whatever numero is passed, until the setter replaces it.
    ''' </summary>
    Public Property DtDetallesImp(Optional numero As Integer = -1) As DataTable
        Get
            If dtDetImp_ Is Nothing Then
                Dim sql As String = QUERYDETALLESIMPALL
                If numero = -1 Then
                    sql &= QUERYDETALLESIMPOR
                Else
                    ' The number is concatenated straight into the SQL text.
                    sql &= QUERYDETALLESIMPWHERE & numero
                End If
                dtDetImp_ = EN.Query(sql)
            End If
            Return dtDetImp_
        End Get
        Set(value As DataTable)
            dtDetImp_ = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily queries all fields with QUERYCAMPOSIMPOR. Importar swaps in the fields of a single
    ''' import when the cache is empty.
    ''' </summary>
    Public Property DtCamposImp As DataTable
        Get
            If dtCamposImp_ Is Nothing Then
                Dim sql As String = QUERYCAMPOSIMPOR
                dtCamposImp_ = EN.Query(sql)
            End If
            Return dtCamposImp_
        End Get
        Set(value As DataTable)
            dtCamposImp_ = value
        End Set
    End Property



    ''' <summary>
    ''' Stores the Entorno that every query, transaction and progress report in the class goes
    ''' through.
    ''' </summary>
    Public Sub New(val As Entorno)
        EN = val
    End Sub

    ''' <summary>
    ''' Devuelve un datatable con todas las importaciones guardadas en la base de datos.
    ''' </summary>
    ''' <returns></returns>
    Public Function ConsultarImportaciones() As DataTable
        ' The query functions below share one pattern: build SQL from constants plus an integer,
        ' pass it to EN.Query, and rethrow any failure wrapped with a formatted message, keeping
        ' the original as the inner exception.
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYIMPORTAOR
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_IMPOR, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Consulta los detalles que tiene una Importación.
    ''' </summary>
    ''' <param name="nroImp">Número de Importación</param>
    ''' <returns></returns>
    Public Function ConsultarDetallesImportacion(nroImp As Integer) As DataTable
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYDETALLESIMPALL & QUERYDETALLESIMPWHERE & nroImp
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_DET_IMP, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Consulta los detalles de una Importación que corresponden a un archivo.
    ''' </summary>
    ''' <param name="nroImportacion">Número de Importación</param>
    ''' <param name="nroArchivo">Número de Archivo</param>
    ''' <returns></returns>
    Public Function ConsultarDetallesArchivo(nroImportacion As Integer, nroArchivo As Integer) As DataTable
        Dim resp As DataTable
        Try
            ' Combines the import number and the file number, so only details reading this file
            ' are returned, in the order set by QUERYDETARCHIVOORDER.
            Dim sql As String = QUERYDETARCHIVOWHERE & nroImportacion & ANDNUMARCHIVO & nroArchivo & QUERYDETARCHIVOORDER
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_DET_IMP, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Consulta los archivos relacionados con una Importación.
    ''' </summary>
    ''' <param name="nroImp">Número de Importación</param>
    ''' <returns></returns>
    Public Function ConsultarArchivosImp(nroImp As Integer) As DataTable
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYARCHIVOSIMPWHERE & nroImp & QUERYARCHIVOSIMPEND
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_ARCH_IMP, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Consulta los archivos guardados para importar.
    ''' </summary>
    ''' <returns></returns>
    Public Function ConsultarArchivos() As DataTable
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYARCHIVOSALL
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_ARC_IMP, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Consulta los Sheets de un Libro o las Tablas de un DataSet.
    ''' </summary>
    ''' <param name="nroArchivo"></param>
    ''' <returns></returns>
    Public Function ConsultarArchivoDetalle(nroArchivo As Integer) As DataTable
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYRELARCDET & nroArchivo
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CAR_ARC, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Obtiene los campos de un detalle de importación.
    ''' </summary>
    ''' <param name="nroDetalle"></param>
    ''' <returns></returns>
    Public Function ConsultarCamposDetalle(nroDetalle As Integer) As DataTable
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYCAMPOSHEAD & nroDetalle
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_CAM_DET, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Consulta todos los campos que pertenecen a los detalles de una Importación determinada.
    ''' </summary>
    ''' <param name="nroImp"></param>
    ''' <returns></returns>
    Public Function ConsultarCamposImportacion(nroImp As Integer) As DataTable
        Dim resp As DataTable
        Try
            Dim sql As String = QUERYCAMPOSHEADDETIMPWHERE & nroImp & QUERYCAMPOSHEADORDER
            resp = EN.Query(sql)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CON_CAM_IMP, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Guarda los cambios ocurridos a la grilla de archivos para importar.
    ''' </summary>
    ''' <param name="dtArchivos"></param>
    ''' <param name="listaArchiBorrados"></param>
    ''' <param name="Strerr"></param>
    ''' <returns></returns>
    Public Function GuardarCambiosGrillaArchivos(dtArchivos As DataTable, listaArchiBorrados As List(Of DataRow), ByRef Strerr As String) As Boolean
        ' Returns False with Strerr set at the first row that fails, and False with Strerr
        ' untouched when dtArchivos is Nothing. Exceptions thrown by the entity are rewrapped with
        ' ERR_ACT_ARCH.
        Dim resultado As Boolean = False
        Dim archiImp As New ARCHIVOSIMP(EN)
        Dim msgError As String = E_vacio
        Try
            If dtArchivos IsNot Nothing Then
                ' Accepting changes resets every row state, so the loop chooses between update and
                ' insert from Validar and not from the grid's row states.
                dtArchivos.AcceptChanges()

                For Each r As DataRow In dtArchivos.Rows
                    ' A single ARCHIVOSIMP instance is reused for every row. NUMERO_ is set before
                    ' Validar so the check sees the row's number, and the remaining properties are
                    ' assigned after it.
                    archiImp.NUMERO_ = NNInt32(r(CAMPNUMERO))
                    Dim operacion As Boolean = archiImp.Validar
                    archiImp.NOMBRE_ = NNString(r(CAMPNOMBRE))
                    archiImp.TIPO_ = NNString(r(CAMPTIPO))
                    archiImp.PATH_ = NNString(r(CAMPPATH))
                    archiImp.CONCAB_ = NNInt16(r(CAMPCONCAB))
                    archiImp.FILACAB_ = NNInt16(r(CAMPFILACAB))
                    archiImp.FILACOM_ = NNInt16(r(CAMPFILACOM))
                    If operacion Then
                        If archiImp.Modificar(E_vacio, msgError) Then
                            Continue For
                        Else
                            Strerr = ERR_ACTU_ARCH & msgError
                            Return False
                        End If
                    Else
                        If Not archiImp.Agregar(False, msgError) Then
                            Strerr = ERR_ALTA_ARCH & msgError
                            Return False
                        End If
                    End If
                Next

                ' Deletions run only after every edited row has been saved. Each deleted row is
                ' identified only by its CAMPNUMERO.
                If Not listaArchiBorrados Is Nothing AndAlso listaArchiBorrados.Count > 0 Then
                    'Asigno el numero a eliminar
                    For Each r As DataRow In listaArchiBorrados
                        archiImp.NUMERO_ = NNInt32(r(CAMPNUMERO))
                        'valido que la eliminación fuera exitosa
                        If Not archiImp.Eliminar(E_vacio, False, msgError) Then
                            Strerr = ERR_BORR_ARCH & msgError
                            Return False
                        End If
                    Next
                End If
                ' True is reached only when dtArchivos is not Nothing and every save and deletion
                ' has succeeded.
                resultado = True
            End If
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_ACT_ARCH, ex.Message), ex)
        End Try

        Return resultado
    End Function

    Public Sub GuardarUltFecImportado(importacion As IMPORTACIONES)
        Try
            ' The timestamp is written only when Validar returns True for the given import.
            If importacion.Validar() Then
                importacion.ULTIMP_ = Date.Now
                importacion.Modificar()
            End If
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_GUAR_ULT_IMP, ex.Message), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves formula variables: ATTRCAMPO yields the empty constant, ATTRFECACT today's short
    ''' date, ATTRPRIMERIDTAB a sample foreign-key value, ATTRCAMPOSDEFINIDOS and ATTRCAMPOSDEF the
    ''' defined format. Any other name is read as a column of the current row.
    ''' </summary>
    Private Sub EvaRet_GetVariable(ByVal name As String, ByRef value As Object) Handles EvaRet.GetVariable
        Try
            Select Case name
                Case ATTRCAMPO
                    value = E_vacio
                Case ATTRFECACT
                    value = DateTime.Today.ToShortDateString()
                Case ATTRPRIMERIDTAB
                    value = ObtenerPrimerValorFK()
                Case ATTRCAMPOSDEFINIDOS, ATTRCAMPOSDEF
                    value = ObtenerValoresDefinidos()
                Case Else
                    value = ObtenerValorColFilaActual(name)
            End Select
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_EVA_RET_EV, ex.Message), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a non-null value from the table referenced by campoActual's foreign key. The
    ''' relation's Key is used as the table and its Value as the column. Results are cached per
    ''' CAMPDB_ in valoresFK, and the empty constant comes back when no field or table is current.
    ''' </summary>
    Private Function ObtenerPrimerValorFK() As String
        valCampOrigen = E_vacio
        strAux = E_vacio
        If Not campoActual Is Nothing AndAlso Not tablaAImportar Is Nothing Then
            If valoresFK Is Nothing Then valoresFK = New Dictionary(Of String, String)
            If valoresFK.ContainsKey(campoActual.CAMPDB_) Then
                valCampOrigen = valoresFK(campoActual.CAMPDB_)
            Else
                Dim relFK As KeyValuePair(Of String, String) = tablaAImportar.ObtenerRelacionesFK(campoActual.CAMPDB_)
                Dim strSQL As String
                Try
                    ' Builds SELECT TOP 1 col FROM table WHERE col IS NOT NULL from the relation
                    ' pair. Any failure is rethrown naming table.column.
                    strSQL = "SELECT TOP 1 " & relFK.Value & " FROM " & relFK.Key & " WHERE " & relFK.Value & " IS NOT NULL"
                    valCampOrigen = NNString(EN.Query(strSQL)(0)(0))
                    valoresFK.Add(campoActual.CAMPDB_, valCampOrigen)
                Catch ex As Exception
                    Throw New Exception(ERR_GET_PRI_FK & relFK.Key & "." & relFK.Value & ".", ex)
                End Try
            End If
        End If

        Return valCampOrigen
    End Function

    ''' <summary>
    ''' Numeric names are 1-based positions, so "3" reads arrFilaActual(2). Other names are
    ''' upper-cased, stripped of BRACKET_OPEN and located in the header. A name absent from the
    ''' header gives index -1, and the array access then throws, which is rewrapped with
    ''' ERR_OBT_VAL_COL.
    ''' </summary>
    Private Function ObtenerValorColFilaActual(nombreCol As Object) As String
        Dim resultado As String = E_vacio
        Try
            If Not arrFilaActual Is Nothing Then
                nombreCol = nombreCol.ToString().ToUpper().Replace(BRACKET_OPEN, E_vacio)
                If IsNumeric(nombreCol) AndAlso NNInt32(nombreCol) > 0 Then
                    resultado = arrFilaActual(NNInt32(nombreCol) - 1)
                Else
                    If Not arrFilaCabecera Is Nothing Then
                        indiceFila = Array.IndexOf(arrFilaCabecera, nombreCol)
                        resultado = NNString(arrFilaActual(indiceFila))
                    End If
                End If
            End If

            ' Resets the shared index so a later lookup does not reuse this position.
            indiceFila = -1
            If agregoSeparador Then resultado += E_espacio
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_VAL_COL, ex.Message), ex)
        End Try
        Return resultado
    End Function

    ''' <summary>
    ''' Devuelve un DataTable con las primeras filas del archivo a importar.
    ''' </summary>
    ''' <param name="archivoAImp"></param>
    ''' <param name="cantFilas"></param>
    ''' <returns></returns>
    Public Function PrevisualizarArchivo(archivoAImp As ARCHIVOSIMP, Optional cantFilas As Integer = 20) As DataTable
        ' Reads up to cantFilas rows, then names the columns from the header array the readers
        ' load as a side effect, or as TABLE1, TABLE2 and so on without a header. Columns with no
        ' non-empty value are dropped. A missing file gives an empty table.
        Dim resultado As New List(Of String())
        Dim tablaResp As New DataTable
        Dim tieneCabecera As Boolean = NNBoolean(archivoAImp.CONCAB_)

        Try
            If Not File.Exists(archivoAImp.PATH_) Then Return tablaResp
            'Obtengo las filas a previsualizar
            Select Case archivoAImp.TIPO_
                Case IMPCSV, IMPTXT
                    resultado = PrevisualizarArchivoCSV(archivoAImp, tieneCabecera, archivoAImp.FILACAB_, archivoAImp.FILACOM_, cantFilas)
                Case IMPEXCEL
                    resultado = PrevisualizarArchivoExcel(archivoAImp, tieneCabecera, archivoAImp.FILACAB_, archivoAImp.FILACOM_, cantFilas)
            End Select
            'Creo el DataTable a retornar
            If resultado.Count > 0 Then
                For i As Integer = 0 To resultado(0).Length - 1
                    If tieneCabecera Then
                        tablaResp.Columns.Add(New DataColumn(arrFilaCabecera(i), GetType(String)))
                    Else
                        tablaResp.Columns.Add(New DataColumn(TABLE & (i + 1), GetType(String)))
                    End If
                Next

                For Each s() As String In resultado
                    Dim dr As DataRow = tablaResp.NewRow()
                    dr.ItemArray = s
                    tablaResp.Rows.Add(dr)
                Next

                'Recorro las columnas para eliminar las vacías.
                Dim aux As DataTable = tablaResp.Copy()
                For Each c As DataColumn In tablaResp.Columns
                    Dim bln As Boolean = False
                    For Each r As DataRow In tablaResp.Rows
                        If Not String.IsNullOrEmpty(NNString(r(c.ColumnName))) Then
                            bln = True : Exit For
                        End If
                    Next
                    If Not bln Then aux.Columns.Remove(c.ColumnName)
                Next
                tablaResp = aux
            End If
        Catch ex As Exception
            Throw New Exception(ERR_PRE_ARC, ex)
        End Try
        Return tablaResp
    End Function

    Private Function PrevisualizarArchivoCSV(archivo As ARCHIVOSIMP, tieneCabecera As Boolean, filaCab As Integer, filaCom As Integer, Optional cantFilas As Integer = 20) As List(Of String())
        Dim resultado As New List(Of String())
        Dim filasLeidas As Integer = 0
        Dim indiceFila As Integer = 0

        Try
            'Cargo la fila de cabecera
            Dim rowsArchivo() As String = File.ReadAllLines(archivo.PATH_, System.Text.Encoding.GetEncoding(1252))
            Dim rowsLen As Integer = rowsArchivo.Length

            If tieneCabecera Then
                'Cargo el array con los campos ya que puede ser que la cabecera no este en la primera fila
                arrFilaCabecera = ObtenerCabeceraArchivo(archivo)
                If filaCab <> 0 Then
                    indiceFila = filaCab
                Else
                    indiceFila = 1
                End If
            Else
                arrFilaCabecera = Nothing
            End If

            'Obtengo el indice donde comienza el detalle 
            If filaCom <> 0 Then indiceFila = filaCom - 1

            For Each r As String In rowsArchivo
                If indiceFila <> 0 Then
                    indiceFila -= 1
                    Continue For
                Else
                    filasLeidas += 1
                    resultado.Add(r.Split(CharPVC))

                    ' The counter is compared after it is incremented, so cantFilas 0 or less
                    ' never matches and every remaining line is returned.
                    If filasLeidas = cantFilas Then Exit For
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ERR_PREV_CSV, ex)
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Rows to skip are counted from index 0: 1 with a header and filaCab 0, filaCab when it is
    ''' set, and filaCom when it is set, which overrides both. For example, filaCom 5 skips row
    ''' indexes 0 to 4 and starts at index 5.
    ''' </summary>
    Private Function PrevisualizarArchivoExcel(archivo As ARCHIVOSIMP, tieneCabecera As Boolean, filaCab As Integer, filaCom As Integer, Optional cantFilas As Integer = 20) As List(Of String())
        rowsExcel = Enumerable.Empty(Of Row)
        bookXLS = New ExcelLibrary.SpreadSheet.Workbook
        sheetXLS = Nothing

        Dim filasLeidas As Integer = 0
        Dim resultado As New List(Of String())
        Dim tablaDetalle As New DETIMPORTACIONES(EN)
        Dim dtCampos As New CAMPOSIMP(EN)
        Dim indiceOrigen As Integer = 0
        Dim indiceCabecera As Integer = 0
        Dim cantFilasXLS As Integer = 0
        Dim cantColumnasXLS As Integer = 0

        Dim rowsAux As IEnumerable(Of Row) = Nothing
        Try

            If tieneCabecera Then
                'Cargo el array con los campos cabecera ya que puede ser que la cabecera no este en la primera fila
                arrFilaCabecera = ObtenerCabeceraArchivo(archivo)
                If filaCab <> 0 Then
                    indiceCabecera = filaCab
                Else
                    indiceCabecera = 1
                End If
            Else
                arrFilaCabecera = Nothing
            End If

            Dim extension As String = Path.GetExtension(archivo.PATH_).Replace(PUNTO, E_vacio).ToUpper()
            Select Case extension
                Case IMPXLS
                    'Verifico si el sheet ya esta cargado
                    If sheetXLS Is Nothing Then
                        bookXLS = ExcelLibrary.SpreadSheet.Workbook.Load(archivo.PATH_)
                        'obtengo el primer sheet
                        sheetXLS = bookXLS.Worksheets(0)
                    End If

                    ' For XLS the column count is LastColIndex + 1, the same for every row. For
                    ' XLSX it is the number of cell elements in the first row, and cells are then
                    ' read by position within each row.
                    cantFilasXLS = sheetXLS.Cells.Rows.Count
                    cantColumnasXLS = sheetXLS.Cells.LastColIndex + 1
                Case IMPXLSX
                    'Verifico si las filas ya fueron cargadas o es la primer importación del archivo
                    If Enumerable.Count(rowsExcel) = 0 Then
                        AbrirDocumentoExcel(archivo.PATH_)
                        rowsAux = ObtenerFilasExcel(doc)
                        rowsExcel = rowsAux
                    Else
                        rowsAux = rowsExcel
                    End If

                    cantFilasXLS = Enumerable.Count(rowsAux)
                    cantColumnasXLS = Enumerable.Count(rowsAux(0).Descendants(Of Cell)())
            End Select

            'Obtengo el indice donde comienza el detalle
            indiceOrigen = indiceCabecera
            If filaCom <> 0 Then indiceOrigen = filaCom

            ' The loop stops after cantFilas rows. As with the CSV reader, a cantFilas of 0 or
            ' less reads every row.
            For nroFila As Integer = 0 To cantFilasXLS - 1
                If indiceOrigen <> 0 Then
                    indiceOrigen -= 1
                    Continue For
                Else
                    ''recorro las columnas
                    Dim lsFilaActual As New List(Of String)
                    For indexCol As Integer = 0 To cantColumnasXLS - 1
                        'Primer parametro el numero de fila y el segundo la columna a recorrer
                        Select Case extension
                            Case IMPXLS
                                lsFilaActual.Add(sheetXLS.Cells.Rows(nroFila).GetCell(indexCol).StringValue)
                            Case IMPXLSX
                                lsFilaActual.Add(ObtenerValorCeldaExcel(rowsAux(nroFila).Descendants(Of Cell)(indexCol)))
                        End Select
                    Next
                    resultado.Add(lsFilaActual.ToArray)
                    filasLeidas += 1

                    If filasLeidas = cantFilas Then Exit For
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ERR_PRE_ARC, ex)
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Returns one pair per header column: name and name when the file has a header, or "1"..."n"
    ''' and TABLE1...TABLEn when it has none. The header row is still read in the second case to
    ''' learn the column count. An unknown number or an empty path gives an empty list.
    ''' </summary>
    Public Function ObtenerCamposArchivo(numeroArchivo As Integer) As List(Of KeyValuePair(Of String, String))
        Dim resultado As New List(Of KeyValuePair(Of String, String))
        Try
            Dim archivoAImp As New ARCHIVOSIMP(EN) With {.NUMERO_ = numeroArchivo}
            If archivoAImp.Validar Then
                If Not String.IsNullOrEmpty(archivoAImp.PATH_) Then
                    Dim tieneCabecera As Boolean = NNBoolean(archivoAImp.CONCAB_)
                    'Obtengo el array con los campos cabecera
                    arrFilaCabecera = ObtenerCabeceraArchivo(archivoAImp)
                    For i As Integer = 0 To arrFilaCabecera.Length - 1
                        If tieneCabecera Then
                            resultado.Add(New KeyValuePair(Of String, String)(arrFilaCabecera(i), arrFilaCabecera(i)))
                        Else
                            resultado.Add(New KeyValuePair(Of String, String)((i + 1).ToString(), TABLE & (i + 1)))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Devuelve las filas encontradas en el archivo segun el filtro ingresado.
    ''' </summary>
    ''' <param name="archivoAImp"></param>
    ''' <param name="filtro"></param>
    ''' <returns></returns>
    Public Function FiltrarArchivo(archivoAImp As ARCHIVOSIMP, filtro As String) As DataTable
        ' Without a header, columns are named TABLE followed by a 0-based index, unlike
        ' PrevisualizarArchivo which starts at 1. Empty columns are kept here.
        Dim resultado As New List(Of String())
        Dim tablaResp As New DataTable
        Dim tieneCabecera As Boolean = NNBoolean(archivoAImp.CONCAB_)

        Try
            'Obtengo las filas a mostrar
            Select Case archivoAImp.TIPO_
                Case IMPCSV, IMPTXT
                    resultado = FiltrarArchivoCSV(archivoAImp.PATH_, tieneCabecera, filtro, archivoAImp.FILACAB_, archivoAImp.FILACOM_)
                Case IMPEXCEL
                    resultado = FiltrarArchivoExcel(archivoAImp, tieneCabecera, filtro, archivoAImp.FILACAB_, archivoAImp.FILACOM_)
            End Select
            'Creo el DataTable a retornar
            If resultado.Count > 0 Then
                For i As Integer = 0 To resultado(0).Length - 1
                    If tieneCabecera Then
                        tablaResp.Columns.Add(New DataColumn(arrFilaCabecera(i), GetType(String)))
                    Else
                        tablaResp.Columns.Add(New DataColumn(TABLE & i, GetType(String)))
                    End If
                Next

                For Each s() As String In resultado
                    Dim dr As DataRow = tablaResp.NewRow()
                    dr.ItemArray = s
                    tablaResp.Rows.Add(dr)
                Next
            End If
        Catch ex As Exception
            Throw New Exception(ERR_FIL_ARC, ex)
        End Try

        Return tablaResp
    End Function

    ''' <summary>
    ''' Saves the header, then each detail with its fields, then deletes removed details and fields,
    ''' all inside a single transaction. It returns OKKEY, or the exception message after a
    ''' rollback. When the connection is already open no new transaction is started, but
    ''' FinTransaccion or RollbackTransaccion is still called at the end.
    ''' </summary>
    Public Function GrabarImportacion(nombre As String, descri As String, scriptFinal As String, lsDetBorrados As List(Of DataRow), lsCampBorrados As List(Of DataRow), Optional nroImp As Integer = -1) As String
        Dim strResp As String = E_vacio
        Dim msgError As String = E_vacio
        Dim tieneTransaccion As Boolean

        Try
            'verifico si ya tengo una transacción creada
            tieneTransaccion = EN.con.State = ConnectionState.Open
            If Not tieneTransaccion Then EN.InicioTransaccion()

            'Verifico si existe la importación
            Dim imp As New IMPORTACIONES(EN)
            If nroImp <> -1 Then imp.NUMERO_ = nroImp
            Dim boolOp As Boolean = imp.Validar
            imp.NOMBRE_ = nombre
            imp.DESCRI_ = descri
            imp.SQLFIN_ = scriptFinal
            ' Validar, called after NUMERO_ is set (or left unset for a new import), chooses
            ' between Modificar and Agregar. Failures become exceptions so the catch rolls
            ' everything back.
            If boolOp Then
                If Not imp.Modificar(E_vacio, msgError) Then Throw New Exception(ERR_ACT_IMP & msgError)
            Else
                If Not imp.Agregar(False, msgError) Then Throw New Exception(ERR_GUAR_IMP & msgError)
            End If

            'Guardo los detalles y sus respectivos campos
            DtDetallesImp().AcceptChanges()
            For Each rDetalle As DataRow In DtDetallesImp().Rows
                Dim nroTabla As Integer = -1
                Dim detalleImportacion As New DETIMPORTACIONES(EN) With {.NUMERO_ = NNInt32(rDetalle(CAMPNUMERO))}
                Dim boolOpDet As Boolean = detalleImportacion.Validar
                ' Each detail gets the number imp holds after it has been saved.
                detalleImportacion.NUMIMP_ = imp.NUMERO_
                detalleImportacion.NUMARC_ = NNInt32(rDetalle(CAMPNUARC))
                detalleImportacion.TABLA_ = NNString(rDetalle(CAMPTABLA))
                detalleImportacion.ACCION_ = NNString(rDetalle(CAMPACCION))
                detalleImportacion.ORDEN_ = NNInt32(rDetalle(CAMPORDEN))
                If boolOpDet Then
                    If Not detalleImportacion.Modificar(E_vacio, msgError) Then Throw New Exception(ERR_ACT_DET & msgError)
                Else
                    If Not detalleImportacion.Agregar(False, msgError) Then Throw New Exception(ERR_GUAR_DET & msgError)
                End If

                'Inicio carga de los campos que corresponden al detalle
                nroTabla = NNInt32(rDetalle(EXTPROPORDEN))
                Dim dtcmpos As DataTable = lsDtCampos.Find(Function(t As DataTable) NNInt32(t.ExtendedProperties(EXTPROPORDEN)) = nroTabla)

                If dtcmpos Is Nothing Then Continue For
                dtcmpos.AcceptChanges()
                For Each rCampImp As DataRow In dtcmpos.Rows
                    ' CAMPCFILA is the field's position within its detail. Together with nroTabla
                    ' it selects the replacement table that ObtenerFormatoAGrabar merges into the
                    ' stored format.
                    Dim nroFila As Integer = NNInt32(rCampImp(CAMPCFILA))
                    Dim campoImportacion As New CAMPOSIMP(EN)
                    campoImportacion.SetProperty(rCampImp)
                    'Armo el formato que debe grabarse en la base
                    Dim frmt As String = ObtenerFormatoAGrabar(campoImportacion, nroTabla, nroFila)
                    campoImportacion.NUMERO_ = NNInt32(rCampImp(CAMPNUMERO))
                    Dim booloOpCamp As Boolean = campoImportacion.Validar
                    campoImportacion.DETIMP_ = detalleImportacion.NUMERO_
                    campoImportacion.CAMPO_ = NNString(rCampImp(CAMPCAMPO))
                    campoImportacion.CAMPDB_ = NNString(rCampImp(CAMPNOMBDB)).Trim()
                    campoImportacion.TIPDAT_ = NNString(rCampImp(CAMPTIPDAT))
                    campoImportacion.FORMUL_ = NNString(rCampImp(CAMPCFORMUL))
                    campoImportacion.FORMAT_ = frmt
                    campoImportacion.ESPK_ = NNInt16(rCampImp(CAMPESPK))
                    campoImportacion.ESCONS_ = NNInt16(rCampImp(CAMPESCONS))
                    If booloOpCamp Then
                        If Not campoImportacion.Modificar(E_vacio, msgError) Then Throw New Exception(ERR_ACT_CA_IMP & msgError)
                    Else
                        If Not campoImportacion.Agregar(False, msgError) Then Throw New Exception(ERR_GUAR_A_CAM & msgError)
                    End If
                Next
            Next

            'Elimino los detalles borrados
            If Not lsDetBorrados Is Nothing AndAlso lsDetBorrados.Count > 0 Then
                For Each r As DataRow In lsDetBorrados
                    Dim detimp As New DETIMPORTACIONES(EN)
                    Dim campimp As New CAMPOSIMP(EN)
                    detimp.NUMERO_ = NNInt32(r(CAMPNUMERO))
                    ' Fields of a removed detail are deleted by a WHERE clause before the detail
                    ' itself.
                    campimp.Eliminar(DELETE_CAMPOSIMPORT_DETIM & detimp.NUMERO_)
                    If Not detimp.Eliminar(E_vacio, False, msgError) Then Throw New Exception(ERR_ELIM_DET_IM & msgError)
                Next
            End If

            'Elimino campos borrados
            If Not lsCampBorrados Is Nothing AndAlso lsCampBorrados.Count > 0 Then
                For Each r As DataRow In lsCampBorrados
                    Dim campimp As New CAMPOSIMP(EN) With {.NUMERO_ = NNInt32(r(CAMPNUMERO))}
                    If Not campimp.Eliminar(E_vacio, False, msgError) Then Throw New Exception(ERR_ELIM_CAM & msgError)
                Next
            End If

            EN.FinTransaccion()

            strResp = OKKEY
        Catch ex As Exception
            EN.RollbackTransaccion()
            strResp = ex.Message
        End Try

        Return strResp
    End Function

    ''' <summary>
    ''' Deletes children first: fields of every detail, then the details, then the import, inside a
    ''' transaction. A failure rolls back and rethrows, and True is returned only after
    ''' FinTransaccion.
    ''' </summary>
    Public Function EliminarImportacion(nroImportacion As Integer) As Boolean
        Dim resultado As Boolean = False

        Try
            EN.InicioTransaccion()

            Dim imp As New IMPORTACIONES(EN) With {.NUMERO_ = nroImportacion}
            ' The result of Validar is not checked. Only NUMERO_ is used for the deletions.
            imp.Validar()
            Dim det As New DETIMPORTACIONES(EN)
            Dim dtTabla As New DataTable
            det.Consultar(dtTabla, WHERENUMIMP & nroImportacion)
            'Elimino todos los campos
            For Each filaDet As DataRow In dtTabla.Rows
                Dim campo As New CAMPOSIMP(EN)
                campo.Eliminar(DELETE_CAMPOSIMPORT_DETIM & NNString(filaDet(CAMPNUMERO)))
            Next
            'Elimino los detalles
            det.Eliminar(WHERENUMIMP & nroImportacion)
            'Elimino la importacion
            imp.Eliminar()

            resultado = True
            EN.FinTransaccion()
        Catch ex As Exception
            EN.RollbackTransaccion()
            Throw ex
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Rebuilds the editing state for an import. Each detail row gets its file name and a running
    ''' EXTPROPORDEN index. Each non-empty field table is tagged with that index and its rows
    ''' numbered in CAMPCFILA. Each field with a FORMAT_ gets a HASTA/DESDE table keyed by (detail
    ''' index, field index), so detail 2, field 4 is stored under the pair (2, 4) and
    ''' ObtenerDtReemplazoDeCampo(2, 4) finds it.
    ''' </summary>
    Public Sub CargarDatosImportacion(nroImp As Integer)
        DtDetallesImp() = New DataTable
        lsDtCampos = New List(Of DataTable)
        lsDtAReemplazar = New List(Of DataTable)
        Dim idxDetalle As Integer = 0
        Dim idxCampo As Integer = 0

        Try
            'Cargo los datos de los detalles que tiene la importación
            DtDetallesImp() = ConsultarDetallesImportacion(nroImp)

            'Cargo los datos de los campos que tiene cada detalle
            Dim det As DETIMPORTACIONES
            Dim campImp As CAMPOSIMP
            For Each detReg As DataRow In DtDetallesImp().Rows
                det = New DETIMPORTACIONES(EN)
                'Cargo las propiedades correspondientes de la tabla
                det.SetProperty(detReg)

                'Ingreso el dato del archivo
                Dim archivoImp As New ARCHIVOSIMP(EN) With {.NUMERO_ = NNInt32(detReg(CAMPNUARC))}
                archivoImp.Validar()
                ' Writes the file name into the detail row for display. The column must already
                ' exist in the queried table.
                detReg(CAMPNOMARCH) = archivoImp.NOMBRE_

                'Ingreso el índice
                detReg(EXTPROPORDEN) = idxDetalle
                'Consulto los campos correspondientes al detalle
                Dim dtCampos As DataTable = ConsultarCamposDetalle(det.NUMERO_)
                ' Field tables without rows are not added, so no entry in lsDtCampos carries that
                ' detail's index.
                If dtCampos.Rows.Count > 0 Then
                    dtCampos.ExtendedProperties.Add(EXTPROPORDEN, idxDetalle)
                    lsDtCampos.Add(dtCampos)
                    idxCampo = 0

                    For Each rCampo As DataRow In dtCampos.Rows
                        rCampo(CAMPCFILA) = idxCampo
                        'Creo el campo para determinar las propiedadaes que necesito
                        campImp = New CAMPOSIMP(EN)
                        campImp.SetProperty(rCampo)

                        If campImp.FORMAT_ <> E_vacio Then
                            Dim lsFormato As List(Of KeyValuePair(Of String, String())) = ObtenerFormatoCampoLista(campImp.FORMAT_)
                            If (lsFormato.Count > 0) Then
                                Dim dtDefinidos As New DataTable
                                dtDefinidos.Columns.Add("HASTA")
                                dtDefinidos.Columns.Add("DESDE")
                                Dim rDef As DataRow
                                For Each kimp As KeyValuePair(Of String, String()) In lsFormato
                                    ' SEPVALOR entries carry a single parameter and are left out
                                    ' of the editable grid. ObtenerFormatoAGrabar takes them back
                                    ' from FORMAT_ when saving.
                                    If Not kimp.Key = SEPVALOR Then
                                        rDef = dtDefinidos.NewRow()
                                        ' The first parameter of each entry goes in column HASTA
                                        ' and the second in DESDE, whatever the operation name.
                                        rDef("HASTA") = kimp.Value(0)
                                        rDef("DESDE") = kimp.Value(1)
                                        dtDefinidos.Rows.Add(rDef)
                                    End If
                                Next
                                Dim idxEnt As New KeyValuePair(Of Integer, Integer)(idxDetalle, idxCampo)
                                dtDefinidos.ExtendedProperties.Add(EXTPROPINDEXESDT, idxEnt)
                                lsDtAReemplazar.Add(dtDefinidos)
                            End If
                        End If

                        idxCampo += 1
                    Next
                End If

                idxDetalle += 1
            Next
        Catch ex As Exception
            Throw New Exception(ERR_CAR_DAT_OBT, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Importa los datos de las filas del archivo indicado
    ''' </summary>
    ''' <param name="nroImportacion"></param>
    ''' <param name="archivoAImp"></param>
    ''' <param name="archivoPath"></param>
    ''' <param name="msgResult"></param>
    ''' <param name="cantPrueba"></param>
    ''' <param name="continuarImp"></param>
    ''' <returns></returns>
    Public Function Importar(nroImportacion As Integer, archivoAImp As ARCHIVOSIMP, archivoPath As String, ByRef msgResult As String, Optional cantPrueba As Integer = 0, Optional continuarImp As Boolean = False) As Boolean
        ' Starts a transaction, loads the details for this file and the fields of the import, then
        ' reads the file through ImportarCSV or ImportarExcel. Outside preview it runs the
        ' import's SQLFIN_ and returns ImportOK with the summary in msgResult.
        Dim sqlFin As String = E_vacio
        ImportOK = False

        'Inicializo variables
        LimpiarDatosImportacion()
        ' With continuarImp, totals and nroFilaError are kept and only the processed-row and batch
        ' counters restart, which makes the file loops skip rows up to nroFilaError. Both
        ' statements after Else belong to the Else branch.
        If Not continuarImp Then LimpiarContadores() Else cantFilasProcesadas = 0 : cantFilasBloque = 0


        Try
            EN.InicioTransaccion()

            ' A non-zero cantPrueba turns on preview mode and starts a fresh dsPruebaImportacion.
            If cantPrueba <> 0 Then
                pruebaImportacion = True
                cantFilasPrueba = cantPrueba
                dsPruebaImportacion = New DataSet()
            Else
                pruebaImportacion = False
            End If
            'Cargo las relaciones archivo-detalle para determinar el archivo para cada detalle
            DtDetallesImp() = ConsultarDetallesArchivo(nroImportacion, archivoAImp.NUMERO_)
            ' The fields are loaded once and reused while the cached table has rows, so they
            ' should belong to the same import as the details.
            If DtCamposImp Is Nothing OrElse DtCamposImp.Rows.Count = 0 Then DtCamposImp = ConsultarCamposImportacion(nroImportacion)
            lsTablasAImportar = New List(Of Tabla)

            ' One Tabla per distinct table name, each with one NewRow stored under DRIMPTABLE.
            ' ProcesarFilaArchivo reuses that row for every file row.
            For Each reg As DataRow In dtDetImp_.Rows
                If Not lsTablasAImportar.Exists(Function(t As Tabla) t.TableName = NNString(reg(CAMPTABLA))) Then
                    Dim tablaAux As Tabla = Sistema.GetTabla(NNString(reg(CAMPTABLA)), EN)
                    tablaAux.ExtendedProperties.Add(DRIMPTABLE, tablaAux.NewRow)
                    lsTablasAImportar.Add(tablaAux)
                End If
            Next

            ' The first table becomes current. With no detail rows for this file, index 0 throws
            ' and the exception reaches the caller.
            tablaAImportar = lsTablasAImportar(0)
            drAImportar = tablaAImportar.NewRow()

            'Preparo los datos para importar
            Select Case archivoAImp.TIPO_
                Case IMPCSV, IMPTXT
                    ImportarCSV(archivoAImp, archivoPath)
                Case IMPEXCEL
                    ImportarExcel(archivoAImp, archivoPath)
            End Select

            'Ejecuto el script si no es prueba
            If Not pruebaImportacion Then
                Dim imp As New IMPORTACIONES(EN) With {.NUMERO_ = nroImportacion}
                ' The final script runs only when Validar finds the import and SQLFIN_ is not
                ' empty. SUCCSQLFIN is appended to the message only when EN.Execute returns True.
                If imp.Validar() AndAlso imp.SQLFIN_ <> E_vacio Then
                    If EN.Execute(imp.SQLFIN_) Then sqlFin = SUCCSQLFIN
                End If
            End If

            'Armo el mensaje que se retornara al final del proceso de importacion
            Dim msgCantFilas As String = String.Format(MSGIMPPROCESSCANTIDADES, cantFilasProcesadas)
            Dim msgCantFilasCre As String = String.Format(MSGIMPPROCESSBODYTEMPLATE, cantRegCreados, MSGGENERICMPPROCESSCANTITEMS)
            Dim msgCantFilasAct As String = String.Format(MSGIMPPROCESSBODYTEMPLATE, cantRegActualizados, MSGGENERICMPPROCESSCANTITEMS)
            Dim msgCantFilasCyA As String = String.Format(MSGIMPPROCESSBODYTEMPLATE, cantRegCreadosOAct, MSGGENERICMPPROCESSCANTITEMS)
            ' Two formatting stages: the error count is inserted first, and the result then serves
            ' as a format whose arguments are the processed-rows line and the created, updated and
            ' created-or-updated lines. Each of the last three is the empty constant when its
            ' count is zero.
            msgResult = String.Format(MSGIMPPROCESSCANTREGSERR, cantRegConError)
            msgResult = String.Format(msgResult, {
                                      msgCantFilas,
                                      If(cantRegCreados > 0, msgCantFilasCre, E_vacio),
                                      If(cantRegActualizados > 0, msgCantFilasAct, E_vacio),
                                      If(cantRegCreadosOAct > 0, msgCantFilasCyA, E_vacio)
                })

            If sqlFin <> E_vacio Then msgResult &= PROCESSTEXT & sqlFin


        Catch ex As Exception
            Throw ex
        End Try

        Return ImportOK
    End Function

    ''' <summary>
    ''' Skips the header and comment rows, turns each remaining row into a string array, and passes
    ''' non-empty rows to ProcesarFilaArchivo. It reports progress, stops on cancellation or when
    ''' the preview quota is met, and flushes the last batch at the end.
    ''' </summary>
    Private Sub ImportarExcel(archivo As ARCHIVOSIMP, archivoPath As String)
        rowsExcel = Enumerable.Empty(Of Row)
        bookXLS = New ExcelLibrary.SpreadSheet.Workbook
        sheetXLS = Nothing

        Dim rowCount As Integer = 0
        Dim tieneCabecera As Boolean = NNBoolean(archivo.CONCAB_)
        Dim filaCab As Integer = NNInt16(archivo.FILACAB_)
        Dim filaCom As Integer = NNInt16(archivo.FILACOM_)
        Dim tablaDetalle As New DETIMPORTACIONES(EN)
        Dim dtCampos As New CAMPOSIMP(EN)

        Try
            Dim currentRow() As String
            Dim indiceOrigen As Integer = 0
            Dim indiceCabecera As Integer = 0
            Dim cantFilasXLS As Integer = 0
            Dim cantColumnasXLS As Integer = 0

            'Verifico si el archivo tiene cabecera
            If tieneCabecera Then
                'Obtengo el arreglo de la cabecera para poder hacer la correspondencia con los campos
                arrFilaCabecera = ObtenerCabeceraArchivo(archivo)
                ' indiceOrigen is the number of rows to skip from the top: filaCab with a header
                ' (1 when filaCab is 0), replaced by filaCom when it is set.
                If filaCab <> 0 Then
                    indiceOrigen = filaCab
                Else
                    indiceOrigen = 1
                End If
                indiceCabecera = indiceOrigen
            Else
                arrFilaCabecera = Nothing
            End If

            Dim rowsAux As IEnumerable(Of Row)
            Dim extension As String = Path.GetExtension(archivo.PATH_).Replace(PUNTO, E_vacio).ToUpper()
            Select Case extension
                Case IMPXLS
                    'Cargo los datos de las filas del archivo.
                    'Verifico si el sheet ya esta cargado
                    If sheetXLS Is Nothing Then
                        bookXLS = ExcelLibrary.SpreadSheet.Workbook.Load(archivo.PATH_)
                        'obtengo el primer sheet
                        sheetXLS = bookXLS.Worksheets(0)
                    End If

                    cantFilasXLS = sheetXLS.Cells.Rows.Count
                    cantColumnasXLS = sheetXLS.Cells.LastColIndex + 1
                Case IMPXLSX
                    'Verifico si las filas ya fueron cargadas o es la primer importación del archivo
                    If Enumerable.Count(rowsExcel) = 0 Then
                        AbrirDocumentoExcel(archivo.PATH_)
                        rowsAux = ObtenerFilasExcel(doc)
                        rowsExcel = rowsAux
                    Else
                        rowsAux = rowsExcel
                    End If

                    cantFilasXLS = Enumerable.Count(rowsAux)
                    cantColumnasXLS = Enumerable.Count(rowsAux(0).Descendants(Of Cell)())
            End Select

            'Obtengo el indice donde comienza el detalle 
            If filaCom <> 0 Then indiceOrigen = filaCom

            'Recorro las filas a importar saltando la cabecera (si tiene) y los comentarios (si tiene)
            Select Case extension
                Case IMPXLS
                    For nroRow As Integer = 0 To cantFilasXLS - 1
                        If indiceOrigen <> 0 Then
                            indiceOrigen -= 1
                            Continue For
                        Else
                            ''recorro las columnas
                            Dim lsFilaActual As New List(Of String)
                            For indexCol As Integer = 0 To cantColumnasXLS - 1
                                'Primer parametro el numero de fila y el segundo la columna a recorrer
                                lsFilaActual.Add(sheetXLS.Cells.Rows(nroRow).GetCell(indexCol).StringValue)
                            Next
                            'Ejecuto la carga
                            currentRow = lsFilaActual.ToArray
                            ' rowCount counts every row read after the skipped ones, empty rows
                            ' included. cantFilasProcesadas counts only non-empty rows and is the
                            ' figure used for resuming and for row numbers in error messages.
                            rowCount += 1
                            If Not EsFilaVacia(currentRow) Then
                                ' Resuming: with nroFilaError 7, rows are processed only once the
                                ' counter is 8 or more, so the first eight non-empty rows are
                                ' passed over without importing.
                                If nroFilaError <> 0 Then
                                    If cantFilasProcesadas > nroFilaError Then ProcesarFilaArchivo(currentRow, pruebaImportacion)
                                Else
                                    ProcesarFilaArchivo(currentRow, pruebaImportacion)
                                End If
                                cantFilasProcesadas += 1
                                ' For example, row 3 of 400 gives 0.75, which converts to 1. The
                                ' floor of 1 keeps the reported progress above zero.
                                progreso = 100 * rowCount / cantFilasXLS
                                If progreso < 1 Then progreso = 1
                                If Not pruebaImportacion Then
                                    EN.Worker.ReportProgress(progreso, MSGIMPPROCESSFILAS & rowCount & MSGIMPPROCESSFILASFIN)
                                    If EN.Worker.CancellationPending Then Exit For
                                End If
                                ' In preview mode the loop stops as soon as the processed count
                                ' equals the requested number.
                                If pruebaImportacion AndAlso cantFilasPrueba <> 0 Then
                                    If cantFilasPrueba = cantFilasProcesadas Then Exit For
                                End If
                            End If
                        End If
                    Next
                Case IMPXLSX
                    ' This branch walks the SheetData of the first WorksheetPart in doc and reads
                    ' every cell element of each row. The number of values per row therefore
                    ' follows the cells present in that row, not cantColumnasXLS.
                    Dim xlRows As SheetData = doc.WorkbookPart.WorksheetParts.First.Worksheet.Elements(Of SheetData)().First()
                    For Each r As Row In xlRows.Elements(Of Row)()
                        If indiceOrigen <> 0 Then
                            indiceOrigen -= 1
                            Continue For
                        Else
                            Dim lsFilaActual As New List(Of String)
                            For Each c As Cell In r.Elements(Of Cell)()
                                lsFilaActual.Add(ObtenerValorCeldaExcel(c))
                            Next
                            'Ejecuto la carga
                            currentRow = lsFilaActual.ToArray
                            rowCount += 1
                            If Not EsFilaVacia(currentRow) Then
                                If nroFilaError <> 0 Then
                                    If cantFilasProcesadas > nroFilaError Then ProcesarFilaArchivo(currentRow, pruebaImportacion)
                                Else
                                    ProcesarFilaArchivo(currentRow, pruebaImportacion)
                                End If
                                cantFilasProcesadas += 1
                                progreso = 100 * rowCount / cantFilasXLS
                                If progreso < 1 Then progreso = 1
                                If Not pruebaImportacion Then
                                    EN.Worker.ReportProgress(progreso, MSGIMPPROCESSFILAS & rowCount & MSGIMPPROCESSFILASFIN)
                                    If EN.Worker.CancellationPending Then Exit For
                                End If
                                If pruebaImportacion AndAlso cantFilasPrueba <> 0 Then
                                    If cantFilasPrueba = cantFilasProcesadas Then Exit For
                                End If
                            End If
                        End If
                    Next
            End Select

            'Ejecuto si existe algun bloque pendiente o si te realizó una importación por bloque
            If porBloque And Not pruebaImportacion Then EjecutarBloque(True)
            ImportOK = True
        Catch ex As Exception
            ' Messages containing FORMATOSTRINGEXCEPTERR are treated as format strings that take
            ' the 1-based file row. That row is the processed count plus 2 with a header or plus 1
            ' without, so 7 processed rows with a header report row 9. The count is also stored in
            ' nroFilaError for resuming.
            If ex.Message.Contains(FORMATOSTRINGEXCEPTERR) Then
                Dim cantNumFila As Integer = If(tieneCabecera, 2, 1)
                Dim msgNueva As String = String.Format(ex.Message, (cantFilasProcesadas + cantNumFila))
                nroFilaError = cantFilasProcesadas
                ex = New Exception(msgNueva, ex.InnerException)
            End If
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns the data rows in which some cell contains one of the filter's keywords, ignoring
    ''' case. Keywords are separated by PLUSSTR and matched with an Aho-Corasick trie. Rows to skip
    ''' follow PrevisualizarArchivoExcel, and progress is reported over all rows of the sheet.
    ''' </summary>
    Private Function FiltrarArchivoExcel(archivo As ARCHIVOSIMP, tieneCabecera As Boolean, filtro As String, filaCab As Integer, filaCom As Integer) As List(Of String())
        rowsExcel = Enumerable.Empty(Of Row)
        bookXLS = New ExcelLibrary.SpreadSheet.Workbook
        sheetXLS = Nothing

        Dim resultado As New List(Of String())
        Dim filasLeidas As Integer = 0

        Try
            Dim arrFiltro() As String = filtro.Split(PLUSSTR)
            Dim currentRow() As String
            Dim indiceCabecera As Integer = 0
            Dim indiceOrigen As Integer = 0
            Dim cantFilasXLS As Integer = 0
            Dim cantColumnasXLS As Integer = 0
            Dim rowsAux As IEnumerable(Of Row) = Nothing

            'Verifico si el archivo tiene cabecera
            If tieneCabecera Then
                'Obtengo el arreglo de la cabecera para poder hacer la correspondencia con los campos
                arrFilaCabecera = ObtenerCabeceraArchivo(archivo)
                If filaCab <> 0 Then
                    indiceCabecera = filaCab
                Else
                    indiceCabecera = 1
                End If
            Else
                arrFilaCabecera = Nothing
            End If

            Dim extension As String = Path.GetExtension(archivo.PATH_).Replace(PUNTO, E_vacio).ToUpper()
            Select Case extension
                Case IMPXLS
                    'Cargo los datos de las filas del archivo.
                    'Verifico si el sheet ya esta cargado
                    If sheetXLS Is Nothing Then
                        bookXLS = ExcelLibrary.SpreadSheet.Workbook.Load(archivo.PATH_)
                        'obtengo el primer sheet
                        sheetXLS = bookXLS.Worksheets(0)
                    End If

                    cantFilasXLS = sheetXLS.Cells.Rows.Count
                    cantColumnasXLS = sheetXLS.Cells.LastColIndex + 1
                Case IMPXLSX
                    'Verifico si las filas ya fueron cargadas o es la primer importación del archivo
                    If Enumerable.Count(rowsExcel) = 0 Then
                        AbrirDocumentoExcel(archivo.PATH_)
                        rowsAux = ObtenerFilasExcel(doc)
                        rowsExcel = rowsAux
                    Else
                        rowsAux = rowsExcel
                    End If

                    cantFilasXLS = Enumerable.Count(rowsAux)
                    cantColumnasXLS = Enumerable.Count(rowsAux(0).Descendants(Of Cell)())
            End Select
            'Inicio la carga del árbol de búsqueda
            Dim trie As New AhoCorasick.Trie()
            For Each s As String In arrFiltro
                trie.Add(s.ToUpper())
            Next
            trie.Build()

            'Obtengo el indice donde comienza el detalle 
            indiceOrigen = indiceCabecera
            If filaCom <> 0 Then indiceOrigen = filaCom

            For nroRow As Integer = 0 To cantFilasXLS - 1
                If indiceOrigen <> 0 Then
                    indiceOrigen -= 1
                    Continue For
                Else
                    ''recorro las columnas
                    Dim lsFilaActual As New List(Of String)
                    For indexCol As Integer = 0 To cantColumnasXLS - 1
                        'Primer parametro el numero de fila y el segundo la columna a recorrer
                        Select Case extension
                            Case IMPXLS
                                lsFilaActual.Add(sheetXLS.Cells.Rows(nroRow).GetCell(indexCol).StringValue)
                            Case IMPXLSX
                                lsFilaActual.Add(ObtenerValorCeldaExcel(rowsAux(nroRow).Descendants(Of Cell)(indexCol)))
                        End Select
                    Next
                    currentRow = lsFilaActual.ToArray

                    filasLeidas += 1
                    For Each info As String In currentRow
                        ' The row is added at the first matching cell and the cell loop exits, so
                        ' a row appears at most once.
                        If trie.Find(info.ToUpper()).Any() Then
                            'Agrego la fila - dejar así porque ya evalué toda la fila
                            resultado.Add(currentRow)
                            Exit For
                        End If
                    Next

                    progreso = 100 * filasLeidas / cantFilasXLS
                    If progreso < 1 Then progreso = 1
                    EN.Worker.ReportProgress(progreso, MSGIMPPREW)
                    If EN.Worker.CancellationPending Then Exit For
                End If
            Next
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_FIL_EXC, ex.Message), ex)
        End Try

        Return resultado
    End Function

    Private Sub ImportarCSV(archivo As ARCHIVOSIMP, archivoPath As String)
        Dim rowCount As Integer = 0
        Dim tieneCabecera As Boolean = NNBoolean(archivo.CONCAB_)
        Dim filaCab As Integer = NNInt16(archivo.FILACAB_)
        Dim filaCom As Integer = NNInt16(archivo.FILACOM_)
        Dim filaHelp As Integer = 0

        Try
            'Obtengo las filas del archivo
            Dim currentRow() As String
            Dim arrRows() As String = File.ReadAllLines(archivoPath, System.Text.Encoding.GetEncoding(1252))
            Dim rowsLen As Integer = arrRows.Length

            'Verifico si el archivo tiene cabecera
            If tieneCabecera Then
                Dim indice As Integer = 0
                'Obtengo el arreglo de la cabecera para poder hacer la correspondencia con los campos
                If filaCab <> 0 Then indice = filaCab - 1
                arrFilaCabecera = arrRows(indice).Split(CharPVC)
                If filaCab <> 0 Then filaHelp = filaCab Else filaHelp = 1
                For i As Integer = 0 To arrFilaCabecera.Length - 1
                    arrFilaCabecera(i) = arrFilaCabecera(i).Replace(E_guionbajo, E_espacio)
                    arrFilaCabecera(i) = EliminarAcentos(arrFilaCabecera(i))
                    arrFilaCabecera(i) = arrFilaCabecera(i).ToUpper()
                Next
            Else
                arrFilaCabecera = Nothing
            End If

            If filaCom <> 0 Then filaHelp = filaCom - 1

            For Each r As String In arrRows
                ''Cargo el arreglo mezclando las diferentes celdas
                If filaHelp <> 0 Then
                    filaHelp -= 1
                    Continue For
                Else
                    currentRow = r.Split(CharPVC)
                    rowCount += 1
                    If Not EsFilaVacia(currentRow) Then
                        If nroFilaError <> 0 Then
                            If cantFilasProcesadas > nroFilaError Then ProcesarFilaArchivo(currentRow, pruebaImportacion)
                        Else
                            ProcesarFilaArchivo(currentRow, pruebaImportacion)
                        End If

                        cantFilasProcesadas += 1
                        ' rowsLen includes the skipped header and comment lines, so progress is
                        ' measured against the whole file.
                        progreso = 100 * rowCount / rowsLen
                        If progreso < 1 Then progreso = 1
                        If Not pruebaImportacion Then
                            EN.Worker.ReportProgress(progreso, MSGIMPPROCESSFILAS & rowCount & MSGIMPPROCESSFILASFIN)
                            If EN.Worker.CancellationPending Then Exit For
                        End If
                        If pruebaImportacion AndAlso cantFilasPrueba <> 0 Then
                            If cantFilasPrueba = cantFilasProcesadas Then Exit For
                        End If
                    End If
                End If
            Next

            'Ejecuto si existe algun bloque pendiente o si te realizó una importación por bloque
            If porBloque And Not pruebaImportacion Then EjecutarBloque(True)
            ImportOK = True
        Catch ex As Exception
            If ex.Message.Contains(FORMATOSTRINGEXCEPTERR) Then
                Dim cantNumFila As Integer = If(tieneCabecera, 2, 1)
                Dim msgNueva As String = String.Format(ex.Message, (cantFilasProcesadas + cantNumFila))
                nroFilaError = cantFilasProcesadas
                ex = New Exception(msgNueva, ex.InnerException)
            End If
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The file is read before the Try, so a read error reaches the caller without the ERR_FIL_CSV
    ''' wrapper. Matching runs on each whole upper-cased line, so a keyword can match across CharPVC
    ''' separators.
    ''' </summary>
    Private Function FiltrarArchivoCSV(archivoPath As String, tieneCabecera As Boolean, filtro As String, filaCab As Integer, filaCom As Integer) As List(Of String())
        Dim resultado As New List(Of String())
        Dim filasLeidas As Integer = 0
        Dim arrFiltro() As String
        Dim indiceDetalle As Integer = 0
        Dim arrRows() As String = File.ReadAllLines(archivoPath, System.Text.Encoding.GetEncoding(1252))
        Dim rowsLen As Integer = arrRows.Length

        Try
            'Obtengo el filtro que será un array con palabra clave
            arrFiltro = filtro.Split(PLUSSTR)

            If tieneCabecera Then
                Dim indice As Integer = 0
                'Obtengo el arreglo de la cabecera para poder hacer la correspondencia con los campos
                If filaCab <> 0 Then indice = filaCab - 1
                arrFilaCabecera = arrRows(indice).Split(CharPVC)
                If filaCab <> 0 Then indiceDetalle = filaCab Else indiceDetalle = 1

                For i As Integer = 0 To arrFilaCabecera.Length - 1
                    arrFilaCabecera(i) = arrFilaCabecera(i).Replace(E_guionbajo, E_espacio)
                    arrFilaCabecera(i) = EliminarAcentos(arrFilaCabecera(i))
                    arrFilaCabecera(i) = arrFilaCabecera(i).ToUpper()
                Next
            Else
                arrFilaCabecera = Nothing
            End If

            Dim trie As New AhoCorasick.Trie()
            For Each s As String In arrFiltro
                trie.Add(s.ToUpper())
            Next
            trie.Build()

            ' filaCom replaces the header-based skip with filaCom-1 lines, the same rule as
            ' ImportarCSV.
            If filaCom <> 0 Then indiceDetalle = filaCom - 1

            For Each r As String In arrRows
                If indiceDetalle <> 0 Then
                    indiceDetalle -= 1
                    Continue For
                Else
                    filasLeidas += 1
                    If trie.Find(r.ToUpper()).Any() Then
                        'Agrego la fila
                        resultado.Add(r.Split(CharPVC))
                    End If

                    progreso = 100 * filasLeidas / rowsLen
                    If progreso < 1 Then progreso = 1
                    EN.Worker.ReportProgress(progreso, MSGIMPPREW)
                    If EN.Worker.CancellationPending Then Exit For
                End If
            Next
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_FIL_CSV, ex.Message), ex)
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Loads the row into the table object, then queues or runs the statement chosen by the
    ''' detail's action. Only columns whose value in drAImportar is not DBNull are passed to the
    ''' statement builders. Totals are updated here only on the non-batched path; EjecutarBloque
    ''' updates them for batches.
    ''' </summary>
    Private Function ImportarRegistro(tablaReg As Tabla, drRegistro As DataRow, operacion As String) As Boolean
        resultPorReg = False
        Try
            opRealizada = OperRealizada.NINGUNA
            Dim colImp As DataColumn
            Dim hayCambios As Boolean = False

            'Inicializo el Registro
            tablaReg.SetProperty(drRegistro)
            ' Columns whose text contains FRMSQL are handed to the table as SQL expressions
            ' instead of literal values.
            tablaReg.FuncSQLImportacion = CrearDiccionarioFuncSQL(drRegistro)

            'Obtengo las columnas que NO son DBNULL
            Dim lsColsNoNulls As New List(Of String)
            ' Column names come from drRegistro's table while values are read from drAImportar.
            ' The one caller passes drAImportar as drRegistro, so both are the same row.
            For Each colImp In drRegistro.Table.Columns
                Dim o As Object = drAImportar(colImp)
                If o IsNot DBNull.Value Then lsColsNoNulls.Add(colImp.ColumnName)
            Next

            Select Case operacion
                ' Under the UPDATE action constant, a statement from GetInsert is queued only when
                ' YaExiste is False. InsertaFila is then set so later UPDATEXTABLA details for the
                ' same file row are queued as well.
                Case UPDATE
                    If porBloque Then
                        If tablaReg.YaExiste() Then Exit Select
                        instrucBloque &= (tablaReg.GetInsert(lsColsNoNulls.ToArray) & DOBLEPTOCOMA).Trim()
                        cantFilasBloque += 1
                        cantInsertBloque += 1
                        InsertaFila = True
                    Else
                        If tablaReg.YaExiste() Then Exit Select
                        resultPorReg = tablaReg.Agregar()
                    End If
                Case UPDATEXTABLA
                    'comenzar con el Update
                    If porBloque Then
                        ' Uses Or, so both sides are evaluated. The update is queued when the
                        ' record exists or when an insert for this file row is already waiting in
                        ' the batch.
                        If tablaReg.YaExiste() Or InsertaFila Then
                            instrucBloque &= (tablaReg.GetUpdate(E_vacio, lsColsNoNulls.ToArray) & DOBLEPTOCOMA).Trim()
                            cantFilasBloque += 1
                            cantUpdateBloque += 1
                        Else
                            Exit Select
                        End If
                    Else
                        If tablaReg.YaExiste() Then
                            If validarCambios Then
                                If hayCambios Then resultPorReg = tablaReg.Modificar()
                            Else
                                resultPorReg = tablaReg.Modificar()
                            End If

                            If resultPorReg Then opRealizada = OperRealizada.UPDATE
                        Else
                            opRealizada = OperRealizada.NINGUNA
                        End If
                    End If
                Case INSORUPDAT
                    'comenzar con el Insert or Update
                    If porBloque Then
                        ' Insert-or-update statements are queued without a YaExiste check.
                        instrucBloque &= (tablaReg.GetUpdateInsert(lsColsNoNulls.ToArray) & DOBLEPTOCOMA).Trim()
                        cantFilasBloque += 1
                        cantInsertUpdateBloque += 1
                    Else
                        If Not tablaReg.YaExiste() Then
                            resultPorReg = tablaReg.Agregar()
                            If resultPorReg Then opRealizada = OperRealizada.INSERT
                        Else
                            If validarCambios Then
                                If hayCambios Then resultPorReg = tablaReg.Modificar()
                            Else
                                resultPorReg = tablaReg.Modificar()
                            End If
                            If resultPorReg Then opRealizada = OperRealizada.UPDATE
                        End If
                    End If
            End Select


            ' With batching on, resultPorReg stays False here and the block counters carry the
            ' outcome until EjecutarBloque runs.
            If Not porBloque Then
                If resultPorReg Then
                    Select Case opRealizada
                        Case OperRealizada.INSERT
                            cantRegCreados += 1
                        Case OperRealizada.UPDATE
                            cantRegActualizados += 1
                        Case OperRealizada.UPDATE_INSERT
                            cantRegCreadosOAct += 1
                    End Select
                Else
                    cantRegConError += 1
                End If
            End If

        Catch ex As Exception
            Throw New Exception(String.Format(ERR_IMP_REG, ex.Message), ex)
        End Try
        Return resultPorReg
    End Function

    ''' <summary>
    ''' Resolves one field against the file row in this order: CAMPO_ itself as a constant when
    ''' ESCONS_ is set, then the matched column, then the formula, then the format, and finally the
    ''' result is trimmed. Columns are matched by upper-cased header name, or by 1-based number when
    ''' there is no header, so CAMPO_ "3" reads currentRow(2). Without a match, constant or formula,
    ''' the value passed in is returned; callers pass the previous field's value.
    ''' </summary>
    Private Function ObtenerValorCampOrigen(campo As CAMPOSIMP, currentRow() As String, valCampOrigen As String) As String
        indiceFila = -1
        campoActual = Nothing

        Try
            'verifico si el nombre del campo coincide con la columna de la tabla a importar.Si coinciden verifico que el índice sea de al del campoActual
            'lo guardo en una variable global para darle un valor por defecto
            If String.IsNullOrEmpty(campo.CAMPO_) Then Return E_vacio
            If NNBoolean(campo.ESCONS_) Then valCampOrigen = campo.CAMPO_
            If arrFilaCabecera IsNot Nothing Then
                indiceFila = Array.IndexOf(arrFilaCabecera, campo.CAMPO_.ToUpper())
            Else
                indiceFila = NNInt32(campo.CAMPO_) - 1
            End If
            If indiceFila <> -1 Then valCampOrigen = NNString(currentRow(indiceFila))
            If Not String.IsNullOrEmpty(campo.FORMUL_) Then
                ' The current row and field are stored for the evaluator callbacks and
                ' ObtenerFormulaSQL, which read columns and foreign keys through these fields.
                arrFilaActual = currentRow
                campoActual = campo
                'Si contiene + agrego espacio vacio al final
                If campo.CAMPO_.ToUpper().Contains(PLUSSTR) Then agregoSeparador = True Else agregoSeparador = False

                'Si el nombre del campo no es una función SQL lo evalúo como fórmula, si no armo la fórmula SQL
                If Not campo.CAMPO_.Contains(FRMSQL) Then
                    valCampOrigen = EvaluarFormula(campo.FORMUL_)
                Else
                    campo.FORMUL_ = SQOUTE & campo.FORMUL_ & SQOUTE
                    valCampOrigen = ObtenerFormulaSQL(campo)
                End If
            End If

            If Not String.IsNullOrEmpty(campo.FORMAT_) Then
                ' When a column matched, the format is applied to the raw column value and any
                ' formula result is discarded. When none matched, only a CAMPO_ equal to PLUSSTR
                ' formats the formula result.
                If indiceFila <> -1 Then
                    valCampOrigen = DarFormato(campo.FORMAT_, currentRow(indiceFila))
                Else
                    If campo.CAMPO_.ToUpper() = PLUSSTR Then
                        'Si el campo es "+" que formatee el valor retornado por la formula
                        valCampOrigen = DarFormato(campo.FORMAT_, valCampOrigen)
                    End If
                End If
            End If

            valCampOrigen = valCampOrigen.Trim()

        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_VAL_CA, ex.Message), ex)
        End Try

        Return valCampOrigen

    End Function

    ''' <summary>
    ''' The formula is upper-cased before evaluation, so variable names reach EvaRet_GetVariable in
    ''' upper case.
    ''' </summary>
    Private Function EvaluarFormula(formula As String) As String
        Return EvaRet.Eval(formula.ToUpper()).ToString()
    End Function

    ''' <summary>
    ''' Applies each SEPARATORVALS-separated entry of the form OP(params) in order. DESDE(a,b)
    ''' replaces every a with b. HASTA(a,n) removes the n characters starting at the first a, so
    ''' "AB-123" with HASTA(-,2) loses "-1" and becomes "AB23". A SEPVALOR entry replaces spaces
    ''' with its character and trims that character from the end, so "12 34 " with '-' becomes
    ''' "12-34".
    ''' </summary>
    Private Function DarFormato(strFormato As String, valCampo As String) As String
        'strFormula  =  DESDE(-2);Hasta(-1)
        arrFormato = strFormato.Split(SEPARATORVALS)
        operacionFormato = E_vacio
        separadorValores = Nothing
        strAux = E_vacio

        Try
            For Each s As String In arrFormato
                'Recupero la operacion DESDE, HASTA, SEPVAL...
                operacionFormato = s.Substring(0, s.LastIndexOf("("c))
                'Obtengo el parametro
                strAux = Regex.Match(s, FORMPATTERNPARAM).Groups(1).Value
                'verifico si hay alguna coma escapada
                If strAux.Contains(ASTERISCO) Then strAux = strAux.Replace(ASTERISCO, PARENTHESISCLOSE)
                arrStrAux = strAux.Split(","c)
                For i As Integer = 0 To arrStrAux.Length - 1
                    If arrStrAux(i).Contains(PARENTHESISCLOSE) Then arrStrAux(i) = arrStrAux(i).Replace(PARENTHESISCLOSE, CharComa)
                Next

                Select Case operacionFormato
                    Case DESDE
                        valCampo = valCampo.Replace(arrStrAux(0), arrStrAux(1))
                    Case HASTA
                        ' Substring throws when a is absent, because IndexOf returns -1, or when
                        ' fewer than n characters follow it. DarFormato wraps the error with
                        ' ERR_DAR_FORM. Replace then removes every occurrence of the extracted
                        ' text.
                        Dim aEliminar As String = valCampo.Substring(valCampo.IndexOf(arrStrAux(0)), NNInt32(arrStrAux(1)))
                        valCampo = valCampo.Replace(aEliminar, E_vacio)
                    Case SEPVALOR
                        ' The implicit String-to-Char conversion keeps only the first character of
                        ' the parameter.
                        separadorValores = arrStrAux(0)
                        valCampo = valCampo.Replace(E_espacio, arrStrAux(0))
                End Select
            Next
            'Elimino el separador del final
            If NNString(separadorValores) <> E_vacio Then valCampo = valCampo.TrimEnd(separadorValores)
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_DAR_FORM, ex.Message), ex)
        End Try

        Return valCampo
    End Function

    ''' <summary>
    ''' Parses a format into (operation, parameters) pairs using the same rules as DarFormato.
    ''' SEPVALOR keeps its first character and the empty constant. Every other operation needs two
    ''' parameters, otherwise the index throws and the error is wrapped with ERR_OBT_FRM. It writes
    ''' the class-level arrStrAux.
    ''' </summary>
    Public Function ObtenerFormatoCampoLista(strFormato As String) As List(Of KeyValuePair(Of String, String()))
        Dim resp As New List(Of KeyValuePair(Of String, String()))
        Dim arrValores(1) As String
        Dim arrFmo() As String = strFormato.Split(SEPARATORVALS)
        Dim operFormato As String = E_vacio
        Dim strAux As String = E_vacio

        Try
            For Each s As String In arrFmo
                'Recupero la operacion DESDE, HASTA, SEPVAL...
                operFormato = s.Substring(0, s.LastIndexOf("("c))
                'Obtengo el parametro
                strAux = Regex.Match(s, FORMPATTERNPARAM).Groups(1).Value
                'verifico si hay alguna coma escapada
                If strAux.Contains(ASTERISCO) Then strAux = strAux.Replace(ASTERISCO, PARENTHESISCLOSE)
                arrStrAux = strAux.Split(","c)
                For i As Integer = 0 To arrStrAux.Length - 1
                    If arrStrAux(i).Contains(PARENTHESISCLOSE) Then arrStrAux(i) = arrStrAux(i).Replace(PARENTHESISCLOSE, CharComa)
                Next

                If operFormato = SEPVALOR Then
                    arrValores = New String() {
                        CStr(CChar(arrStrAux(0))), E_vacio
                    }
                    resp.Add(New KeyValuePair(Of String, String())(operFormato, arrValores))
                Else
                    arrValores = New String() {
                        arrStrAux(0), arrStrAux(1)
                    }
                    resp.Add(New KeyValuePair(Of String, String())(operFormato, arrValores))
                End If
            Next
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_FRM, ex.Message), ex)
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Inverse of ObtenerFormatoCampoLista: writes OP(p0) for SEPVALOR and OP(p0,p1) for the rest,
    ''' joined by SEPARATORVALS, and removes the trailing separator. Parameters containing commas
    ''' must already be escaped with ASTERISCO, as ObtenerFormatoAGrabar does.
    ''' </summary>
    Public Function ObtenerFormatoCampoString(listaFormatos As List(Of KeyValuePair(Of String, String()))) As String
        Dim resp As String = E_vacio
        Try
            For Each kvp As KeyValuePair(Of String, String()) In listaFormatos
                Select Case kvp.Key
                    Case SEPVALOR
                        resp &= kvp.Key & PARENTHESISOPEN & kvp.Value(0) & PARENTHESISCLOSE & SEPARATORVALS
                    Case Else
                        resp &= kvp.Key & PARENTHESISOPEN & kvp.Value(0) & CharComa & kvp.Value(1) & PARENTHESISCLOSE & SEPARATORVALS
                End Select
            Next

            If resp <> E_vacio Then resp = resp.Remove(resp.Length - 1).Trim()

        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_FRM, ex.Message), ex)
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' A row counts as empty only when every value is Nothing or zero-length. Whitespace counts as
    ''' content, and a zero-length array is empty.
    ''' </summary>
    Private Function EsFilaVacia(fila As String()) As Boolean
        For Each s As String In fila
            If Not String.IsNullOrEmpty(s) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Convierte el objeto a un tipo de dato que pueda ser el valor de una columna.
    ''' </summary>
    ''' <param name="tipo">El tipo de dato que se necesita convertir.</param>
    ''' <param name="valor">El valor a convertir.</param>
    ''' <returns>Un Object convertido al tipo de dato</returns>
    Private Function ConvertirValor(tipo As String, valor As Object) As Object
        ' Values containing BRACKETS are returned unchanged so SQL expressions reach the row as
        ' text. The type name comes from DataType.Name, and names not listed fall to Case Else,
        ' which returns the empty constant.
        If valor.ToString().Contains(BRACKETS) Then Return valor
        Select Case tipo
            Case CadenaTexto
                Return NNString(valor)
            Case "int64"
                Return NNInt64(valor)
            Case "int32"
                Return NNInt32(valor)
            Case "int16"
                Return NNInt16(valor)
            Case CadenaFloat
                Return NNDouble(valor)
            Case CadenaDecimal
                Return NNDecimal(valor)
            Case "boolean"
                Return NNBoolean(valor)
            Case CadenaFechaHora
                Return NNDateTime(valor)
            Case CadenaFecha
                Return NNDate(valor)
            Case CadenaTiempo
                Return NNTimeSpan(valor)
            Case Else
                Return E_vacio
        End Select
    End Function

    ''' <summary>
    ''' A batch runs when 80 or more statements are queued, and also when obligatorio is set and any
    ''' remain. On success the block insert, update and insert-or-update counts move to the totals.
    ''' On failure the statements just run are added to the error count. When nothing ran,
    ''' resultPorReg is False and zero is added.
    ''' </summary>
    Private Sub EjecutarBloque(Optional obligatorio As Boolean = False)
        Dim cantFilasComprometidas As Integer = 0
        resultPorReg = False
        Try
            ' For example, 80 queued statements run here and cantFilasComprometidas becomes 80.
            ' With obligatorio and 35 statements left at the end of a file, the second block runs
            ' them.
            If cantFilasBloque >= 80 Then
                resultPorReg = EN.Execute(String.Format(bloque, instrucBloque))
                instrucBloque = E_vacio
                cantFilasComprometidas = cantFilasBloque
                cantFilasBloque = 0
            End If

            If (cantFilasBloque > 0 And obligatorio) Then
                resultPorReg = EN.Execute(String.Format(bloque, instrucBloque))
                instrucBloque = E_vacio
                cantFilasComprometidas = cantFilasBloque
                cantFilasBloque = 0
            End If

            If resultPorReg Then
                cantRegCreados += cantInsertBloque
                cantRegActualizados += cantUpdateBloque
                cantRegCreadosOAct += cantInsertUpdateBloque
                cantInsertBloque = 0
                cantUpdateBloque = 0
                cantInsertUpdateBloque = 0
            Else
                cantRegConError += cantFilasComprometidas
            End If

        Catch ex As Exception
            Throw New Exception(String.Format(ERR_EJECUTAR_BLOQUE, ex.Message), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the row, header and batch text between imports. The header cache in
    ''' ObtenerCabeceraArchivo then needs a fresh read.
    ''' </summary>
    Private Sub LimpiarDatosImportacion()
        arrFilaActual = Nothing
        arrFilaCabecera = Nothing
        instrucBloque = E_vacio
    End Sub

    ''' <summary>
    ''' Block counters for inserts, updates and insert-or-updates are not reset here; only a
    ''' successful batch clears them.
    ''' </summary>
    Private Sub LimpiarContadores()
        cantFilasProcesadas = 0
        cantRegCreados = 0
        cantRegConError = 0
        cantRegActualizados = 0
        cantRegCreadosOAct = 0
        cantFilasBloque = 0
        nroFilaError = 0
    End Sub

    ''' <summary>
    ''' Crea un archivo CSV temporal a partir de un DataTable.
    ''' </summary>
    ''' <param name="dt">DataTable a utilizar para crear el archivo CSV temporal</param>
    ''' <returns>Ruta con su nombre de archivo donde se ha dejado el archivo.</returns>
    Public Function CrearCSVTemporal(dt As DataTable) As String
        ' Always writes to the fixed path LOCAL_PATH & FILETEMPCSV, replacing any previous
        ' temporary file, with code page 1252, a header row and CharPYC passed to DataTableACsv.
        Dim pathTemp As String = LOCAL_PATH & FILETEMPCSV

        Try
            File.WriteAllText(pathTemp, DataTableACsv(dt, True, CharPYC, SEPARATORARCH), System.Text.Encoding.GetEncoding(1252))
        Catch ex As Exception
            Throw New Exception(ERR_ELIM_CSV_TEMP, ex)
        End Try

        Return pathTemp
    End Function

    ''' <summary>
    ''' Elimina el archivo CSV TEMP.
    ''' </summary>
    Public Sub EliminarCSVTemporal()
        ' Deletes the same fixed path CrearCSVTemporal writes. A missing file surfaces as an
        ' exception wrapped with ERR_ELIM_CSV_TEMP.
        Dim pathTemp As String = LOCAL_PATH & FILETEMPCSV

        Try
            My.Computer.FileSystem.DeleteFile(pathTemp)
        Catch ex As Exception
            Throw New Exception(ERR_ELIM_CSV_TEMP, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Importa los datos de una fila del archivo(los datos de la fila actual).
    ''' </summary>
    ''' <param name="currentRow">La fila actual con los datos a importar</param>
    Private Sub ProcesarFilaArchivo(currentRow() As String, Optional prueba As Boolean = False)
        ' For each detail in order: switch to its table, reset the row to DBNull, fill every DESDE
        ' field, and give up on the detail at the first empty one. Non-empty HASTA fields are then
        ' filled, and the row is imported or, in preview, copied to a per-detail table.
        ' InsertaFila restarts for each file row so insert-then-update chains stay within one row.
        InsertaFila = False
        valCampOrigen = E_vacio
        Dim detalleActual As New DETIMPORTACIONES(EN)

        Dim campoDefinido As New CAMPOSIMP(EN)
        Dim desdeEsValido As Boolean
        Dim dtEstructuraHasta As DataTable = Nothing
        Dim tipoDato As String

        Try
            For Each dr As DataRow In dtDetImp_.Rows
                detalleActual.SetProperty(dr)

                ' The target row is taken from the table's ExtendedProperties, so every detail on
                ' the same table reuses one row object.
                If tablaAImportar.TableName <> detalleActual.TABLA_ Then
                    tablaAImportar = lsTablasAImportar.Find(Function(t As Tabla) t.TableName = detalleActual.TABLA_)
                    drAImportar = tablaAImportar.ExtendedProperties(DRIMPTABLE)
                End If

                ' Scans all fields of the import. When this detail has an FRMSQL field, the row is
                ' replaced with one from a copy of the structure whose column is typed String, so
                ' it can hold SQL text.
                For Each rw As DataRow In DtCamposImp.Rows
                    Dim nbDB As String = NNString(rw(CAMPNOMBDB))
                    If NNInt32(rw(CAMPDETIMP)) = detalleActual.NUMERO_ AndAlso NNString(rw(CAMPCAMPO)).Contains(FRMSQL) Then
                        dtEstructuraHasta = tablaAImportar.ObtenerEstructura
                        dtEstructuraHasta.Columns(nbDB).DataType = GetType(String)
                        drAImportar = dtEstructuraHasta.NewRow
                    End If
                Next

                If Not tablaAImportar Is Nothing Then
                    'Pone el DataRow en DBNULL
                    For i As Integer = 0 To drAImportar.ItemArray.Length - 1
                        drAImportar(i) = DBNull.Value
                    Next
                    ' recupero todos los DESDE
                    Dim arrCampDesde() As DataRow = DtCamposImp.Select(WHERENUMDETIMP & detalleActual.NUMERO_ & ANDTIPODATODESDE)
                    ' recupero todos los HASTA
                    Dim arrCampHasta() As DataRow = DtCamposImp.Select(WHERENUMDETIMP & detalleActual.NUMERO_ & ANDTIPODATOHASTA)

                    ' desdeEsValido is declared once per file row, so a detail with no DESDE
                    ' fields inherits the previous detail's outcome, and False for the first
                    ' detail.
                    For Each crw As DataRow In arrCampDesde
                        campoDefinido.SetProperty(crw)
                        'seteo el valor que debe contener el campo
                        valCampOrigen = ObtenerValorCampOrigen(campoDefinido, currentRow, valCampOrigen)
                        'ingreso el dato al DataRow solo si el valor no es vacio
                        If valCampOrigen = E_vacio Then
                            desdeEsValido = False 'y salgo
                            Exit For
                        Else
                            desdeEsValido = True
                        End If

                        ' The value is converted to the type of the destination column before it
                        ' is stored, with ConvertirValor's rules.
                        tipoDato = tablaAImportar.Columns(campoDefinido.CAMPDB_).DataType.Name
                        drAImportar(campoDefinido.CAMPDB_) = ConvertirValor(tipoDato, valCampOrigen)
                    Next

                    If desdeEsValido Then
                        'llenar los valores del DataRow
                        For Each crw As DataRow In arrCampHasta
                            campoDefinido.SetProperty(crw)
                            'chequeo el campo
                            valCampOrigen = ObtenerValorCampOrigen(campoDefinido, currentRow, valCampOrigen)
                            'ingreso el dato al DataRow solo si el valor no es nulo
                            If valCampOrigen <> E_vacio Then
                                tipoDato = tablaAImportar.Columns(campoDefinido.CAMPDB_).DataType.Name
                                drAImportar(campoDefinido.CAMPDB_) = ConvertirValor(tipoDato, valCampOrigen)
                            End If
                        Next
                        'importo el registro
                        If Not prueba Then
                            ImportarRegistro(tablaAImportar, drAImportar, detalleActual.ACCION_)

                            ' Runs the batch as soon as 80 statements are queued, so the batch
                            ' text stays bounded while the file is read.
                            If porBloque And cantFilasBloque >= 80 Then EjecutarBloque()
                        Else
                            If dsPruebaImportacion Is Nothing Then dsPruebaImportacion = New DataSet
                            ' Preview tables are named TABLE & ORDEN_ & RAYAESP & table name, so
                            ' each detail gets its own table even when two details share a target.
                            Dim tableName As String = TABLE & detalleActual.ORDEN_ & RAYAESP & tablaAImportar.TableName

                            If Not dsPruebaImportacion.Tables.Contains(tableName) Then
                                ' The String-typed structure is used when the detail has FRMSQL
                                ' fields, otherwise a fresh copy of the table structure.
                                Dim _dt As DataTable = If(dtEstructuraHasta, tablaAImportar.ObtenerEstructura())

                                _dt.TableName = tableName
                                _dt.Rows.Clear()

                                dsPruebaImportacion.Tables.Add(_dt)
                            End If
                            Dim drAux As DataRow = dsPruebaImportacion.Tables(tableName).NewRow()
                            ' The values are cloned so the next detail's reset of drAImportar does
                            ' not alter rows already previewed.
                            drAux.ItemArray = drAImportar.ItemArray.Clone
                            ' Rows that break a constraint of the structure, such as a duplicate
                            ' key, and any other add error are dropped silently, so the preview
                            ' can show fewer rows than were read.
                            Try
                                dsPruebaImportacion.Tables(tableName).Rows.Add(drAux)
                            Catch exc As ConstraintException

                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ERR_PROC_FILA_ARCH, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Devuelve el DataTable a utilizar para reemplazar en la grilla de campos.
    ''' </summary>
    Public Function ObtenerDtReemplazoDeCampo(indexDetalle As Integer, indexCampo As Integer) As DataTable
        ' Finds the replacement table tagged with the (detail, field) pair. A table with no rows
        ' is treated as not found and returns Nothing.
        Dim resp As DataTable
        Try
            resp = lsDtAReemplazar.Find(Function(x)
                                            Dim entry As KeyValuePair(Of Integer, Integer) = x.ExtendedProperties(EXTPROPINDEXESDT)
                                            Return entry.Key = indexDetalle And entry.Value = indexCampo
                                        End Function)
            If resp Is Nothing OrElse resp.Rows.Count = 0 Then resp = Nothing
        Catch ex As Exception
            Throw New Exception(String.Format(ERRORGENERICO, ex.Message), ex)
        End Try
        Return resp
    End Function

    ''' <summary>
    ''' Devuelve el formato que posee el campo pasado para que pueda ser grabado en la base con su reemplazo.
    ''' </summary>
    ''' <param name="campoImp"></param>
    ''' <returns></returns>
    Private Function ObtenerFormatoAGrabar(campoImp As CAMPOSIMP, indexDetalle As Integer, indexCampo As Integer) As String
        ' Rebuilds a field's format for saving: it keeps the SEPVALOR entry of the current
        ' FORMAT_, then adds one entry per replacement row. A row whose HASTA and DESDE values
        ' equal a HASTA pair in the current format is written as HASTA, every other row as DESDE,
        ' so rows added in the grid become DESDE.
        Dim resp As String = E_vacio
        Dim dt As DataTable = ObtenerDtReemplazoDeCampo(indexDetalle, indexCampo)
        Dim kvFormato As KeyValuePair(Of String, String())
        Dim lsFmtosFinal As List(Of KeyValuePair(Of String, String()))
        Dim lista As New List(Of KeyValuePair(Of String, String()))
        Try
            kvFormato = Nothing
            lsFmtosFinal = New List(Of KeyValuePair(Of String, String()))

            'Busco el sepval
            If campoImp.FORMAT_ <> E_vacio Then
                'Obtengo la lista con la información del formato
                lista = ObtenerFormatoCampoLista(campoImp.FORMAT_)
                'Busco el SEPVAL para guardarlo
                kvFormato = lista.Find(Function(x) x.Key = SEPVALOR)

                ' Find returns a default pair with a Nothing key when no SEPVALOR entry exists, so
                ' only a real entry is kept.
                If Not kvFormato.Key Is Nothing Then lsFmtosFinal.Add(kvFormato)
            End If

            'Verifico si tengo un formato para guarda.
            If dt IsNot Nothing Then
                For Each r As DataRow In dt.Rows
                    Dim arrValores(1) As String
                    arrValores(0) = NNString(r("HASTA"))
                    arrValores(1) = NNString(r("DESDE"))
                    Dim oper As String = If(lista.Exists(Function(x) x.Key = HASTA AndAlso x.Value(0) = arrValores(0) AndAlso x.Value(1) = arrValores(1)), HASTA, DESDE)
                    'Si los valores son comas los reemplazo por *
                    arrValores(0) = If(arrValores(0) = CharComa, ASTERISCO, arrValores(0))
                    arrValores(1) = If(arrValores(1) = CharComa, ASTERISCO, arrValores(1))
                    lsFmtosFinal.Add(New KeyValuePair(Of String, String())(oper, arrValores))
                Next
            End If

            If lsFmtosFinal.Count > 0 Then resp = ObtenerFormatoCampoString(lsFmtosFinal)

        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_FMT_GRB, ex.Message), ex)
        End Try

        Return resp
    End Function

    Public Function VerificarExistencia(nombreImpor As String) As Boolean
        Dim ExisteNombre As Boolean = False
        Try
            Dim dtImportacion As New DataTable()
            Dim impo As New IMPORTACIONES(EN)
            ' Single quotes in the name are doubled before it is placed in the SQL literal.
            impo.Consultar(dtImportacion, " WHERE NOMBRE_ = '" & Replace(nombreImpor, "'", "''") & "'")

            If dtImportacion.Rows.Count > 0 Then
                ExisteNombre = True
            End If

        Catch ex As Exception
            Throw New Exception(String.Format(ERR_VERIF_COD_IMP, ex.Message), ex)
        End Try

        Return ExisteNombre
    End Function

    ''' <summary>
    ''' Loads an exported configuration inside a transaction. Missing columns are added to each
    ''' dataset table from the system table's schema. Files are inserted with new numbers, keeping
    ''' the old number in CAMPNUARC_BASE. Each import is inserted, then its details are relinked to
    ''' the new import and file numbers, then the fields to the new detail numbers. Any exception is
    ''' swallowed after a rollback and False is returned.
    ''' </summary>
    Public Function ImportarXMLConfiguracion(dsImp As DataSet, Optional reemplaza As Boolean = False) As Boolean
        Dim retorno As Boolean = False
        Try
            EN.InicioTransaccion()
            EN.Worker.ReportProgress(0, MSGIMPCARXML)
            Dim dtImportacionesOri As DataTable = ConsultarImportaciones()
            Dim dtDetalles As DataTable = DtDetallesImp()
            Dim dtCampos As DataTable = DtCamposImp
            Dim dtArchivos As New DataTable
            Dim dtRelacionesArchImport As DataTable = New DataTable

            If dsImp IsNot Nothing Then
                Dim dt As DataTable
                Dim tablaImp As Tabla
                Dim dr As DataRow
                ' Recorro el dataset
                For Each dt In dsImp.Tables
                    'Me preparo para verificar si los campos existen en la tabla, en el caso que no exista voy a crearla en memoria
                    Dim tablaName As String = E_vacio
                    Select Case dt.TableName
                        Case XMLIMPORTACIONES
                            tablaName = TBLIMPORTACIONES
                        Case DETALLES
                            tablaName = TBLDETIMPORTACIONES
                        Case CAMPOS
                            tablaName = TBLCAMPOSIMP
                        Case ARCHIVOS
                            tablaName = TBLARCHIVOSIMP
                    End Select
                    tablaImp = Sistema.GetTabla(tablaName)
                    For Each col As DataColumn In tablaImp.Columns
                        If Not dt.Columns.Contains(col.ColumnName) Then
                            Dim newColumn = New DataColumn(col.ColumnName, col.DataType)
                            dt.Columns.Add(newColumn)
                        End If
                    Next
                Next

                'Verifico si tengo que eliminar algun archivo
                If reemplaza Then
                    Dim dtAEliminarArchi As DataTable = ConsultarArchivosImp(NNInt32(dsImp.Tables(XMLIMPORTACIONES).Rows(0)(CAMPNUMERO)))
                    For Each rAEliminar As DataRow In dtAEliminarArchi.Rows
                        Dim archivoAEliminar As New ARCHIVOSIMP(EN)
                        archivoAEliminar.SetProperty(rAEliminar)
                        archivoAEliminar.Eliminar(WHERENUM_ & archivoAEliminar.NUMERO_)
                    Next
                End If
                If dsImp.Tables.Contains(ARCHIVOS) Then
                    dtArchivos = dsImp.Tables(ARCHIVOS)
                    dtArchivos.Columns.Add(New DataColumn(CAMPNUARC_BASE))
                    For Each dr In dtArchivos.Rows
                        Dim archivo As New ARCHIVOSIMP(EN)
                        archivo.SetProperty(dr)
                        ' The old number is kept so details can be mapped from the file number in
                        ' the XML to the number assigned now. Only files whose Agregar returns
                        ' True are mapped.
                        Dim numeroViejo As Integer = archivo.NUMERO_
                        archivo.NUMERO_ = 0
                        'agrego el archivo y seteo el campo numero al dr
                        If archivo.Agregar Then
                            dr(CAMPNUARC_BASE) = numeroViejo
                            dr(CAMPNUMERO) = archivo.NUMERO_
                        End If
                    Next
                End If

                'Agrego la importación si no existe
                If dsImp.Tables.Contains(XMLIMPORTACIONES) Then
                    For Each rImp As DataRow In dsImp.Tables(XMLIMPORTACIONES).Rows
                        Dim impNueva As New IMPORTACIONES(EN)
                        impNueva.SetProperty(rImp)
                        Dim numeroViejo = impNueva.NUMERO_

                        ' With reemplaza, the stored import with the same name is deleted with all
                        ' its details and fields and its number is reused. When no import has that
                        ' name, Rows(0) throws and the catch rolls everything back.
                        If reemplaza Then
                            Dim dtIm As New DataTable
                            impNueva.Consultar(dtIm, " WHERE NOMBRE_ = '" & Replace(impNueva.NOMBRE_, "'", "''") & "'")
                            Dim NroImp As Integer = NNInt32(dtIm.Rows(0)(CAMPNUMERO))
                            If Not EliminarImportacion(NroImp) Then Throw New Exception(ERR_AFTER_DEL_IMP)
                            impNueva.NUMERO_ = NroImp
                        Else
                            impNueva.NUMERO_ = 0
                        End If
                        ' The imported definition starts with no last-import date.
                        impNueva.ULTIMP_ = Date.MinValue
                        'guardo la importacion
                        'saltear registros que no tienen dependencia
                        If impNueva.Agregar Then
                            If dsImp.Tables.Contains(DETALLES) Then
                                For Each rd As DataRow In dsImp.Tables(DETALLES).Rows
                                    'el detalle pertenece a la importacion
                                    If numeroViejo = NNInt32(rd(CAMPNUMIMP)) Then
                                        Dim det As New DETIMPORTACIONES(EN)
                                        det.SetProperty(rd)
                                        Dim numerodetviejo = det.NUMERO_
                                        det.NUMERO_ = 0
                                        det.NUMIMP_ = impNueva.NUMERO_
                                        For Each ra As DataRow In dtArchivos.Rows
                                            Dim numArchivoViejo As String = NNString(ra(CAMPNUARC_BASE))
                                            ' The detail gets the new number of the file whose old
                                            ' number matches the detail's CAMPNUARC. Rows without
                                            ' a mapped number are ignored.
                                            If (numArchivoViejo <> E_vacio) AndAlso NNInt32(numArchivoViejo) = NNInt32(rd(CAMPNUARC)) Then
                                                det.NUMARC_ = NNInt32(ra(CAMPNUMERO))
                                            End If
                                        Next

                                        If det.Agregar Then
                                            'Tengo que buscar los campos de la tabla
                                            If dsImp.Tables.Contains(CAMPOS) Then
                                                For Each rc As DataRow In dsImp.Tables(CAMPOS).Rows
                                                    'El campo pertenece al detalle
                                                    If numerodetviejo = NNInt32(rc(CAMPDETIMP)) Then
                                                        Dim cam As New CAMPOSIMP(EN)
                                                        cam.SetProperty(rc)
                                                        cam.NUMERO_ = 0
                                                        cam.DETIMP_ = det.NUMERO_
                                                        cam.Agregar()
                                                    Else
                                                        Continue For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    Else
                                        Continue For
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If

            EN.FinTransaccion()
            retorno = True

        Catch ex As Exception
            EN.RollbackTransaccion()
            retorno = False
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Consulta los campos que tienen valores con formatos para realizar un reemplazo.
    ''' </summary>
    ''' <param name="nroImportacion"></param>
    ''' <returns></returns>
    Public Function ConsultarCamposADefinir(nroImportacion As Integer) As DataTable
        ' Lists the fields of an import whose formula is exactly ATTRCAMPOSDEFINIDOS or
        ' ATTRCAMPOSDEF. The ATTRCAMPOSDEFINIDOS and CAMPFORMAT columns are left empty for the
        ' caller to fill; ObtenerValoresDefinidos later reads CAMPFORMAT.
        Dim dtResp As New DataTable
        dtResp.Columns.Add(CAMPDETIMP)
        dtResp.Columns.Add(CAMPNUMCAMPO)
        dtResp.Columns.Add(CAMPORDEN)
        dtResp.Columns.Add(CAMPTABLA)
        dtResp.Columns.Add(CAMPNOMBDB)
        dtResp.Columns.Add(CAMPCAMPO)
        dtResp.Columns.Add(CAMPCFORMUL)
        dtResp.Columns.Add(CAMPTIPDAT)
        dtResp.Columns.Add(ATTRCAMPOSDEFINIDOS)
        dtResp.Columns.Add(CAMPFORMAT)

        Dim dtCampos As DataTable = ConsultarCamposImportacion(nroImportacion)
        Dim drAux As DataRow
        For Each r As DataRow In dtCampos.Rows
            Dim frmt As String = NNString(r(CAMPCFORMUL))
            'la fórmula usa campos definidos
            If frmt = ATTRCAMPOSDEFINIDOS Or frmt = ATTRCAMPOSDEF Then
                drAux = dtResp.NewRow()
                drAux(CAMPDETIMP) = r(CAMPDETIMP)
                drAux(CAMPNUMCAMPO) = r(CAMPNUMERO)
                drAux(CAMPORDEN) = r(CAMPORDEN)
                drAux(CAMPTABLA) = r(CAMPTABLA)
                drAux(CAMPNOMBDB) = r(CAMPNOMBDB)
                drAux(CAMPCAMPO) = r(CAMPCAMPO)
                drAux(CAMPCFORMUL) = r(CAMPCFORMUL)
                drAux(CAMPTIPDAT) = r(CAMPTIPDAT)
                dtResp.Rows.Add(drAux)
            End If
        Next
        Return dtResp
    End Function

    ''' <summary>
    ''' Same selection as ConsultarCamposADefinir, taken from an in-memory field table. Order and
    ''' table come from the detail row with the same EXTPROPORDEN index, and an extra CAMPVALDEF
    ''' column is added. A table matching no detail gives an empty result.
    ''' </summary>
    Public Function CrearTablaCamposADefinir(dtCampos As DataTable, dtDetalle As DataTable) As DataTable
        Dim dtResp As New DataTable
        dtResp.Columns.Add(CAMPDETIMP)
        dtResp.Columns.Add(CAMPNUMCAMPO)
        dtResp.Columns.Add(CAMPORDEN)
        dtResp.Columns.Add(CAMPTABLA)
        dtResp.Columns.Add(CAMPNOMBDB)
        dtResp.Columns.Add(CAMPCAMPO)
        dtResp.Columns.Add(CAMPCFORMUL)
        dtResp.Columns.Add(CAMPTIPDAT)
        dtResp.Columns.Add(ATTRCAMPOSDEFINIDOS)
        dtResp.Columns.Add(CAMPVALDEF)
        dtResp.Columns.Add(CAMPFORMAT)


        'filtro la de campos por fila
        For Each drDet As DataRow In dtDetalle.Rows
            If NNInt16(dtCampos.ExtendedProperties(EXTPROPORDEN)) = NNInt16(drDet(EXTPROPORDEN)) Then
                'todos los campos
                For Each r As DataRow In dtCampos.Rows
                    Dim frmt As String = NNString(r(CAMPCFORMUL))
                    'la fórmula usa campos definidos
                    If frmt = ATTRCAMPOSDEFINIDOS Or frmt = ATTRCAMPOSDEF Then
                        Dim drAux As DataRow = dtResp.NewRow()
                        drAux(CAMPDETIMP) = r(CAMPDETIMP)
                        drAux(CAMPNUMCAMPO) = r(CAMPNUMERO)
                        drAux(CAMPORDEN) = drDet(CAMPORDEN)
                        drAux(CAMPTABLA) = drDet(CAMPTABLA)
                        drAux(CAMPNOMBDB) = r(CAMPNOMBDB)
                        drAux(CAMPCAMPO) = r(CAMPCAMPO)
                        drAux(CAMPCFORMUL) = r(CAMPCFORMUL)
                        drAux(CAMPTIPDAT) = r(CAMPTIPDAT)
                        dtResp.Rows.Add(drAux)
                    End If
                Next
            End If
        Next
        Return dtResp
    End Function

    ''' <summary>
    ''' Gives the foreign-key relation of a column as the (table, column) pair that
    ''' ObtenerPrimerValorFK turns into its lookup query.
    ''' </summary>
    Public Function ObtenerRelacionesFK(nombreTabla As String, campoDB As String) As KeyValuePair(Of String, String)
        Dim tablaAImp As Tabla = Sistema.GetTabla(nombreTabla, EN)
        Return tablaAImp.ObtenerRelacionesFK(campoDB)
    End Function

    ''' <summary>
    ''' Returns 0 when no defined-values table is set, and the empty constant when there is no
    ''' current field or the table has no rows. Otherwise it returns CAMPFORMAT from the first row
    ''' selected by WHERENUMDETIMP and MINORNUMCAMPO with the field's detail and number.
    ''' Select(...)(0) throws when no row matches.
    ''' </summary>
    Public Function ObtenerValoresDefinidos() As Object
        Dim resultado As Object = E_vacio
        If Not dtCamposADef Is Nothing Then
            'Obtengo los campos con formato definidos
            If Not campoActual Is Nothing And dtCamposADef.Rows.Count > 0 Then
                Dim nroDet As Integer = campoActual.DETIMP_
                Dim nroCamp As Integer = campoActual.NUMERO_
                resultado = dtCamposADef.Select(WHERENUMDETIMP & nroDet & MINORNUMCAMPO & nroCamp)(0).Item(CAMPFORMAT)
            End If
        Else
            resultado = 0
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Procesa una fila del archivo y devuelve un DataRow del detalle que se esta probando.
    ''' </summary>
    ''' <param name="currentRow"></param>
    ''' <param name="tablaDetalle"></param>
    ''' <param name="dtCampos"></param>
    ''' <returns></returns>
    Private Function ObtenerResultadoFilaArchivo(currentRow() As String, tablaDetalle As DataTable, dtCampos As DataTable) As DataRow
        ' Test version of one detail: DESDE fields must all resolve to non-empty values, otherwise
        ' the returned row keeps only what was set before the empty one. HASTA fields are filled
        ' only when every DESDE succeeded. With no DESDE fields cargoHasta stays False and the row
        ' is returned blank. The row is created from tablaDetalle but not added to it.
        Dim drAux As DataRow = tablaDetalle.NewRow()
        Dim tipoDato As String
        'inicializo el valor del campo de origen
        valCampOrigen = E_vacio
        Dim campo As New CAMPOSIMP(EN)
        Dim arrDesde() As DataRow
        Dim arrHasta() As DataRow
        arrDesde = dtCampos.Select(WHERETIPOENDESDE)
        arrHasta = dtCampos.Select(WHERETIPOENHASTA)
        Dim cargoHasta As Boolean
        Try
            'recorro primero los DESDE para ver sirve la línea
            For Each dr As DataRow In arrDesde
                'Cargo el campo
                campo.SetProperty(dr)
                ' Field names are trimmed because they are used directly as column names in the
                ' row.
                campo.CAMPDB_ = campo.CAMPDB_.Trim
                'seteo el valor que debe contener el campo
                valCampOrigen = ObtenerValorCampOrigen(campo, currentRow, valCampOrigen)
                'chequeo el tipo de valor que va a retornar
                If valCampOrigen = E_vacio Then
                    cargoHasta = False 'y salgo
                    Exit For
                Else
                    cargoHasta = True
                End If
                'Obtengo el nombre de la columna
                tipoDato = tablaDetalle.Columns(campo.CAMPDB_).DataType.Name
                drAux(campo.CAMPDB_) = ConvertirValor(tipoDato, valCampOrigen)
            Next

            'Si pudo cargar los DESDE carga los HASTA
            If cargoHasta Then
                'recorro segundo los HASTA
                For Each dr As DataRow In arrHasta
                    campo.SetProperty(dr)
                    campo.CAMPDB_ = campo.CAMPDB_.Trim
                    'chequeo el valor que debe contener el campo
                    valCampOrigen = ObtenerValorCampOrigen(campo, currentRow, valCampOrigen)
                    If valCampOrigen <> E_vacio Then
                        'Obtengo el nombre de la columna
                        tipoDato = tablaDetalle.Columns(campo.CAMPDB_).DataType.Name
                        drAux(campo.CAMPDB_) = ConvertirValor(tipoDato, valCampOrigen)
                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_TRY_OBTRESFILAARCH, ex.Message), ex)
        End Try

        Return drAux
    End Function

    ''' <summary>
    ''' Test run of a single detail over the first cantFilas non-empty rows. The result has the
    ''' structure of the detail's table, with FRMSQL columns retyped to String. CSV and TXT files
    ''' are read with TextFieldParser split on SEPARATORARCH in the default encoding, unlike the
    ''' CharPVC split used by the importers.
    ''' </summary>
    Public Function ProbarDetalleImportacion(detalle As DETIMPORTACIONES, archivo As ARCHIVOSIMP, dtCampos As DataTable, Optional cantFilas As Integer = 20) As DataTable
        Dim resp As New DataTable
        Dim cantFilasProcesadas As Integer = 0
        Dim filaCab As Integer = NNInt16(archivo.FILACAB_)
        Dim filaCom As Integer = NNInt16(archivo.FILACOM_)
        Dim currentRow() As String
        Dim nbDB As String
        Dim tieneCabecera As Boolean = NNBoolean(archivo.CONCAB_)

        Try
            'Carga el array con la cabecera que será utilizada para mapear con los campos.
            If tieneCabecera Then
                arrFilaCabecera = ObtenerCabeceraArchivo(archivo)
            Else
                arrFilaCabecera = Nothing
            End If
            'Obtengo la estructua de la table
            Dim tablaImp As Tabla = Sistema.GetTabla(detalle.TABLA_, EN)
            resp = tablaImp.ObtenerEstructura()

            For Each rw As DataRow In dtCampos.Rows
                nbDB = NNString(rw(CAMPNOMBDB))
                If NNString(rw(CAMPCAMPO)).Contains(FRMSQL) Then resp.Columns(nbDB).DataType = GetType(String)
            Next

            Select Case archivo.TIPO_
                Case IMPCSV, IMPTXT
                    'Obtengo las filas del archivo y verifico si alguna pertenece al detalle a probar
                    Using tfp As New TextFieldParser(archivo.PATH_, System.Text.Encoding.Default)
                        tfp.TextFieldType = FieldType.Delimited
                        tfp.SetDelimiters(SEPARATORARCH)

                        'Salto las filas hasta la cabecera inclusive
                        If NNBoolean(archivo.CONCAB_) Then
                            If filaCab = 0 Then filaCab = 1
                            For index As Integer = 0 To filaCab - 1
                                tfp.ReadFields()
                            Next
                        End If

                        Dim cantSaltarComentarios As Integer = 0
                        If filaCom <> 0 Then cantSaltarComentarios = filaCom - filaCab - 1

                        While Not tfp.EndOfData
                            If cantSaltarComentarios <> 0 Then
                                tfp.ReadFields()
                                cantSaltarComentarios -= 1
                                Continue While
                            End If
                            currentRow = tfp.ReadFields()
                            If Not EsFilaVacia(currentRow) Then
                                Dim drAux As DataRow = ObtenerResultadoFilaArchivo(currentRow, resp, dtCampos)
                                resp.Rows.Add(drAux)
                                cantFilasProcesadas += 1
                                ' A cantFilas of 0 or less never matches after the increment, so
                                ' the whole file is read.
                                If cantFilas = cantFilasProcesadas Then Exit While
                            End If
                        End While
                    End Using
                Case IMPEXCEL
                    resp = ProbarDetalleImportacionExcel(archivo, dtCampos, resp, tablaImp, filaCab, filaCom, cantFilas)
            End Select
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_VAL_COL, ex.Message), ex)
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' The loop starts at the header offset (row index 1 when a header sits at filaCab 0) and then
    ''' skips filaCom more rows. With a header and filaCom 4, data starts at index 5. Rows are added
    ''' to the caller's dtTabla, which is also the value returned.
    ''' </summary>
    Private Function ProbarDetalleImportacionExcel(archivo As ARCHIVOSIMP, dtCampos As DataTable, dtTabla As DataTable, tablaDetalle As Tabla, filaCab As Integer, filaCom As Integer, Optional cantFilas As Integer = 20) As DataTable
        rowsExcel = Enumerable.Empty(Of Row)
        bookXLS = New ExcelLibrary.SpreadSheet.Workbook
        sheetXLS = Nothing

        Dim cantFilasProcesadas As Integer = 0
        Dim resp As New DataTable
        Dim currentRow() As String
        Dim indiceCabecera As Integer = 0
        Dim indiceFila As Integer = 0
        Dim cantFilasXLS As Integer = 0
        Dim cantColumnasXLS As Integer = 0

        Try
            'inicializo con la estructura de la tabla
            resp = dtTabla
            If NNBoolean(archivo.CONCAB_) Then
                If filaCab <> 0 Then
                    indiceCabecera = filaCab
                Else
                    indiceCabecera = 1
                End If
            End If

            Dim rowsAux As IEnumerable(Of Row) = Nothing
            Dim extension As String = Path.GetExtension(archivo.PATH_).Replace(PUNTO, E_vacio).ToUpper()
            Select Case extension
                Case IMPXLS
                    'Cargo los datos de las filas del archivo.
                    'Verifico si el sheet ya esta cargado
                    If sheetXLS Is Nothing Then
                        bookXLS = ExcelLibrary.SpreadSheet.Workbook.Load(archivo.PATH_)
                        'obtengo el primer sheet
                        sheetXLS = bookXLS.Worksheets(0)
                    End If

                    cantFilasXLS = sheetXLS.Cells.Rows.Count
                    cantColumnasXLS = sheetXLS.Cells.LastColIndex + 1
                Case IMPXLSX
                    'Verifico si las filas ya fueron cargadas o es la primer importación del archivo
                    If Enumerable.Count(rowsExcel) = 0 Then
                        AbrirDocumentoExcel(archivo.PATH_)
                        rowsAux = ObtenerFilasExcel(doc)
                        rowsExcel = rowsAux
                    Else
                        rowsAux = rowsExcel
                    End If

                    cantFilasXLS = Enumerable.Count(rowsAux)
                    cantColumnasXLS = Enumerable.Count(rowsAux(0).Descendants(Of Cell)())
            End Select

            'Obtengo el indice donde comienza el detalle 
            If filaCom <> 0 Then indiceFila = filaCom

            'Recorro las filas a importar saltando la cabecera (si tiene) y los comentarios (si tiene)
            For nroFila As Integer = indiceCabecera To cantFilasXLS - 1
                If indiceFila <> 0 Then
                    indiceFila -= 1
                    Continue For
                Else
                    ''recorro las columnas
                    Dim lsFilaActual As New List(Of String)
                    For indexCol As Integer = 0 To cantColumnasXLS - 1
                        'Primer parametro el numero de fila y el segundo la columna a recorrer
                        Select Case extension
                            Case IMPXLS
                                lsFilaActual.Add(sheetXLS.Cells.Rows(nroFila).GetCell(indexCol).StringValue)
                            Case IMPXLSX
                                lsFilaActual.Add(ObtenerValorCeldaExcel(rowsAux(nroFila).Descendants(Of Cell)(indexCol)))
                        End Select
                    Next

                    currentRow = lsFilaActual.ToArray
                    If Not EsFilaVacia(currentRow) Then
                        Dim drAux As DataRow = ObtenerResultadoFilaArchivo(currentRow, resp, dtCampos)
                        resp.Rows.Add(drAux)
                        cantFilasProcesadas += 1
                        If cantFilas = cantFilasProcesadas Then Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_FIL_DET_PR, ex.Message), ex)
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Reads and normalizes the header row (line FILACAB_, or the first line when it is 0) by
    ''' trimming, replacing E_guionbajo with E_espacio, removing accents and upper-casing. The array
    ''' is reused when the path matches pathArchivoAnterior and arrFilaCabecera still holds values.
    ''' Methods that set arrFilaCabecera to Nothing therefore force a reread.
    ''' </summary>
    Public Function ObtenerCabeceraArchivo(archivo As ARCHIVOSIMP) As String()
        Dim resp As String() = {}
        Dim val As Integer = If(archivo.FILACAB_ <> 0, archivo.FILACAB_ - 1, 0)

        Try
            If pathArchivoAnterior <> E_vacio And pathArchivoAnterior = archivo.PATH_ Then
                If arrFilaCabecera IsNot Nothing AndAlso arrFilaCabecera.Count > 0 Then
                    Return arrFilaCabecera
                End If
            End If

            'separar segun el tipo de archivo
            Select Case archivo.TIPO_
                Case IMPCSV, IMPTXT
                    ' ReadLines is indexed positionally, so only lines up to the header are read.
                    ' A header line past the end yields Nothing and Split throws, which is wrapped
                    ' with ERR_OBT_CAB_ARCH.
                    resp = File.ReadLines(archivo.PATH_, System.Text.Encoding.GetEncoding(1252))(val).Split(CharPVC)
                Case IMPEXCEL
                    Dim tipo As String = Path.GetExtension(archivo.PATH_).Replace(PUNTO, E_vacio).ToUpper()
                    resp = ObtenerCabeceraExcel(archivo.PATH_, val, tipo)
            End Select

            For index As Integer = 0 To resp.Length - 1
                resp(index) = resp(index).Trim()
                resp(index) = resp(index).Replace(E_guionbajo, E_espacio)
                resp(index) = EliminarAcentos(resp(index))
                resp(index) = resp(index).ToUpper()
            Next
            ' The cache key is recorded only after a successful read.
            pathArchivoAnterior = archivo.PATH_
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_OBT_CAB_ARCH, ex.Message), ex)
        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Obtengo el WHERE para buscar la información en la BD si existe o no.
    ''' </summary>
    ''' <param name="campo">Campo a partir del cual se va a generar el SQL.</param>
    ''' <returns>Un String con el SQL para realizar la búsqueda del valor a importar en la base.</returns>
    Public Function ObtenerFormulaSQL(campo As CAMPOSIMP) As String
        ' Replaces each bracketed column reference in the field's formula with that column's value
        ' from the current row, written as an SQL literal for type GUI_SISTEMA & TIPDAT_. The text
        ' before the first BRACKET_OPEN is left unchanged.
        Dim formula As String = campo.FORMUL_
        'Separo los campos que serán evaluados
        Dim arrCampos() As String = formula.Split(New String() {BRACKET_OPEN}, StringSplitOptions.RemoveEmptyEntries)
        Dim charEval() As String = {BRACKET_CLOSE, SQOUTE, PLUSSTR, BRACKET_OPEN, E_espacio.ToString(), PARENTHESISCLOSE.ToString()}

        Try
            For i As Integer = 1 To arrCampos.Length - 1
                Dim nombreCampo As String = arrCampos(i)
                Dim valorCampo As String
                nombreCampo = nombreCampo.Trim
                ' Each reference ends at the first terminator found when the characters are tried
                ' in charEval's order, so a following space, quote or parenthesis is not taken as
                ' part of the name.
                For Each c As String In charEval
                    If nombreCampo.Contains(c) Then
                        nombreCampo = nombreCampo.Substring(0, nombreCampo.IndexOf(c))
                    End If
                Next

                valorCampo = ObtenerValorColFilaActual(nombreCampo)
                'Lo paso a formato SQL
                valorCampo = SQLValor(valorCampo, Type.GetType(GUI_SISTEMA & campo.TIPDAT_))

                'Puedo tener un campo que contenga [ y si lo elimino puedo repetir ese valor dentro del arreglo, le reemplazo a esta manera solo la primera vez
                formula = formula.Replace(BRACKET_OPEN & nombreCampo, valorCampo)
            Next
            Return formula
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Graba el log de prueba de importación.
    ''' </summary>
    ''' <param name="observ"></param>
    ''' <returns></returns>
    Public Function GrabarLogImportacion(observ As String) As Boolean
        ' Makes sure the GESTORIMPORTACION tree node and the LOGPREVIMPOR use case exist, creating
        ' them when Validar returns False, then writes observ to the log under that use case. A
        ' failed creation throws with the entity's message as the inner exception.
        Dim resultado As Boolean = False
        Dim msgError As String = E_vacio

        Try
            Dim ucaux As New USECASE(EN)
            Dim arbol As New ARBOL(EN) With {.CODIGO_ = GESTORIMPORTACION}
            'Verifico si existe el arbol para la importación
            If Not arbol.Validar Then
                'Lo creo si no existe
                arbol.LABEL_ = GESTORIMPORTACION
                arbol.PADRE_ = GESTORIMPORTACION
                If Not arbol.Agregar(False, msgError) Then Throw New Exception(ERR_CREAR_ARBOL & arbol.CODIGO_, New Exception(msgError))
            End If

            ucaux.CODIGO_ = LOGPREVIMPOR
            'Verifico si existe el usecase para la importación
            If Not ucaux.Validar Then
                'Lo creo si no existe
                ucaux.DESCRI_ = IMPORTACION
                ucaux.RAMA_ = GESTORIMPORTACION
                ucaux.LABEL_ = PREVIMPORTACION
                ucaux.NODO_ = LOGPREVIMPOR
                If Not ucaux.Agregar(False, msgError) Then Throw New Exception(ERR_CREAR_USECA & ucaux.CODIGO_, New Exception(msgError))
            End If

            EN.GrabarLog(ucaux.CODIGO_, observ, 0, E_vacio)
            resultado = True
        Catch ex As Exception
            Throw ex
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Disposes any previous package so only one XLSX stays open, then opens the new one read-only.
    ''' </summary>
    Private Sub AbrirDocumentoExcel(pathArchivo As String)
        If doc IsNot Nothing Then doc.Dispose()
        doc = SpreadsheetDocument.Open(pathArchivo, False)
    End Sub

    ''' <summary>
    ''' Returns Nothing for a cell without a value, which EsFilaVacia treats as empty. Shared-string
    ''' cells are resolved through the package's shared string table. Numeric text has PUNTO
    ''' replaced by CharComa.
    ''' </summary>
    Private Function ObtenerValorCeldaExcel(celda As Cell) As String
        Dim value As String = celda.CellValue?.InnerText
        Try
            If celda.CellValue Is Nothing Then Return Nothing
            If doc IsNot Nothing AndAlso celda.DataType IsNot Nothing AndAlso celda.DataType.Value = CellValues.SharedString Then
                Return doc.WorkbookPart.SharedStringTablePart.SharedStringTable.ChildElements.GetItem(Integer.Parse(value)).InnerText
            Else
                If IsNumeric(value) Then
                    value = value.Replace(PUNTO, CharComa).ToString(System.Globalization.CultureInfo.InvariantCulture)
                End If
            End If
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_GETLSTCAMP, ex.Message), ex)
        End Try

        Return value
    End Function

    ''' <summary>
    ''' Obtengo las filas de la primera hoja de un documento excel
    ''' </summary>
    ''' <param name="doc">El documento a analizar</param>
    ''' <returns></returns>
    Private Function ObtenerFilasExcel(doc As SpreadsheetDocument) As IEnumerable(Of Row)
        ' Uses the first sheet in workbook order and its SheetData rows. The rows are enumerated
        ' lazily and stored in rowsExcel as well as returned.
        Try
            'Obtengo la primera hoja para poder obtener las filas
            Dim hoja As Sheet = doc.WorkbookPart.Workbook.Sheets.GetFirstChild(Of Sheet)()
            Dim hojaTrabajo As Worksheet = TryCast(doc.WorkbookPart.GetPartById(hoja.Id.Value), WorksheetPart).Worksheet
            rowsExcel = hojaTrabajo.GetFirstChild(Of SheetData)().Descendants(Of Row)()
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_GETLSTCAMP, ex.Message), ex)
        End Try

        Return rowsExcel
    End Function

    ''' <summary>
    ''' Reads header row indexCabecera (0-based) of the first sheet. The XLS branch loads the
    ''' workbook into bookXLS and sheetXLS, and the XLSX branch reopens doc. Either way the
    ''' class-level workbook state is replaced.
    ''' </summary>
    Private Function ObtenerCabeceraExcel(pathArchivo As String, indexCabecera As Integer, tipo As String) As String()
        Dim resultado As String() = {}
        Try
            Select Case tipo
                Case IMPXLS
                    bookXLS = New ExcelLibrary.SpreadSheet.Workbook
                    bookXLS = ExcelLibrary.SpreadSheet.Workbook.Load(pathArchivo)
                    sheetXLS = bookXLS.Worksheets(0)
                    Dim cantColumnasXLS As Integer = sheetXLS.Cells.LastColIndex + 1
                    Dim lsColCabeceraActual As New List(Of String)
                    For indexCol As Integer = 0 To cantColumnasXLS - 1
                        'Primer parametro el numero de fila y el segundo la columna a recorrer
                        lsColCabeceraActual.Add(sheetXLS.Cells.Rows(indexCabecera).GetCell(indexCol).StringValue)
                    Next

                    resultado = lsColCabeceraActual.ToArray
                Case IMPXLSX
                    AbrirDocumentoExcel(pathArchivo)
                    ' The header row is taken by position among the sheet's rows, and its cells by
                    ' order of appearance.
                    Dim fila As Row = ObtenerFilasExcel(doc)(indexCabecera)
                    'Recorro las celdas obteniendo el valor
                    Dim cantColumnasXLS As Integer = fila.Descendants(Of Cell).Count

                    Dim lsColCabeceraActual As New List(Of String)
                    For indexCol As Integer = 0 To cantColumnasXLS - 1
                        lsColCabeceraActual.Add(ObtenerValorCeldaExcel(fila.Descendants(Of Cell)(indexCol)))
                    Next

                    resultado = lsColCabeceraActual.ToArray
            End Select
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_GET_CAMP_LIST, ex.Message), ex)
        End Try

        Return resultado
    End Function

    Public Sub CerrarDocumentoExcel()
        ' Closes the XLSX package opened by the last reading method. Does nothing when none was
        ' opened.
        If doc IsNot Nothing Then
            Try
                doc.Close()
            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Crea un diccionario de funciones SQL a partir del registro cuando tiene campos evaluables.
    ''' </summary>
    ''' <param name="dr">DataRow a analizar</param>
    ''' <returns></returns>
    Private Function CrearDiccionarioFuncSQL(dr As DataRow) As Dictionary(Of String, String)
        'creo el diccionario de funciones Sql
        Dim dicFuncsSQL As New Dictionary(Of String, String)
        ' Maps each column whose text contains FRMSQL to that text. Column names are unique within
        ' a DataTable, so Add does not meet a duplicate key.
        Try
            For Each c As DataColumn In dr.Table.Columns
                Dim val As String = NNString(dr(c.ColumnName))
                If val.Contains(FRMSQL) Then dicFuncsSQL.Add(c.ColumnName, val)
            Next
        Catch ex As Exception
            Throw New Exception(String.Format(ERR_CREA_DIC_FUNC_SQL, ex.Message), ex)
        End Try

        Return dicFuncsSQL
    End Function

End Class

End Namespace

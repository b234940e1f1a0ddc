' A maintenance toolbox form that builds a panel of progress fields, a log memo and a button bar
' when it loads, and sends every button press through one click handler. Most of the code finds
' database fields whose text begins with an RTF header, then counts them, samples them, or
' rewrites them as plain text through a hidden RichTextBox, reporting progress into the panel and
' the log as it goes. The _convirtiendoRtf and _cancelarRtf flags are shared state: the click
' handler reads them to block new work during a run and to ask a run to stop between rows. Other
' buttons log in to a web API for a bearer token and send an accounting movement, compress or
' expand folders, request locks, or refresh account credentials.
Imports Krypton.Toolkit
Imports BaseForms
Imports JaldaVan
Imports Comunes
Imports System.Net.Http
Imports System.Text

Public Class Form1
    Inherits FrmBase

    ''' <summary>
    ''' GetMovContable fills this set before each API call, and the handler replaces it with a fresh
    ''' DataSet afterwards, so the next press starts from an empty set.
    ''' </summary>
    Private ds As New DataSet
    Private bw As New ContableBW(Ent)
    ''' <summary>
    ''' True while a conversion is running, and bt_HizoClick then refuses every button except
    ''' cancel. Clicks can arrive during a run because SetProgresoRtf calls Application.DoEvents.
    ''' </summary>
    Private _convirtiendoRtf As Boolean
    ''' <summary>
    ''' The cancel button sets this, and conversion loops check it between fields and rows. Only
    ''' ReiniciarProgresoRtf clears it, so a cancel stays in force until the next operation resets
    ''' progress.
    ''' </summary>
    Private _cancelarRtf As Boolean
    ''' <summary>
    ''' Holds the whole log. Each append copies the full text into the BT_LOG_RTF memo.
    ''' </summary>
    Private ReadOnly _logRtf As New StringBuilder

    ''' <summary>
    ''' Describes one table to convert: the key column used in each UPDATE's WHERE clause, whether
    ''' that key must be quoted as text, the columns to scan, and a label for messages.
    ''' </summary>
    Private Class DestinoRtf
        Public Tabla As String
        Public CampoPk As String
        Public PkEsTexto As Boolean
        Public Campos() As String
        Public Etiqueta As String
    End Class

    ''' <summary>
    ''' Each factory call builds a new descriptor, so callers can never share or change one
    ''' another's instance.
    ''' </summary>
    Private Function DestinoRtfNoContables() As DestinoRtf
        Return New DestinoRtf With {.Tabla = "NO_CONTABLES", .CampoPk = "CODIGO", .PkEsTexto = False, .Campos = New String() {"VARCHAR_0"}, .Etiqueta = "No contables"}
    End Function

    Private Function DestinoRtfContables() As DestinoRtf
        Return New DestinoRtf With {.Tabla = "CONTABLES", .CampoPk = "NUMINT", .PkEsTexto = False, .Campos = New String() {"VARCHAR_0"}, .Etiqueta = "Contables"}
    End Function

    Private Function DestinoRtfPlantillas() As DestinoRtf
        Return New DestinoRtf With {.Tabla = "PLANTILLAS", .CampoPk = "CODIGO", .PkEsTexto = True, .Campos = New String() {"CABECERA", "PIE", "DETALLE"}, .Etiqueta = "Plantillas"}
    End Function

    Private Function DestinoRtfArticulos() As DestinoRtf
        Return New DestinoRtf With {.Tabla = "ARTICULOS", .CampoPk = "CODIGO", .PkEsTexto = True, .Campos = New String() {"VARCHAR_0"}, .Etiqueta = "Artículos"}
    End Function

    ''' <summary>
    ''' The order of this array sets the order in which tables are counted, sampled and converted.
    ''' </summary>
    Private Function DestinosRtf() As DestinoRtf()
        Return New DestinoRtf() {DestinoRtfNoContables(), DestinoRtfContables(), DestinoRtfPlantillas(), DestinoRtfArticulos()}
    End Function

    ''' <summary>
    ''' NNString turns null into text first. Leading whitespace is ignored and case does not matter,
    ''' so "  {\RTF1..." counts as RTF but "x{\rtf..." does not.
    ''' </summary>
    Private Function EsRtf(ByVal texto As String) As Boolean
        Return FuncionesComunes.NNString(texto).TrimStart().StartsWith("{\rtf", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Builds the server-side filter that pairs with EsRtf. It matches only values that start
    ''' exactly with "{\rtf", with no leading spaces, and the cast to VARCHAR(8000) means only the
    ''' start of the value is compared.
    ''' </summary>
    Private Function SqlWhereEsRtf(ByVal campo As String) As String
        Return "CAST(" & campo & " AS VARCHAR(8000)) LIKE '{\rtf%'"
    End Function

    ''' <summary>
    ''' Returns 0 when the query gives back no table or no rows.
    ''' </summary>
    Private Function ContarRtfCampo(ByVal tabla As String, ByVal campo As String) As Integer
        Dim dt As DataTable = Ent.Query("SELECT COUNT(*) AS CANT FROM " & tabla & " WHERE " & SqlWhereEsRtf(campo))
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return 0
        Return FuncionesComunes.NNInt32(dt.Rows(0)("CANT"))
    End Function

    ''' <summary>
    ''' Sums the matches of each column on its own, so a PLANTILLAS row with RTF in both CABECERA
    ''' and PIE adds 2. ConvertirDestinoRtf counts the same (row, column) pairs as it goes, so its
    ''' progress reaches this total.
    ''' </summary>
    Private Function ContarRtfDestino(ByVal dest As DestinoRtf) As Integer
        Dim total As Integer = 0
        For Each campo As String In dest.Campos
            total += ContarRtfCampo(dest.Tabla, campo)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Recounts every column of every destination and logs one "TABLA.CAMPO=n" line each, plus the
    ''' grand total.
    ''' </summary>
    Private Sub ContarTodosRtf()
        ReiniciarProgresoRtf()
        AppendLogRtf("Contando registros con RTF...")

        Dim total As Integer = 0
        For Each dest As DestinoRtf In DestinosRtf()
            For Each campo As String In dest.Campos
                Dim cant As Integer = ContarRtfCampo(dest.Tabla, campo)
                total += cant
                AppendLogRtf("- " & dest.Tabla & "." & campo & "=" & cant.ToString)
            Next
        Next

        ' A total of 0 clears the panel fields, resets the bar and puts the window title back.
        SetProgresoRtf("", "", 0, 0, 0, 0, 0)
        AppendLogRtf("Total de registros con RTF: " & total.ToString)
    End Sub

    ''' <summary>
    ''' Decodes up to 10 RTF values in all and logs them without writing anything. The cap is shared
    ''' by every destination, so the first ones fill it first: if NO_CONTABLES has 10 matches, no
    ''' other table is sampled.
    ''' </summary>
    Private Sub PreviewTodosRtf()
        ReiniciarProgresoRtf()
        AppendLogRtf("Muestreando conversión (10 registros por destino, sin grabar)...")

        Dim totalMuestras As Integer = 0
        ' One RichTextBox is reused for every sample and disposed when sampling ends.
        Using rtb As New RichTextBox
            For Each dest As DestinoRtf In DestinosRtf()
                If totalMuestras >= 10 Then Exit For
                For Each campo As String In dest.Campos
                    If totalMuestras >= 10 Then Exit For
                    ' FIRST 10 limits each query, and the totalMuestras checks limit the overall
                    ' count.
                    Dim query As String = "SELECT FIRST 10 " & dest.CampoPk & " AS CLAVE, " & campo & " AS VALOR FROM " & dest.Tabla & " WHERE " & SqlWhereEsRtf(campo)
                    Dim dt As DataTable = Ent.Query(query)
                    If dt Is Nothing Then Continue For

                    For Each dr As DataRow In dt.Rows
                        If totalMuestras >= 10 Then Exit For
                        Dim omitido As Boolean = False
                        Dim txt As String = TextoPlanoDesdeRtf(FuncionesComunes.NNString(dr("VALOR")), rtb, omitido)
                        totalMuestras += 1
                        AppendLogRtf(String.Empty)
                        AppendLogRtf(totalMuestras.ToString & "/10. " & dest.Tabla & "." & campo & " " & dest.CampoPk & " = " & FuncionesComunes.NNString(dr("CLAVE")))
                        If omitido Then
                            AppendLogRtf("    Omitido: no es RTF o quedó vacío.")
                        Else
                            ' Each sample is shown on one line and cut to 280 characters.
                            AppendLogRtf("    " & RecortarLog(txt, 280))
                        End If
                    Next
                Next
            Next
        End Using

        If totalMuestras = 0 Then AppendLogRtf("No hubo registros RTF para mostrar.")
    End Sub

    ''' <summary>
    ''' Counts all destinations first so it can show a single total, then converts each table with
    ''' confirmar False (no prompt per table, no progress reset between tables, so the log builds up
    ''' across them) and manejarEstado False, because this method holds the busy flag for the whole
    ''' run.
    ''' </summary>
    Private Sub ConvertirTodosRtf()
        Dim total As Integer = 0
        For Each dest As DestinoRtf In DestinosRtf()
            total += ContarRtfDestino(dest)
        Next

        If total = 0 Then
            ReiniciarProgresoRtf()
            AppendLogRtf("No hay registros RTF para convertir.")
            Exit Sub
        End If

        Dim rsp As DialogResult = MessageBox.Show(
            "Hay " & total.ToString & " registros futuros a probar. Se pedirá confirmación por cada tabla." & Environment.NewLine &
            "La conversión usa transacción y deshace si ocurre un error.",
            Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Any answer other than Yes ends the method before the busy flag is set.
        If rsp <> DialogResult.Yes Then Exit Sub

        ReiniciarProgresoRtf()
        _convirtiendoRtf = True
        Try
            For Each dest As DestinoRtf In DestinosRtf()
                ' Exit Sub inside the Try still runs the Finally block, so the busy flag is
                ' cleared after a cancel.
                If _cancelarRtf Then Exit Sub
                ConvertirDestinoRtf(dest, False, False)
            Next
        Finally
            _convirtiendoRtf = False
        End Try
    End Sub

    ''' <summary>
    ''' Converts every RTF field of one table to plain text, one UPDATE per row, with the table's
    ''' active before-update triggers paused for the run.
    ''' </summary>
    Private Sub ConvertirDestinoRtf(ByVal dest As DestinoRtf, ByVal confirmar As Boolean, Optional ByVal manejarEstado As Boolean = True)
        ' The table is recounted here, so the progress total matches the current data. With
        ' confirmar False the message is added to the caller's running log instead of a fresh one.
        Dim total As Integer = ContarRtfDestino(dest)
        If total = 0 Then
            If confirmar Then
                ReiniciarProgresoRtf()
                AppendLogRtf(dest.Etiqueta & ": no hay RTF para convertir.")
            Else
                AppendLogRtf(dest.Etiqueta & ": sin RTF.")
            End If
            Exit Sub
        End If

        If confirmar Then
            Dim rsp As DialogResult = MessageBox.Show("Hay " & total.ToString & " registros RTF en " & dest.Etiqueta & "." & Environment.NewLine &
                                                      "Se va a probar la conversión en transacción. Sí para continuar, No para omitir, Cancelar para detener.",
                                                      Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Only Yes continues. When confirmar is True, progress is reset only after the user
            ' agrees.
            If rsp <> DialogResult.Yes Then Exit Sub
            ReiniciarProgresoRtf()
        End If
        ' Single-table buttons take the default True and manage the busy flag themselves.
        ' ConvertirTodosRtf passes False because it already holds the flag.
        If manejarEstado Then _convirtiendoRtf = True

        Dim convertidos As Integer = 0
        Dim omitidos As Integer = 0
        Dim errores As Integer = 0
        Dim procesados As Integer = 0
        ' Starts as Nothing, so the Finally block can call ReanudarTriggers even if pausing
        ' throws.
        Dim triggersPausados As List(Of String) = Nothing
        Try
            ' Triggers are paused before any row is read. Only the names that were actually
            ' deactivated come back, so only those are reactivated later.
            triggersPausados = PausarTriggersBeforeUpdate(dest.Tabla)
            Using rtb As New RichTextBox
                For Each campo As String In dest.Campos
                    If _cancelarRtf Then Exit For
                    ' All matching rows of a column are loaded before any update. Converted values
                    ' no longer start with "{\rtf", so running the method again picks up only rows
                    ' that were skipped, failed or left by a cancel.
                    Dim query As String = "SELECT " & dest.CampoPk & " AS CLAVE, " & campo & " AS VALOR FROM " & dest.Tabla & " WHERE " & SqlWhereEsRtf(campo)
                    Dim dt As DataTable = Ent.Query(query)
                    If dt Is Nothing Then Continue For

                    For Each dr As DataRow In dt.Rows
                        If _cancelarRtf Then Exit For
                        ' Counts every (row, column) pair, including skipped and failed ones, so
                        ' without a cancel it reaches total when the counts have not changed in
                        ' the meantime.
                        procesados += 1
                        Dim clave As String = FuncionesComunes.NNString(dr("CLAVE"))
                        Dim omitido As Boolean = False
                        Dim txt As String = TextoPlanoDesdeRtf(FuncionesComunes.NNString(dr("VALOR")), rtb, omitido)
                        If omitido Then
                            omitidos += 1
                        Else
                            Dim whereClave As String
                            ' Text keys are quoted through SQLTexto. Numeric keys go into the SQL
                            ' as read.
                            If dest.PkEsTexto Then
                                whereClave = dest.CampoPk & "=" & FuncionesComunes.SQLTexto(clave)
                            Else
                                whereClave = dest.CampoPk & "=" & clave
                            End If
                            Dim err As String = String.Empty
                            ' On failure the reason comes back in err. The row is counted as an
                            ' error and the loop moves on to the next row.
                            If Ent.EjecutarQuery("UPDATE " & dest.Tabla & " SET " & campo & "=" & FuncionesComunes.SQLTexto(txt) & " WHERE " & whereClave, True, err) Then
                                convertidos += 1
                            Else
                                errores += 1
                                AppendLogRtf("Error en " & dest.Tabla & "." & campo & " " & clave & " " & err)
                            End If
                        End If

                        ' Refreshes the display on the first pair, every 25th and the last, which
                        ' limits DoEvents calls. With a total of 60 it refreshes at 1, 25, 50 and
                        ' 60.
                        If procesados = 1 OrElse procesados Mod 25 = 0 OrElse procesados = total Then
                            SetProgresoRtf(dest.Tabla & "." & campo, clave, procesados, total, convertidos, omitidos, errores)
                        End If
                    Next
                Next
            End Using

            ' This final update after the loops also shows the right count when the run was
            ' cancelled part-way.
            SetProgresoRtf(dest.Tabla, "", procesados, total, convertidos, omitidos, errores)
            If _cancelarRtf Then
                AppendLogRtf(dest.Etiqueta & ": conversión cancelada. Convertidos temporalmente: " & convertidos.ToString & ". Omitidos: " & omitidos.ToString & ". Errores: " & errores.ToString)
            Else
                AppendLogRtf(dest.Etiqueta & ": completada. Convertidos: " & convertidos.ToString & ". Omitidos: " & omitidos.ToString & ". Errores: " & errores.ToString)
            End If
        Finally
            ' Runs even when an exception escapes, so paused triggers are turned back on and the
            ' busy flag is released.
            ReanudarTriggers(triggersPausados)
            If manejarEstado Then _convirtiendoRtf = False
        End Try
    End Sub

    ''' <summary>
    ''' Reads the system trigger table for active triggers of type 3 on the named table and
    ''' deactivates each one. The relation name is compared exactly as passed in. A trigger that
    ''' cannot be deactivated is logged and left out of the returned list.
    ''' </summary>
    Private Function PausarTriggersBeforeUpdate(ByVal tabla As String) As List(Of String)
        Dim nombres As New List(Of String)
        Dim dt As DataTable = Ent.Query("SELECT RDB$TRIGGER_NAME AS NOMBRE FROM RDB$TRIGGERS WHERE RDB$RELATION_NAME = " & FuncionesComunes.SQLTexto(tabla) & " AND RDB$TRIGGER_TYPE = 3 AND COALESCE(RDB$TRIGGER_INACTIVE, 0) = 0")
        If dt Is Nothing Then Return nombres

        For Each dr As DataRow In dt.Rows
            ' Trim removes the padding that the system table's fixed-width name column carries, so
            ' the name can be used in ALTER TRIGGER.
            Dim nombre As String = FuncionesComunes.NNString(dr("NOMBRE")).Trim()
            If nombre = String.Empty Then Continue For

            Dim err As String = String.Empty
            If Ent.EjecutarQuery("ALTER TRIGGER " & nombre & " INACTIVE", True, err) Then
                nombres.Add(nombre)
            Else
                AppendLogRtf("No se pudo pausar trigger " & nombre & ": " & err)
            End If
        Next

        If nombres.Count > 0 Then
            AppendLogRtf("Triggers pausados temporalmente en " & tabla & ": " & String.Join(", ", nombres))
        End If

        Return nombres
    End Function

    ''' <summary>
    ''' Accepts Nothing, which happens when pausing never returned. Failures are logged, and the
    ''' remaining triggers are still tried.
    ''' </summary>
    Private Sub ReanudarTriggers(ByVal nombres As List(Of String))
        If nombres Is Nothing Then Exit Sub

        For Each nombre In nombres
            Dim err As String = String.Empty
            If Not Ent.EjecutarQuery("ALTER TRIGGER " & nombre & " ACTIVE", True, err) Then
                AppendLogRtf("No se pudo reactivar trigger " & nombre & ": " & err)
            End If
        Next

        If nombres.Count > 0 Then
            AppendLogRtf("Triggers reactivados: " & String.Join(", ", nombres))
        End If
    End Sub

    ''' <summary>
    ''' Returns the original input unchanged, with omitido True, when the value is not RTF, when
    ''' parsing throws, when the decoded text is empty, or when the decoded text itself still starts
    ''' like RTF. Otherwise it returns the trimmed text cut to 10240 characters, so text that
    ''' decodes to 12000 characters returns its first 10240.
    ''' </summary>
    Private Function TextoPlanoDesdeRtf(ByVal rtf As String, ByVal rtb As RichTextBox, ByRef omitido As Boolean) As String
        omitido = False
        Dim s As String = FuncionesComunes.NNString(rtf).Trim()
        If Not EsRtf(s) Then
            omitido = True
            ' Returns rtf, not the trimmed s, so skipped values are reported exactly as stored.
            Return rtf
        End If

        Try
            ' Setting Rtf parses the markup, and invalid RTF throws, which lands in the Catch
            ' below.
            rtb.Rtf = s
            Dim txt As String = FuncionesComunes.NNString(rtb.Text).Trim()
            If txt = String.Empty OrElse EsRtf(txt) Then
                omitido = True
                Return rtf
            End If
            If txt.Length > 10240 Then Return txt.Substring(0, 10240)
            Return txt
        Catch
            omitido = True
            Return rtf
        End Try
    End Function

    ''' <summary>
    ''' Called at the start of each top-level RTF operation. It clears the log, the cancel request,
    ''' the bar, the panel fields and the memo.
    ''' </summary>
    Private Sub ReiniciarProgresoRtf()
        _logRtf.Clear()
        _cancelarRtf = False
        pbRtf.Value = 0
        pbRtf.Maximum = 100
        SetProgresoRtf("", "", 0, 0, 0, 0, 0)
        If Me.DP.items.Item("BT_LOG_RTF") IsNot Nothing Then Me.DP.items.Item("BT_LOG_RTF").Valor = ""
    End Sub

    ''' <summary>
    ''' Each panel item is written only if it exists. A total above 0 shows "actual/total" and sizes
    ''' the bar, while 0 resets the bar and the title. DoEvents repaints and handles waiting clicks,
    ''' including cancel, because the conversion runs on the UI thread.
    ''' </summary>
    Private Sub SetProgresoRtf(ByVal tabla As String, ByVal clave As String, ByVal actual As Integer, ByVal total As Integer, ByVal convertidos As Integer, ByVal omitidos As Integer, ByVal errores As Integer)
        If Me.DP.items.Item("TABLA_RTF") IsNot Nothing Then Me.DP.items.Item("TABLA_RTF").Valor = tabla
        If Me.DP.items.Item("CLAVE_RTF") IsNot Nothing Then Me.DP.items.Item("CLAVE_RTF").Valor = clave
        If Me.DP.items.Item("PROG_RTF") IsNot Nothing Then
            If total > 0 Then
                Me.DP.items.Item("PROG_RTF").Valor = actual.ToString & "/" & total.ToString
            Else
                Me.DP.items.Item("PROG_RTF").Valor = actual.ToString
            End If
        End If
        If Me.DP.items.Item("OK_RTF") IsNot Nothing Then Me.DP.items.Item("OK_RTF").Valor = convertidos.ToString
        If Me.DP.items.Item("OM_RTF") IsNot Nothing Then Me.DP.items.Item("OM_RTF").Valor = omitidos.ToString
        If Me.DP.items.Item("ERR_RTF") IsNot Nothing Then Me.DP.items.Item("ERR_RTF").Valor = errores.ToString

        If total > 0 Then
            pbRtf.Maximum = total
            ' Math.Min keeps Value within Maximum, since the ProgressBar throws when Value goes
            ' above Maximum.
            pbRtf.Value = Math.Min(actual, total)
        Else
            pbRtf.Maximum = 100
            pbRtf.Value = 0
        End If
        If total > 0 Then
            Text = "Progreso RTF: " & actual.ToString & " de " & total.ToString & " " & tabla
        Else
            Text = "Herramientas"
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A line break goes only between entries, so the log never starts with an empty line.
    ''' </summary>
    Private Sub AppendLogRtf(ByVal linea As String)
        If _logRtf.Length > 0 Then _logRtf.AppendLine()
        _logRtf.Append(linea)
        If Me.DP.items.Item("BT_LOG_RTF") IsNot Nothing Then Me.DP.items.Item("BT_LOG_RTF").Valor = _logRtf.ToString
    End Sub

    ''' <summary>
    ''' CRLF is replaced before LF, so a CRLF pair becomes one space instead of two. A 300-character
    ''' text becomes its first 280 characters followed by "...".
    ''' </summary>
    Private Function RecortarLog(ByVal texto As String, ByVal maxLen As Integer) As String
        Dim s As String = FuncionesComunes.NNString(texto).Replace(vbCrLf, " ").Replace(vbLf, " ")
        If s.Length <= maxLen Then Return s
        Return s.Substring(0, maxLen) & "..."
    End Function

    ''' <summary>
    ''' Cancel is checked before the busy flag, so it is the only button that works during a
    ''' conversion. Only RTF conversions set that flag, so the awaited API actions do not block
    ''' other clicks.
    ''' </summary>
    Private Async Sub bt_HizoClick(ByVal d As DataItem) Handles bt.HizoClick
        If d Is Nothing Then Exit Sub

        If d.Nombre = "BT_CANCELAR_RTF" Then
            _cancelarRtf = True
            AppendLogRtf("Cancelación solicitada...")
            Exit Sub
        End If
        If _convirtiendoRtf Then
            MessageBox.Show("Hay una conversión RTF en curso.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Select Case d.Nombre
            Case "BUSCAR_RTF"
                ContarTodosRtf()
            Case "PREVIEW_RTF"
                PreviewTodosRtf()
            Case "CONVERTIR_NO_CONTABLES_RTF"
                ConvertirDestinoRtf(DestinoRtfNoContables(), True)
            Case "CONVERTIR_CONTABLES_RTF"
                ConvertirDestinoRtf(DestinoRtfContables(), True)
            Case "CONVERTIR_PLANTILLAS_RTF"
                ConvertirDestinoRtf(DestinoRtfPlantillas(), True)
            Case "CONVERTIR_ARTICULOS_RTF"
                ConvertirDestinoRtf(DestinoRtfArticulos(), True)
            Case "CONVERTIR_TODOS_RTF"
                ConvertirTodosRtf()
            Case "COMPRIMIR_ARCHIVO"
                FuncionesComunes.ComprimirArchivo("c:\ws\a comprimir", "c:\ws\comprimido")
            Case "DESCOMPRIMIR_ARCHIVO"
                FuncionesComunes.DescomprimirArchivo("c:\ws\comprimido", "c:\ws\descomprimido")
            Case "INSERTAR_ENVIADA"
                ' Loads movement 54 into ds and sends it. The set is replaced only after the await
                ' completes.
                bw.GetMovContable(54, ds, False)
                Await InsertarMovimientoContable(ds, 0)
                ds = New DataSet
            Case "ELIMINAR_ENVIADA"
                bw.GetMovContable(54, ds, False)
                Await EliminarMovimientoContable(ds)
                ds = New DataSet
            Case "ANULAR_ENVIADA"
                bw.GetMovContable(54, ds, False)
                Await AnularMovimientoContable(ds)
                ds = New DataSet
            Case "INGRESAR", "INGRESAR_Sobre_Cierre_De_Caja"
                ' The button name itself is used as the lock key.
                If Ent.TryInsertLockRequest(d.Nombre) Then
                    MsgBox("Entrando a " & d.Nombre, MsgBoxStyle.Information, "Atención", "Aviso", "", 0, False)
                Else
                    MsgBox("Aun no se otorgaron permisos de acceso.", MsgBoxStyle.Information, "Atención", "Aviso", "", 0, False)
                End If
            Case "NUMINT_CONTR"
                ' For each account that is neither deleted nor closed, sets NUMINT_ from
                ' cuitnumint, validates, stores the encrypted CUIT_ as PASSWD_ and moves ACTIVO_ a
                ' year past today, then saves. An error stops only that company and is shown with
                ' its name. The title shows the current company while DoEvents keeps the window
                ' repainting.
                Dim f As New CUENTAS(Ent)
                Dim dt As New DataTable
                f.Consultar(dt, "SELECT * FROM CUENTAS WHERE DELETED_='F' AND BAJA_='F'")
                For Each dr As DataRow In dt.Rows
                    Try
                        Me.Text = FuncionesComunes.NNString(dr("razonsocia"))
                        Application.DoEvents()
                        f.NUMINT_ = FuncionesComunes.NNInt32(dr("cuitnumint"))
                        f.Validar()
                        f.PASSWD_ = EncriptadorWS.EncriptarCadena(f.CUIT_)
                        f.ACTIVO_ = DateTime.Today.AddDays(365)
                        f.Modificar()
                    Catch ex As Exception
                        MsgBox("Problema con la empresa " & FuncionesComunes.NNString(dr("nombre")) & " - " & ex.Message, MsgBoxStyle.Information, "Atención", "Aviso", "", 0, False)
                    End Try
                Next
            Case "CANCELAR_DP_R"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Logs in first and stops with a message if no token comes back. The dataset is written as XML
    ''' and sent as the body of a DELETE request carrying the bearer token.
    ''' </summary>
    Private Async Function EliminarMovimientoContable(ByVal dto As System.Data.DataSet) As Task
        Dim apikey As String = Await IniciarSesion()

        If String.IsNullOrEmpty(apikey) Then
            MessageBox.Show("No se pudo iniciar sesión.")
            Exit Function
        End If
        Dim xmlData As String
        Using sw As New System.IO.StringWriter()
            dto.WriteXml(sw)
            xmlData = sw.ToString()
        End Using

        ' A new HttpClient is created for each call and disposed by the Using block.
        Using client As New System.Net.Http.HttpClient()
            client.BaseAddress = New Uri("http://localhost:53647/")
            client.DefaultRequestHeaders.Accept.Clear()
            client.DefaultRequestHeaders.Accept.Add(New System.Net.Http.Headers.MediaTypeWithQualityHeaderValue("application/json"))

            ' Configurar el token en los encabezados
            client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", apikey)

            ' Asegurarse de que el contenido de la solicitud DELETE sea enviado correctamente
            Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(xmlData)
            ' The body is the XML text encoded as one JSON string literal, not as an object,
            ' unlike the insert request, which wraps the XML in a DTO.
            Dim content As New System.Net.Http.StringContent(jsonString, System.Text.Encoding.UTF8, "application/json")

            ' Enviar la solicitud DELETE usando HttpRequestMessage para poder agregar el contenido
            Dim request As New System.Net.Http.HttpRequestMessage(System.Net.Http.HttpMethod.Delete, "api/comprobante") With {
                .Content = content
            }

            ' Enviar la solicitud al servidor
            Dim response As System.Net.Http.HttpResponseMessage = Await client.SendAsync(request)

            ' Verificar si la respuesta es exitosa
            If response.IsSuccessStatusCode Then
                MessageBox.Show("Datos enviados y eliminados correctamente.")
            Else
                Dim res As String = Await response.Content.ReadAsStringAsync()
                MessageBox.Show($"Error al enviar datos: {res}")
            End If
        End Using
    End Function

    ''' <summary>
    ''' Sends the dataset XML and the target account type together in a TransacContableDTO by POST.
    ''' The only caller passes 0.
    ''' </summary>
    Private Async Function InsertarMovimientoContable(ds As System.Data.DataSet, tipoCtaDestino As Int16) As Task
        Dim apikey = Await IniciarSesion()

        If String.IsNullOrEmpty(apikey) Then
            MessageBox.Show("No se pudo iniciar sesión.")
            Exit Function
        End If

        Dim xmlData As String
        Using sw As New System.IO.StringWriter()
            ds.WriteXml(sw)
            xmlData = sw.ToString()
        End Using

        ' Serializar el objeto a JSON
        Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(New TransacContableDTO With
            {
                .dataset = xmlData,
                .tipoctadestino = tipoCtaDestino
            })

        Using client As New System.Net.Http.HttpClient()
            client.BaseAddress = New Uri("http://localhost:53647/")
            client.DefaultRequestHeaders.Accept.Clear()
            client.DefaultRequestHeaders.Accept.Add(New System.Net.Http.Headers.MediaTypeWithQualityHeaderValue("application/json"))

            ' Configurar el token en los encabezados
            client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", apikey)

            ' Crear el contenido de la solicitud con el encabezado negociado
            Dim content As New System.Net.Http.StringContent(json, System.Text.Encoding.UTF8, "application/json")

            ' Enviar la solicitud POST
            Dim response As System.Net.Http.HttpResponseMessage = Await client.PostAsync("api/comprobante/insertar", content)

            ' Verificar si la respuesta es exitosa
            If response.IsSuccessStatusCode Then
                MessageBox.Show("Datos enviados y almacenados correctamente.")
            Else
                Dim res As String = Await response.Content.ReadAsStringAsync()
                MessageBox.Show($"Error al enviar datos: {res}")
            End If
        End Using
    End Function

    ''' <summary>
    ''' Follows the same steps as EliminarMovimientoContable, but sends the JSON-string body with
    ''' PUT to the cancel route.
    ''' </summary>
    Private Async Function AnularMovimientoContable(dto As System.Data.DataSet) As Task
        Dim apikey = Await IniciarSesion()

        If String.IsNullOrEmpty(apikey) Then
            MessageBox.Show("No se pudo iniciar sesión.")
            Exit Function
        End If

        Dim xmlData As String
        Using sw As New System.IO.StringWriter()
            dto.WriteXml(sw)
            xmlData = sw.ToString()
        End Using

        Using client As New System.Net.Http.HttpClient()
            client.BaseAddress = New Uri("http://localhost:53647/")
            client.DefaultRequestHeaders.Accept.Clear()
            client.DefaultRequestHeaders.Accept.Add(New System.Net.Http.Headers.MediaTypeWithQualityHeaderValue("application/json"))

            ' Configurar el token en los encabezados
            client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", apikey)

            ' Hacer la llamada PUT con el token de autorización
            Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(xmlData)
            Dim content As New System.Net.Http.StringContent(jsonString, System.Text.Encoding.UTF8, "application/json")
            Dim response As System.Net.Http.HttpResponseMessage = Await client.PutAsync("api/comprobante/anular", content)

            ' Verificar si la respuesta es exitosa
            If response.IsSuccessStatusCode Then
                MessageBox.Show("Comprobante anulado correctamente.")
            Else
                Dim res As String = Await response.Content.ReadAsStringAsync()
                MessageBox.Show($"Error al enviar datos: {res}")
            End If

        End Using
    End Function

    ''' <summary>
    ''' Posts a LoginDTO to Login. On success it reads the token from the LoginResponse. On failure
    ''' it shows the response body and returns Nothing, which every caller treats as a failed login.
    ''' </summary>
    Private Async Function IniciarSesion() As Task(Of String)
        Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(New LoginDTO With
            {
                .NOMBRE = "usuario.demo",
                .CLAVE = "<CLAVE_DE_ACCESO>",
                .ALIAS = "Sistema",
                .TIPOUSUARIO = 0
            })

        Using client As New System.Net.Http.HttpClient()
            client.BaseAddress = New Uri("http://localhost:53647/")
            client.DefaultRequestHeaders.Accept.Clear()
            client.DefaultRequestHeaders.Accept.Add(New System.Net.Http.Headers.MediaTypeWithQualityHeaderValue("application/json"))

            ' Crear el contenido de la solicitud con el encabezado negociado
            Dim content As New System.Net.Http.StringContent(json, System.Text.Encoding.UTF8, "application/json")

            ' Enviar la solicitud POST
            Dim response As System.Net.Http.HttpResponseMessage = Await client.PostAsync("Login", content)

            ' Verificar si la respuesta es exitosa
            If response.IsSuccessStatusCode Then
                ' Leer el contenido de la respuesta
                Dim res As String = Await response.Content.ReadAsStringAsync()
                Dim loginResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of LoginResponse)(res)
                Return loginResponse.token
            Else
                Dim errorContent = Await response.Content.ReadAsStringAsync()
                MessageBox.Show($"{errorContent}")
                Return Nothing
            End If
        End Using
    End Function

    ''' <summary>
    ''' Setting MaximumSize to Size.Empty removes any size cap. The item keys added here must match
    ''' the names SetProgresoRtf writes to and the Case labels in bt_HizoClick. The reset and the
    ''' "Listo." line run last, after the panel items exist.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MaximumSize = Size.Empty
        '## PANEL DE DATOS
        Dim frm As FrmMainSabio = FrmMainSabio.frmMain_
        With DP
            .Estado = EstadosPanel.Pintado_EDICION
            .columnas = 2
            .PH = Ent.PH
            .abreForm = AddressOf frm.AbreForm
            .items?.Clear()
            .items.Add("TABLA_RTF", "Tabla", TiposDeControl.TEXTO, 40, True, Nothing, Nothing, "", "Herramientas", True)
            .items.Add("CLAVE_RTF", "Clave", TiposDeControl.TEXTO, 40, True, Nothing, Nothing, "", "Herramientas", True)
            .items.Add("PROG_RTF", "Progreso", TiposDeControl.TEXTO, 40, True, Nothing, Nothing, "", "Herramientas", True)
            .items.Add("OK_RTF", "Convertidos", TiposDeControl.TEXTO, 20, True, Nothing, Nothing, "", "Herramientas", True)
            .items.Add("OM_RTF", "Omitidos", TiposDeControl.TEXTO, 20, True, Nothing, Nothing, "", "Herramientas", True)
            .items.Add("ERR_RTF", "Errores", TiposDeControl.TEXTO, 20, True, Nothing, Nothing, "", "Herramientas", True)
            .items.Add("BT_LOG_RTF", "Log", TiposDeControl.MEMO, 0, True, Nothing, Nothing, "", "Herramientas", True, 3, 6)
            .ReCrearControles()
        End With
        '## BOTONERA
        With bt
            .Tipo = TiposDeBotoneras.LeftToRight
            .Alineado = FlowDirection.LeftToRight
            .WrapContents = True
            .Items.Clear()
            ' Each key is what bt_HizoClick receives as d.Nombre, and the text after it is the
            ' caption shown on the button.
            .Items.Add("BUSCAR_RTF", "Separar RTF", TiposDeControl.BOTON, 0, True)
            .Items.Add("PREVIEW_RTF", "Muestreo RTF", TiposDeControl.BOTON, 0, True)
            .Items.Add("CONVERTIR_NO_CONTABLES_RTF", "RTF No contables", TiposDeControl.BOTON, 0, True)
            .Items.Add("CONVERTIR_CONTABLES_RTF", "RTF Contables", TiposDeControl.BOTON, 0, True)
            .Items.Add("CONVERTIR_PLANTILLAS_RTF", "RTF Plantillas", TiposDeControl.BOTON, 0, True)
            .Items.Add("CONVERTIR_ARTICULOS_RTF", "RTF Artículos", TiposDeControl.BOTON, 0, True)
            .Items.Add("CONVERTIR_TODOS_RTF", "RTF Todos", TiposDeControl.BOTON, 0, True)
            .Items.Add("BT_CANCELAR_RTF", "Cancelar RTF", TiposDeControl.BOTON, 0, True)

            .Items.Add("COMPRIMIR_ARCHIVO", "Comprimir archivo", TiposDeControl.BOTON, 0, True)
            .Items.Add("DESCOMPRIMIR_ARCHIVO", "Descomprimir archivo", TiposDeControl.BOTON, 0, True)

            .Items.Add("INSERTAR_ENVIADA", "Insertar enviada", TiposDeControl.BOTON, 0, True)
            .Items.Add("ELIMINAR_ENVIADA", "Eliminar enviada", TiposDeControl.BOTON, 0, True)

            .Items.Add("ANULAR_ENVIADA", "Anular enviada", TiposDeControl.BOTON, 0, True)

            .Items.Add("INGRESAR", "Promover Entidades Faltantes", TiposDeControl.BOTON, 0, True)
            .Items.Add("INGRESAR_Sobre_Cierre_De_Caja", "Ingresar Sobre Cierre De Caja", TiposDeControl.BOTON, 0, True)
            .Items.Add("NUMINT_CONTR", "Numint. del contrib.", TiposDeControl.BOTON, 0, True)
            .Items.Add("CANCELAR_DP_R", "Salir", TiposDeControl.BOTON, 0, True)
            .ReCrearControles()
        End With
        ReiniciarProgresoRtf()
        AppendLogRtf("Listo.")
    End Sub
End Class

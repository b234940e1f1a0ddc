' Turns a stored report definition, read as XML from the INTELLIREPORT record numbered NumRep,
' into an export definition and then opens it in FrmExportaciones. On load the form does one of
' three things. When NumRep is 0 it hands off to FrmABMExportaciones. When an export already
' linked to NumRep is found, it opens that export. Otherwise it builds a new one:
' ImportFromDataDynamics parses the XML into a FastReport layout and fills det.SQL_ and dt, then
' Load saves the export header, one detail, one output field per column of dt, and one input field
' for each parameter string whose token appears in the SQL. The form closes itself on every path
' once the work or the hand-off is done.
Imports BaseForms
Imports SylaVel
Imports Comunes
Imports FastReport
Imports FastReport.Utils

''' <summary>
''' All the work happens during Load, which reads the public fields below, so they must be set
''' before the form loads.
''' </summary>
Public Class FrmIntelliReport
    Inherits FrmBase

    ''' <summary>
    ''' Source record: NUMINT_ is set to NumRep before Validar, and REPORT_ holds the XML that
    ''' ImportFromDataDynamics parses.
    ''' </summary>
    Private IR As SylaVel.INTELLIREPORT
    ''' <summary>
    ''' Export header that Load either locates through FindExportacionConvertida or fills and saves;
    ''' ImportFromDataDynamics writes the serialised FastReport layout into its FASTRE_.
    ''' </summary>
    Private Exp As EXPORTACIONES
    ''' <summary>
    ''' The single detail row, named Principal; it is created in Load before ImportFromDataDynamics
    ''' runs, because that method stores the rewritten query in det.SQL_.
    ''' </summary>
    Private det As DETEXPORTACIONES
    Private sal As SALIDAEXPORTACIONES
    Private Sis As Sistema
    ''' <summary>
    ''' Column schema returned by Sis.GetSTFields for the report query, renamed Principal so the
    ''' report's data band and the saved output fields describe the same table; it stays the empty
    ''' table made in Load when the XML holds no SQL data source.
    ''' </summary>
    Private dt As DataTable
    Public DirReporte, Imagen, Logito As String
    ''' <summary>
    ''' Number of the report to import; 0 means no import and opens the export maintenance form
    ''' instead.
    ''' </summary>
    Public NumRep As Short
    Public Modo As String
    Public SinVistaPrevia As Integer
    Public MuestraImpresoras As Integer
    Public Orient As Integer
    Public TipHoj As Integer
    Public HLeft, HRight, HTop, HBottom As Double
    Public PHeight As Double
    Public PWidth As Double
    ''' <summary>
    ''' Parameter descriptors matched to query tokens: Texto1/2 to %DES/%HES, Numer1/2 to %NU1/%NU2,
    ''' Fecha1/2 to %FE1/%FE2, Boole1/2 to %BO1/%BO2 and Asiste1/2 to %AS1/%AS2; an empty string
    ''' means that parameter is not saved.
    ''' </summary>
    Public Texto1, Texto2, Numer1, Numer2, Fecha1, Fecha2, Boole1, Boole2, Asiste1, Asiste2 As String
    Public PasoFijo As Boolean
    Public StartPage As Long

    ''' <summary>
    ''' The order of steps matters. det must exist before ImportFromDataDynamics, which fills
    ''' det.SQL_, dt and Exp.FASTRE_. The header is saved before the detail so det.NUMEXP_ can copy
    ''' Exp.NUMERO_. The detail is saved before the output fields so sal.NUMDET_ can copy
    ''' det.NUMERO_.
    ''' </summary>
    Private Sub FrmIntelliReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Sis = New Sistema(Ent)
        IR = New SylaVel.INTELLIREPORT(Ent2)
        Exp = New EXPORTACIONES(Ent2)
        dt = New DataTable
        Try
            ' With no report number there is nothing to import, so control passes to
            ' FrmABMExportaciones with this form as MainForm; Exit Sub skips the Close at the end
            ' of the method because Close already ran here.
            If NumRep = 0 Then
                With New FrmABMExportaciones
                    .UseCase = UseCase
                    .Parametros = Parametros
                    .MainForm = Me
                    .Show()
                End With
                Me.Close()
                Exit Sub
            End If
            IR.NUMINT_ = NumRep
            ' Only a report that Validar accepts is imported; otherwise the Else branch warns the
            ' user and hides the use case.
            If IR.Validar Then
                ' When Exp.Validar accepts the number found for NumRep, the whole build is skipped
                ' and that export is opened as it stands.
                Exp.NUMERO_ = Sis.FindExportacionConvertida(NumRep)
                If Not Exp.Validar Then
                    ' NUMERO_ is 0 going into Agregar, and Exp.NUMERO_ is read after the save for
                    ' det.NUMEXP_ and every entrada, so those links take whatever number the
                    ' header holds once saved.
                    Exp.NUMERO_ = 0
                    Exp.NOMBRE_ = IR.DESCRI_
                    ' For NUMINT_ 45 the description reads Importación de informe: 45 desde
                    ' Intellireport.
                    Exp.DESCRI_ = "Importación de informe: " & IR.NUMINT_.ToString.Trim & " desde Intellireport"
                    Exp.SISTEMA_ = False
                    Exp.TIPREP_ = 0
                    det = New DETEXPORTACIONES(Ent)
                    ' Must run before Exp.Agregar, since it sets Exp.FASTRE_, and before the
                    ' column loop and token checks, since it sets dt and det.SQL_.
                    ImportFromDataDynamics()

                    ' Every failed save throws, so the remaining saves are skipped and the catch
                    ' at the end of Load reports the message.
                    If Not Exp.Agregar Then Throw New Exception("Grabando cabecera de Exportación.")
                    det.ARCHIV_ = "Principal"
                    det.NOMBRE_ = "Principal"
                    det.NUMERO_ = 0
                    det.NUMEXP_ = Exp.NUMERO_
                    det.SEPARA_ = ""
                    det.TIPO_ = 1
                    If Not det.Agregar Then Throw New Exception("Grabando cabecera de Exportación")
                    sal = New SALIDAEXPORTACIONES(Ent)
                    Dim cont As Integer = 0

                    ' One output field per column of dt, in column order: ORDEN_ runs 1, 2, 3 and
                    ' so on, and TIPO_ stores the full type name, for example System.Decimal; the
                    ' same sal object is reused, with NUMERO_ reset to 0 before each save.
                    For Each dc As DataColumn In dt.Columns
                        cont += 1
                        sal.CAMPO_ = dc.ColumnName
                        sal.DESDE_ = 0
                        sal.FORMAT_ = ""
                        sal.HASTA_ = 0
                        sal.NOMBRE_ = dc.ColumnName
                        sal.NUMDET_ = det.NUMERO_
                        sal.NUMERO_ = 0
                        sal.ORDEN_ = cont
                        sal.TIPO_ = dc.DataType.ToString
                        If Not sal.Agregar Then
                            Throw New Exception("Grabando los campos de salida" & sal.NOMBRE_)
                        End If
                    Next

                    ' A single entrada object is reused for every parameter. NOMBRE_ is
                    ' cleared at the start of each block, so a text with no "nombre" pair is
                    ' saved with an empty name. TABLAFO_ and CAMPFO_ are cleared only in the
                    ' blocks that are not combos.
                    Dim ente As New ENTRADAEXPORTACIONES(Ent2)
                    ' VB And evaluates both operands, so det.SQL_.Contains runs even when Texto1
                    ' is empty; the parameter is saved only when both the descriptor and the %DES
                    ' token are present.
                    If Texto1 <> "" And det.SQL_.Contains("%DES") Then
                        Dim Temps As String = Texto1
                        ente.NOMBRE_ = ""
                        ' Temps is handed to ExtractValor on every pass and the loop ends only
                        ' when Temps is empty; a pass whose item reads nombre in any letter case
                        ' takes the following item as the name, and any other item is passed over.
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ' The control type is stored as the text of the enum member's GetHashCode,
                        ' so whatever reads TIPO_ back receives that text rather than the member
                        ' name.
                        ente.TIPO_ = TiposDeControl.KryptonTextBox.GetHashCode.ToString
                        ente.KEY_ = "%DES"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Texto1)
                        End If
                    End If

                    If Texto2 <> "" And det.SQL_.Contains("%HES") Then
                        Dim Temps As String = Texto2
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonTextBox.GetHashCode.ToString
                        ente.KEY_ = "%HES"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Texto2)
                        End If
                    End If

                    ' Numeric parameters follow the same text-box pattern, but their TIPO_ is the
                    ' numeric box's code.
                    If Numer1 <> "" And det.SQL_.Contains("%NU1") Then
                        Dim Temps As String = Numer1
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonNumericBox.GetHashCode.ToString
                        ente.KEY_ = "%NU1"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Numer1)
                        End If
                    End If

                    If Numer2 <> "" And det.SQL_.Contains("%NU2") Then
                        Dim Temps As String = Numer2
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonNumericBox.GetHashCode.ToString
                        ente.KEY_ = "%NU2"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Numer2)
                        End If
                    End If

                    ' Combo parameter: Asiste1 is cut into pieces at /; and each piece into key
                    ' and value at ;, so nombre, tabla and campo can all come in one string.
                    If Asiste1 <> "" And det.SQL_.Contains("%AS1") Then
                        Dim Temps As String = Asiste1
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, "/;")
                            Dim m As String = ExtractValor(n, ";").ToLower
                            Select Case m
                                Case "nombre" : ente.NOMBRE_ = ExtractValor(n, ";")
                                ' The %TAB marker is stripped, so the table name is kept as it
                                ' follows the marker.
                                Case "tabla" : ente.TABLAFO_ = ExtractValor(n, ";").Replace("%TAB", "")
                                ' campo is resolved against the TABLAFO_ already read, so tabla
                                ' has to come before campo; a campo read first is resolved against
                                ' the previous TABLAFO_, which for %AS2 may be the value left by
                                ' %AS1.
                                Case "campo" : ente.CAMPFO_ = CampoForaneo(ente.TABLAFO_, ExtractValor(n, ";"))
                            End Select
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonComboBox.GetHashCode.ToString
                        ente.KEY_ = "%AS1"
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Asiste1)
                        End If
                    End If

                    If Asiste2 <> "" And det.SQL_.Contains("%AS2") Then
                        Dim Temps As String = Asiste2
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, "/;")
                            Dim m As String = ExtractValor(n, ";").ToLower
                            Select Case m
                                Case "nombre" : ente.NOMBRE_ = ExtractValor(n, ";")
                                Case "tabla" : ente.TABLAFO_ = ExtractValor(n, ";").Replace("%TAB", "")
                                Case "campo" : ente.CAMPFO_ = CampoForaneo(ente.TABLAFO_, ExtractValor(n, ";"))
                            End Select
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonComboBox.GetHashCode.ToString
                        ente.KEY_ = "%AS2"
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Asiste2)
                        End If
                    End If

                    ' Date parameters are saved with the date-time picker's code.
                    If Fecha1 <> "" And det.SQL_.Contains("%FE1") Then
                        Dim Temps As String = Fecha1
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonDateTimePicker.GetHashCode.ToString
                        ente.KEY_ = "%FE1"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Fecha1)
                        End If
                    End If

                    If Fecha2 <> "" And det.SQL_.Contains("%FE2") Then
                        Dim Temps As String = Fecha2
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonDateTimePicker.GetHashCode.ToString
                        ente.KEY_ = "%FE2"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Fecha2)
                        End If
                    End If

                    ' Boolean parameters are saved with the checkbox's code.
                    If Boole1 <> "" And det.SQL_.Contains("%BO1") Then
                        Dim Temps As String = Boole1
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonCheckbox.GetHashCode.ToString
                        ente.KEY_ = "%BO1"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Boole1)
                        End If
                    End If

                    If Boole2 <> "" And det.SQL_.Contains("%BO2") Then
                        Dim Temps As String = Boole2
                        ente.NOMBRE_ = ""
                        Do Until Temps = ""
                            Dim n As String = ExtractValor(Temps, ";").ToLower
                            If n = "nombre" Then ente.NOMBRE_ = ExtractValor(Temps, ";")
                        Loop
                        ente.NUMERO_ = 0
                        ente.NUMEXP_ = Exp.NUMERO_
                        ente.TIPO_ = TiposDeControl.KryptonCheckbox.GetHashCode.ToString
                        ente.KEY_ = "%BO2"
                        ente.TABLAFO_ = ""
                        ente.CAMPFO_ = ""
                        If Not ente.Agregar Then
                            Throw New Exception("Grabando los campos de entrada" & Boole2)
                        End If
                    End If
                End If
                ' Reached both after a new build and when an existing export was found; the export
                ' form receives Exp_ plus the header number, for example Exp_12.
                With New FrmExportaciones
                    .UseCase = UseCase
                    .Parametros = "Exp_" & Exp.NUMERO_.ToString
                    .MainForm = Me
                    .Show()
                End With
            Else
                ' The use case with this form's UseCase code gets OCULTA_ True and is saved with
                ' Modificar; its own catch means a failure there still leaves the Close below to
                ' run.
                MsgBox("No se encuentra el informe parametrizable en la base de datos", MsgBoxStyle.Exclamation, gNombreSistema)
                Try
                    With New USECASE(Ent)
                        .CODIGO_ = UseCase
                        .OCULTA_ = True
                        .Modificar()
                    End With
                Catch ex As Exception
                    Excepciones.ProcesarExcepciones(ex, Name, "OcultarUseCase")
                End Try
            End If
        Catch ex As Exception
            ' Any exception thrown while importing or saving lands here, tagged Listener, and the
            ' form still closes after it.
            Excepciones.ProcesarExcepciones(ex, Name, "Listener")
        End Try
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the column name to store for a combo: an empty campo, or one NNInt16 reads as
    ''' nonzero, is looked up in the table from Sistema.GetTabla, while any other text that NNInt16
    ''' turns into 0, such as a column name, is returned unchanged.
    ''' </summary>
    Private Function CampoForaneo(ByVal stabla As String, ByVal scampo As String) As String
        If scampo = "" Or NNInt16(scampo) <> 0 Then
            With Sistema.GetTabla(stabla)
                For Each dcs As DataColumn In .Columns
                    ' Primary key columns are skipped, so the first non-key String column wins
                    ' even when a numeric index was given; the Is test compares Type objects,
                    ' which works because each type has a single Type instance.
                    If Not .PrimaryKey.Contains(dcs) Then
                        If dcs.DataType Is Type.GetType("System.String") Then Return dcs.ColumnName
                    End If
                Next
                ' Reached only when the table has no non-key String column; a numeric campo is
                ' then used as a zero-based column index, so 2 yields the third column.
                Return .Columns(NNInt16(scampo)).ColumnName
            End With
        Else
            Return scampo
        End If
    End Function

    ''' <summary>
    ''' Builds a one-page FastReport report from the XML in IR.REPORT_ and stores it, serialised, in
    ''' Exp.FASTRE_. The children of the root Report element are read twice: first only for the SQL
    ''' data source, so that dt exists before any band refers to its columns, then band by band.
    ''' Every child read in either pass needs a Name attribute.
    ''' </summary>
    Private Sub ImportFromDataDynamics()
        Dim rp As New Report
        Dim RPage As New ReportPage
        rp.Pages.Add(RPage)
        RPage.CreateUniqueName()
        ' A single group header band is created up front and shared: the GroupHeader case fills
        ' it, DataSources nests the data band in it, and GroupFooter attaches its footer to it.
        Dim G1 As New GroupHeaderBand
        G1.Name = "Grupo"
        Dim ge = G1

        Dim dtab As New DataBand
        ' Printable width in the page's millimetres: a 210 mm page with 10 mm margins gives ancho
        ' 190, which each band then splits evenly among its children.
        Dim ancho As Decimal = CDec(RPage.PaperWidth - RPage.LeftMargin - RPage.RightMargin)
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(IR.REPORT_)
        Dim tabla As String = ""
        ' Set only by a GroupHeader element that has children; DataSources reads it to decide
        ' where the data band goes.
        Dim hayg As Boolean = False
        For Each nt As Xml.XmlNode In doc.SelectSingleNode("Report").ChildNodes
            Dim ZZ As String = nt.Attributes("Name").Value
            If ZZ = "DataSources" Then
                For Each nt1 As Xml.XmlNode In nt.ChildNodes
                    Dim ZZ1 As String = nt1.Attributes("Name").Value
                    If ZZ1 = "SQL" Then
                        ' The query is rewritten by a plain case-sensitive replacement, so Select
                        ' * from Ventas becomes SELECT Ventas, while a query written any other way
                        ' passes through unchanged.
                        tabla = nt1.Attributes("Query").Value
                        tabla = tabla.Replace("Select * from ", "SELECT ")
                        det.SQL_ = tabla
                        ' dt gets the fields that GetSTFields returns for the rewritten query, and
                        ' it is renamed Principal to match the data source name looked up later.
                        dt = Sis.GetSTFields(tabla)
                        dt.TableName = "Principal"
                    End If
                Next
            End If
        Next
        For Each nt As Xml.XmlNode In doc.SelectSingleNode("Report").ChildNodes
            Dim ZZ As String = nt.Attributes("Name").Value
            Select Case ZZ
                Case "TitleBand"
                    Dim tb As New ReportTitleBand
                    tb.Name = "TitleBand"
                    ' Title band height is fixed at 2 cm no matter how many texts it holds.
                    tb.Height = Units.Centimeters * 2
                    With tb
                        .CreateUniqueName()
                        RPage.ReportTitle = tb
                    End With
                    Dim cont_t As Integer = 0
                    For Each nc As Xml.XmlNode In nt.ChildNodes
                        Dim ZZC As String = nc.Attributes("Name").Value
                        If ZZC = "StaticText" Then
                            Dim stc As New TextObject
                            stc.Parent = tb
                            stc.CreateUniqueName()
                            ' Each title text is 10 cm wide, starts 5 cm from the left and is 1 cm
                            ' tall; cont_t stacks them, so the first sits at 0 cm, the second at 1
                            ' cm and the third at 2 cm.
                            stc.Bounds = New System.Drawing.RectangleF(Units.Centimeters * 5, Units.Centimeters * cont_t, Units.Centimeters * 10, Units.Centimeters * 1)
                            ' The title uses the form's own font family, in 12-point bold.
                            stc.Font = New Drawing.Font(Font.FontFamily, 12, Drawing.FontStyle.Bold)
                            stc.Text = nc.Attributes("Text").Value
                            stc.HorzAlign = HorzAlign.Center
                            cont_t += 1
                        End If
                    Next

                Case "PageHeader"
                    Dim ph As New PageHeaderBand
                    ph.Name = "PageHeader"
                    ph.Height = Units.Centimeters * 2
                    With ph
                        .CreateUniqueName()
                        RPage.PageHeader = ph
                    End With
                    ' Column width divides ancho by all children, not only StaticText ones: 190 mm
                    ' over 4 children gives 47.5 mm each, converted to report units by
                    ' Units.Millimeters, and pos advances only for texts actually placed.
                    Dim cte As Integer = nt.ChildNodes.Count
                    If cte > 0 Then
                        Dim an As Single = Units.Millimeters * CDec(ancho / cte)
                        Dim pos As Single = 0
                        For Each nc As Xml.XmlNode In nt.ChildNodes
                            Dim ZZC As String = nc.Attributes("Name").Value
                            If ZZC = "StaticText" Then
                                Dim stc As New TextObject
                                stc.Parent = ph
                                stc.CreateUniqueName()
                                stc.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                ' Text is optional in the page header, unlike the other bands,
                                ' where a StaticText without a Text attribute throws.
                                If nc.Attributes("Text") IsNot Nothing Then
                                    stc.Text = NNString(nc.Attributes("Text").Value)
                                End If
                                stc.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Bold)
                                stc.FillColor = Drawing.Color.Beige
                                stc.WordWrap = False
                                stc.CanGrow = False
                                stc.CanShrink = True
                                stc.VertAlign = VertAlign.Center
                                stc = Nothing
                                pos += an
                            End If
                        Next
                    End If

                ' A group exists only when the GroupHeader element has children; only then is hayg
                ' set and the shared band added to the page.
                Case "GroupHeader"
                    Dim cte As Integer = nt.ChildNodes.Count
                    If cte > 0 Then
                        hayg = True
                        ge.Height = Units.Centimeters * 1
                        ge.CreateUniqueName()
                        ' The group breaks whenever the value of the bracketed Expression changes.
                        ge.Condition = "[" & nt.Attributes("Expression").Value & "]"
                        RPage.Bands.Add(ge)
                        Dim an As Single = Units.Millimeters * CDec(ancho / cte)
                        Dim pos As Single = 0
                        For Each nc As Xml.XmlNode In nt.ChildNodes
                            Dim ZZC As String = nc.Attributes("Name").Value
                            Select Case ZZC
                                Case "StaticText"
                                    Dim stc As New TextObject
                                    stc.Parent = ge
                                    stc.CreateUniqueName()
                                    stc.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                    stc.Text = nc.Attributes("Text").Value
                                    stc.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Bold)
                                    stc.FillColor = Drawing.Color.Beige
                                    stc.WordWrap = False
                                    stc.CanGrow = False
                                    stc.CanShrink = True
                                    stc.VertAlign = VertAlign.Center
                                    pos += an

                                Case "Field"
                                    Dim fie As New TextObject
                                    fie.Name = "txt" & nc.Attributes("Expression").Value
                                    fie.Parent = ge
                                    fie.CreateUniqueName()
                                    fie.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Regular)
                                    fie.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                    fie.Text = "[" & nc.Attributes("Expression").Value & "]"
                                    fie.WordWrap = False
                                    fie.CanGrow = False
                                    fie.CanShrink = True
                                    fie.VertAlign = VertAlign.Center
                                    pos += an
                            End Select
                        Next
                    End If

                ' The data band is nested inside the group only when a GroupHeader with children
                ' came earlier in the XML; if it comes later, hayg is still False and the band
                ' goes straight onto the page.
                Case "DataSources"
                    dtab.Name = "Principal"
                    If hayg Then
                        ge.Data = dtab
                    Else
                        RPage.Bands.Add(dtab)
                    End If
                    dtab.CreateUniqueName()
                    ' The SQL child takes no column, so widths divide by the remaining children:
                    ' SQL plus 5 fields gives cte 5 and 38 mm each out of 190. With only the SQL
                    ' child, cte is 0 and the whole loop, data registration included, is skipped.
                    Dim cte As Integer = nt.ChildNodes.Count - 1
                    If cte > 0 Then
                        Dim an As Single = Units.Millimeters * CDec(ancho / cte)
                        Dim pos As Single = 0
                        For Each nc As Xml.XmlNode In nt.ChildNodes
                            Dim ZZC As String = nc.Attributes("Name").Value
                            Select Case ZZC
                                Case "SQL"
                                    Dim ds As New DataSet
                                    ' dt is registered through a DataSet so GetDataSource can find
                                    ' it by its table name Principal, and the source is enabled
                                    ' before it is bound to the band.
                                    ds.Tables.Add(dt)
                                    rp.RegisterData(ds)
                                    rp.GetDataSource("Principal").Enabled = True
                                    dtab.DataSource = rp.GetDataSource("Principal")
                                    dtab.Height = Units.Centimeters * 0.5

                                Case "Field"
                                    Dim stc As New TextObject
                                    stc.Parent = dtab
                                    stc.CreateUniqueName()
                                    stc.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Regular)
                                    stc.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                    Dim nom As String = nc.Attributes("Expression").Value
                                    stc.Name = "txt" & nom
                                    stc.Text = "[" & nom & "]"
                                    stc.WordWrap = False
                                    stc.CanGrow = False
                                    stc.CanShrink = True
                                    stc.VertAlign = VertAlign.Center
                                    ' Alignment follows the column's type in dt; an Expression
                                    ' that names no column of dt leaves Columns(nom) as Nothing,
                                    ' so this line throws and Load reports the error.
                                    Dim typ As String = dt.Columns(nom).DataType.ToString
                                    Select Case typ
                                        Case "System.Int16", "System.Int32", "System.Int64", "System.Byte"
                                            stc.HorzAlign = HorzAlign.Right
                                        ' Double and Decimal get two decimals, while
                                        ' Int16, Int32, Int64 and Byte are only right-aligned.
                                        Case "System.Double", "System.Decimal"
                                            stc.HorzAlign = HorzAlign.Right
                                            Dim nf As New FastReport.Format.NumberFormat
                                            nf.DecimalDigits = 2
                                            stc.Format = nf
                                        Case "System.Boolean"
                                            stc.HorzAlign = HorzAlign.Center
                                        ' Any other type, such as String or DateTime, is
                                        ' left-aligned.
                                        Case Else
                                            stc.HorzAlign = HorzAlign.Left
                                    End Select
                                    stc = Nothing
                                    pos += an
                            End Select
                        Next
                    End If

                Case "GroupFooter"
                    Dim GFB As New GroupFooterBand
                    GFB.Name = "GroupFooter"
                    GFB.Height = Units.Centimeters * 1
                    Dim GF = GFB
                    GF.CreateUniqueName()
                    ' The footer is attached to the shared group header whether or not a
                    ' GroupHeader element gave that header children.
                    ge.GroupFooter = GF
                    Dim cte As Integer = nt.ChildNodes.Count
                    If cte > 0 Then
                        Dim an As Single = Units.Millimeters * CDec(ancho / cte)
                        Dim pos As Single = 0
                        For Each nc As Xml.XmlNode In nt.ChildNodes
                            Dim ZZC As String = nc.Attributes("Name").Value
                            Select Case ZZC
                                Case "StaticText"
                                    Dim stc As New TextObject
                                    stc.Parent = GF
                                    stc.CreateUniqueName()
                                    stc.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                    stc.Text = nc.Attributes("Text").Value
                                    stc.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Bold)
                                    stc.FillColor = Drawing.Color.Beige
                                    stc.WordWrap = False
                                    stc.CanGrow = False
                                    stc.CanShrink = True
                                    stc.VertAlign = VertAlign.Center
                                    pos += an

                                Case "Field"
                                    Dim n As String = nc.Attributes("Expression").Value
                                    Dim ot As String = ""
                                    ' When a Field has no OutputType attribute the indexer returns
                                    ' Nothing and reading .Value throws; the catch turns that case
                                    ' into an empty ot.
                                    Try
                                        ot = NNString(nc.Attributes("OutputType").Value)
                                    Catch ex As Exception
                                        ot = ""
                                    End Try

                                    ' Only a Field with an OutputType gets a total, and its value
                                    ' is not inspected: each such field becomes a Sum over the
                                    ' data band, printed on this footer. For the Expression
                                    ' Importe, the total is TotalImporte and the text is
                                    ' [TotalImporte]. Fields without an OutputType take no column.
                                    If ot <> "" Then
                                        Dim Tots As New FastReport.Data.Total
                                        Tots.Name = "Total" & n
                                        Tots.Expression = "[" & n & "]"
                                        Tots.Evaluator = dtab
                                        Tots.TotalType = FastReport.Data.TotalType.Sum
                                        Tots.PrintOn = GF
                                        rp.Dictionary.AddChild(Tots)
                                        Dim fie As New TextObject
                                        fie.Parent = GF
                                        fie.CreateUniqueName()
                                        fie.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Regular)
                                        fie.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                        fie.Text = "[" & Tots.Name & "]"
                                        fie.Name = "txt" & n
                                        fie.WordWrap = False
                                        fie.CanGrow = False
                                        fie.CanShrink = True
                                        fie.VertAlign = VertAlign.Center
                                        pos += an
                                    End If
                            End Select
                        Next
                    End If

                ' The page footer holds only static texts laid out in equal columns; any other
                ' child is skipped but still narrows each column.
                Case "PageFooter"
                    Dim PF As New PageFooterBand
                    PF.Name = "PageFooter"
                    PF.Height = Units.Centimeters * 1
                    With PF
                        .CreateUniqueName()
                        RPage.PageFooter = PF
                    End With
                    Dim cte As Integer = nt.ChildNodes.Count
                    If cte > 0 Then
                        Dim an As Single = Units.Millimeters * CDec(ancho / cte)
                        Dim pos As Single = 0
                        For Each nc As Xml.XmlNode In nt.ChildNodes
                            Dim ZZC As String = nc.Attributes("Name").Value
                            Select Case ZZC
                                Case "StaticText"
                                    Dim stc As New TextObject
                                    stc.Parent = PF
                                    stc.CreateUniqueName()
                                    stc.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                    stc.Text = nc.Attributes("Text").Value
                                    stc.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Bold)
                                    stc.FillColor = Drawing.Color.Beige
                                    stc.WordWrap = False
                                    stc.CanGrow = False
                                    stc.CanShrink = True
                                    stc.VertAlign = VertAlign.Center
                                    pos += an
                            End Select
                        Next
                    End If

                ' The report summary takes only StaticText children; Field children are ignored
                ' but still count in the column width.
                Case "SummaryBand"
                    Dim RSB As New ReportSummaryBand
                    RSB.Name = "Summary"
                    RSB.Height = Units.Centimeters * 1
                    With RSB
                        .CreateUniqueName()
                        RPage.ReportSummary = RSB
                    End With
                    Dim cte As Integer = nt.ChildNodes.Count
                    If cte > 0 Then
                        Dim an As Single = Units.Millimeters * CDec(ancho / cte)
                        Dim pos As Single = 0
                        For Each nc As Xml.XmlNode In nt.ChildNodes
                            Dim ZZC As String = nc.Attributes("Name").Value
                            Select Case ZZC
                                Case "StaticText"
                                    Dim stc As New TextObject
                                    stc.Parent = RSB
                                    stc.CreateUniqueName()
                                    stc.Bounds = New System.Drawing.RectangleF(pos, 0, an, Units.Centimeters * 0.5)
                                    stc.Text = nc.Attributes("Text").Value
                                    stc.Font = New Drawing.Font(Font.FontFamily, 9, Drawing.FontStyle.Bold)
                                    stc.FillColor = Drawing.Color.Beige
                                    stc.WordWrap = False
                                    stc.CanGrow = False
                                    stc.CanShrink = True
                                    stc.VertAlign = VertAlign.Center
                                    pos += an
                            End Select
                        Next
                    End If

            End Select
        Next
        ' SaveToString serialises the finished report, which Load then saves together with the
        ' header through Exp.Agregar.
        Exp.FASTRE_ = rp.SaveToString()

    End Sub
End Class

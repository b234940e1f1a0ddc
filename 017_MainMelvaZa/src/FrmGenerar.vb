Imports BaseForms

''' <summary>
''' Developer tool of the root user: the columns of each table of the database, as the table
''' classes declare them (name and .NET type).
''' </summary>
Public Class FrmGenerar
    Inherits FrmBase

    ''' <summary>
    ''' The text box is read-only, multiline and uses a monospaced font, so the generated class text
    ''' keeps its indentation and can be copied but not edited.
    ''' </summary>
    Private ReadOnly txtClases As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Font = New Font(FontFamily.GenericMonospace, 9)}

    Private Sub FrmGenerar_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Generar clases"
        Me.Panel1.Controls.Add(txtClases)
        Try
            Dim sb As New System.Text.StringBuilder
            ' Firebird system tables list the user tables: a system flag of 0 or null excludes
            ' system tables, a null RDB$VIEW_BLR excludes views, and TRIM removes the padding
            ' Firebird keeps in these names.
            Dim tablas As DataTable = Ent.Query("SELECT TRIM(RDB$RELATION_NAME) AS TABLA FROM RDB$RELATIONS WHERE COALESCE(RDB$SYSTEM_FLAG, 0) = 0 AND RDB$VIEW_BLR IS NULL ORDER BY 1")
            For Each t As DataRow In tablas.Rows
                ' FIRST 0 returns no rows but the full set of columns, so the column types come
                ' from the table's structure alone.
                Dim dt As DataTable = Ent.Query("SELECT FIRST 0 * FROM " & NNString(t("TABLA")))
                sb.AppendLine("Public Class " & NNString(t("TABLA")))
                For Each c As DataColumn In dt.Columns
                    ' DataType.Name is the short .NET type name, for example Int32, String or
                    ' Decimal.
                    sb.AppendLine("    Public Property " & c.ColumnName & " As " & c.DataType.Name)
                Next
                sb.AppendLine("End Class")
            Next
            txtClases.Text = sb.ToString
        Catch ex As Exception
            ' Any failure while reading the tables goes to the shared exception handler, and the
            ' text box keeps whatever it already held.
            Excepciones.ProcesarExcepciones(ex, Me.Name, Me.Text)
        End Try
    End Sub

End Class

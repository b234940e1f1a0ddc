Namespace BaseForms
Partial Public Class Grilla

    ' Type names, formats and names that the grid compares and builds its reports with.
    Private Const lString As String = "System.String"
    ''' <summary>
    ''' SetearGrillaNoEditable compares these with the ToString of a column's type to pick alignment
    ''' and default format; Int16 is centred while Int32 and Int64 go right.
    ''' </summary>
    Private Const lInt32 As String = "System.Int32"
    Private Const lInt64 As String = "System.Int64"
    Private Const lint16 As String = "System.Int16"
    Private Const lDecimal As String = "System.Decimal"
    Private Const lDouble As String = "System.Double"
    Private Const lSingle As String = "System.Single"
    Private Const lDateTime As String = "System.DateTime"
    Private Const lBoolean As String = "System.Boolean"
    Private Const lTimeSpan As String = "System.TimeSpan"
    Private Const lDefault As String = ""
    ''' <summary>
    ''' Default format for Decimal, Double and Single columns whose item has no format of its own.
    ''' </summary>
    Private Const lNumber As String = "N2"
    ''' <summary>Two decimals with thousands separators; a zero shows as an empty cell.</summary>
    Public Const FORMATO_DECIMALESSINCERO As String = "#,##0.00;-#,##0.00;''"
    Private Const lDate As String = "d"
    ''' <summary>
    ''' Table name under which a lone DSource is registered and enabled in the report, so the
    ''' template must use it.
    ''' </summary>
    Private Const lRecursos As String = "Recursos"
    Private Const lRowBand As String = "RowBand"
    Private Const lTxtOrden As String = "TxtOrden"
    Private Const lFiltroLike As String = " LIKE '%"
    Private Const lDosPuntos As String = ": "
    Private Const lLogo As String = "Logo"
    ''' <summary>
    ''' Prefix of header check box names; a matching name lets AddHeaderCheckBox remove an earlier
    ''' box before adding.
    ''' </summary>
    Private Const lChk As String = "Chk_"
    Private Const lFalta As String = "Falta "
    Private Const lATENCION As String = "ATENCION"
    Private Const lNO As String = "NO"
    Private Const Sep As String = ";"
    Private Const BusString As String = ""

End Class
End Namespace

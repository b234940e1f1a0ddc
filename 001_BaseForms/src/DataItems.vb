' Builds and holds an ordered list of DataItem field descriptors, with each entry keyed by its
' Nombre. Entries come from the Add overloads or are derived from DataColumn metadata, where the
' column's type, name, caption, length and extended properties pick the control kind. Name lookups
' through the string indexer and GetItemFromControl store the wanted name in the findControl field
' and then call List.Find with the EsEste predicate, so that field always holds the most recent
' name searched. GetRow and GetTable turn the current item values into one data row.
' Comportamientos is a single shared list that is built the first time it is read and reused on
' every later read.
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports System.Data
Imports System.Drawing
Imports System.Data.OleDb

Namespace BaseForms


    ''' <summary>
    ''' A List(Of DataItem), so callers can also use the inherited members (integer index, Insert,
    ''' Remove, Find, For Each). Order matters: GetRow and GetTable create their columns in list
    ''' order, and one Add overload inserts relative to an existing item.
    ''' </summary>
    Public Class DataItems
        Inherits System.Collections.Generic.List(Of DataItem)
        ''' <summary>
        ''' Holds the name that EsEste compares against. It is written just before each Find call
        ''' and keeps the last searched name afterwards, so a lookup depends on no earlier call.
        ''' </summary>
        Private findControl As String

		''' <summary>
		''' The general builder: it creates an item, places it, and returns it so the caller can go
		''' on setting properties on the result (Comportamientos sets Grupo this way). An empty
		''' nControlReferencia appends the item at the end; otherwise the reference search below
		''' decides the position.
		''' </summary>
		Public Overloads Function Add(aNombre As String, aEtiqueta As String,
									  Optional ByVal aTipoControl As TiposDeControl = TiposDeControl.eTextBox,
									  Optional ByVal aLargoMaximo As Integer = 0,
									  Optional ByVal aAceptaNulos As Boolean = True,
									  Optional ByVal sParametros As PropertyCollection = Nothing,
									  Optional ByVal aTipoDato As System.Type = Nothing,
									  Optional ByVal aValor As Object = Nothing,
									  Optional ByVal sGrupo As String = Nothing,
									  Optional ByVal bSoloLectura As Boolean = False,
									  Optional ByVal nColSpan As Short = 0,
									  Optional ByVal nRowSpan As Short = 0,
									  Optional ByVal nControlReferencia As String = "",
										Optional ByVal nValida As Boolean = True,
										Optional ByVal nFormato As String = "",
									  Optional ByVal bImage As Image = Nothing) As DataItem
			Dim nuevo As DataItem
			' The first twelve arguments go to the DataItem constructor. Formato, Valida and
			' Imagen are set by the object initializer, which runs after the constructor, so these
			' three values replace anything the constructor gave them.
			nuevo = New DataItem(aNombre, aEtiqueta, aTipoControl, aLargoMaximo, aAceptaNulos, sParametros, aTipoDato, aValor, sGrupo, bSoloLectura, nColSpan, nRowSpan) With {.Formato = nFormato, .Valida = nValida, .Imagen = bImage}


			If nControlReferencia = "" Then
				' Me.Add with one DataItem argument binds to the inherited List.Add, not to one of
				' the string-based overloads here, so this call does not recurse.
				Me.Add(nuevo)
			Else
				' The reference match is exact and case-sensitive, unlike the trimmed, upper-cased
				' match in EsEste. The new item goes after the first item with that name. If no
				' item carries that name, the new item is appended at the end.
				For i = 0 To Count - 1
					' MyBase.Item reaches the inherited integer indexer, as opposed to this
					' class's string indexer. Example: with items A, B, C and reference "B", a
					' match at i = 1 inserts at index 2, giving A, B, new, C.
					If MyBase.Item(i).Nombre = nControlReferencia Then
						Me.Insert(i + 1, nuevo)
						' Returning at once ends the loop before it walks the list that has just
						' grown, and it skips the fallback append below, so the item is added
						' exactly once.
						Return nuevo
					End If
				Next
				Me.Add(nuevo)
			End If


			' Reached only on the append paths. Both paths return the same instance that now sits
			' in the list.
			Return nuevo
		End Function


		''' <summary>
		''' Column-style overload that uses the width-based DataItem constructor. It always appends
		''' and has no reference-insert option. A missing aTipoDato is passed on as Nothing.
		''' </summary>
		Public Overloads Function Add(aNombre As String, aEtiqueta As String, aAncho As Integer, Optional ByVal aFormato As String = "", Optional ByVal aTipoDato As System.Type = Nothing) As DataItem
			Dim item As New DataItem(aNombre, aEtiqueta, aAncho, aFormato, aTipoDato)
			Me.Add(item)
			Return item
		End Function

		''' <summary>
		''' Width-based numeric column shown with the given number of decimals (thousands separated).
		''' </summary>
		Public Overloads Function Add(aNombre As String, aEtiqueta As String, aAncho As Integer, aDecimales As Integer) As DataItem
			' The decimal count becomes a standard .NET numeric format string: aDecimales = 2
			' gives "N2", which shows 1234.5 as 1,234.50 in an en-US culture. The type is always
			' Decimal.
			Return Add(aNombre, aEtiqueta, aAncho, "N" & aDecimales.ToString, GetType(Decimal))
		End Function

		''' <summary>
		''' A button (or plain item) that is shown or hidden from the start.
		''' </summary>
		Public Overloads Function Add(aNombre As String, aEtiqueta As String, aVisible As Boolean) As DataItem
			' Goes through the general Add with TiposDeControl.Boton and every other optional left
			' at its default. So the item is appended, nullable, and has no reference positioning.
			Dim item As DataItem = Add(aNombre, aEtiqueta, TiposDeControl.Boton)
			' Oculto is stored as the opposite of the flag passed in: aVisible = True leaves the
			' item not hidden.
			item.Oculto = Not aVisible
			Return item
		End Function

		''' <summary>
		''' Maps an event sender back to its descriptor by matching the control's Name against item
		''' names. CType throws InvalidCastException when sender is not a Control. A Nothing sender
		''' returns Nothing without touching findControl.
		''' </summary>
		Public Function GetItemFromControl(sender As Object) As DataItem

			If Not sender Is Nothing Then
				Dim c As Control = CType(sender, Control)
				Me.findControl = c.Name
				' List.Find returns the first match in list order, or Nothing when no item
				' matches. With duplicate names, later items are never returned.
				Return Me.Find(AddressOf Me.EsEste)
			Else
				Return Nothing
			End If
		End Function

		Private Function EsEste(d As DataItem) As Boolean
			' Names are compared after upper-casing (current culture) and trimming, so " cliente "
			' matches "CLIENTE". Both Nombre and findControl must be non-null here, or ToUpper
			' throws.
			Return d.Nombre.ToUpper.Trim = Me.findControl.ToUpper.Trim
		End Function

		''' <summary>
		''' Default indexer, so collection("Nombre") works without naming Item. It uses the same
		''' case-insensitive, trimmed match as GetItemFromControl and returns Nothing for an unknown
		''' name rather than throwing. Overloads keeps the inherited integer indexer available next
		''' to this one.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal aNombre As String) As DataItem
			Get
				findControl = aNombre
				Return Me.Find(AddressOf Me.EsEste)

			End Get
		End Property
		''' <summary>
		''' Creates a throwaway DataTable whose schema mirrors the items, then fills one row from
		''' their Value properties. The row is created with NewRow but never added to Rows, so it
		''' comes back detached, with its Table property still pointing to the temporary table.
		''' </summary>
		Public Function GetRow() As DataRow

			' A new table is built on every call, so rows from separate calls never share a table,
			' even when the items are the same.
			Dim t As New DataTable
			For Each i As DataItem In Me
				' Blank-space items have no column. Two items with the same Nombre make
				' Columns.Add throw DuplicateNameException.
				If Not i.TipoControl = TiposDeControl.eEspacioBlanco Then
					t.Columns.Add(i.Nombre, i.TipoDato)
				End If
			Next
			Dim r As DataRow
			r = t.NewRow
			For Each i As DataItem In Me

				' This filter must match the one in the column loop above. Writing to a name that
				' has no column would throw.
				If Not i.TipoControl = TiposDeControl.eEspacioBlanco Then
					' A Nothing value is stored as DBNull so the field reads as a database null.
					' Any other value must be storable in the column's TipoDato, or the assignment
					' throws.
					If i.Value Is Nothing Then
						r.Item(i.Nombre) = DBNull.Value
					Else
						r.Item(i.Nombre) = i.Value

					End If
				End If
			Next

			Return r
		End Function
		''' <summary>
		''' Unlike GetRow, this keeps eEspacioBlanco items as columns. A Nothing value is written
		''' as DBNull. The returned table always holds exactly one row.
		''' </summary>
		Public Function GetTable(Optional ByVal name As String = "") As DataTable
			Dim t As New DataTable(name)
			For Each i As DataItem In Me
				' Every item becomes a column, blank-space items included, so the column count
				' equals Count and the columns follow list order.
				t.Columns.Add(i.Nombre, i.TipoDato)
			Next
			Dim r As DataRow
			r = t.NewRow
			For Each i As DataItem In Me
				r.Item(i.Nombre) = If(i.Value Is Nothing, DBNull.Value, i.Value)
			Next

			' Adding the row attaches it to the returned table. GetRow leaves its row detached.
			t.Rows.Add(r)
			Return t

		End Function
		''' <summary>
		''' Filter mode: each column becomes an item through ColumnToDataItem with EsFiltro = True.
		''' That skips the memo promotion and makes every item nullable. Items are appended, so
		''' importing the same columns twice gives duplicate names.
		''' </summary>
		Public Sub ImportFromColumnsFilter(cols As DataColumnCollection)

			For Each c As DataColumn In cols
				Me.Add(Me.ColumnToDataItem(c, True))
			Next

		End Sub
		''' <summary>
		''' Form mode for a whole DataColumnCollection. The column's own AllowDBNull is kept, and
		''' long or OBSERVACIONES columns can become memo boxes. Existing items are left in place.
		''' </summary>
		Public Sub ImportFromColumns(cols As DataColumnCollection)

			For Each c As DataColumn In cols
				Me.Add(Me.ColumnToDataItem(c))
			Next

		End Sub
		''' <summary>
		''' Same conversion as the collection overload, for a hand-picked list of columns, in the
		''' list's order.
		''' </summary>
		Public Sub ImportFromColumns(cols As List(Of DataColumn))

			For Each c As DataColumn In cols
				Me.Add(Me.ColumnToDataItem(c))
			Next

		End Sub
		''' <summary>
		''' Only updates items that already exist; no item is created. Only text and memo items
		''' whose name is a column in cols get that column's MaxLength. A column with no length
		''' limit reports -1, and -1 is copied as is.
		''' </summary>
		Public Sub ImportMaxFromColumns(cols As DataColumnCollection)
			For Each di As DataItem In Me
				If (di.TipoControl = TiposDeControl.eTextBox Or di.TipoControl = TiposDeControl.eTextBoxMemo) AndAlso cols.Contains(di.Nombre) Then
					di.LargoMaximo = cols(di.Nombre).MaxLength
				End If
			Next
		End Sub
		''' <summary>
		''' Converts one column in fixed steps, where a later step overrides an earlier one. First
		''' comes the type-based control, then the CUIT, year and month name/caption rules, then the
		''' memo rule (form mode only), then the extended-property lookup table, and last the filter
		''' nullability. Example: a non-filter String column "Mes" with MaxLength 1000 becomes
		''' eMeses, then eTextBoxMemo because 1000 &gt; 512.
		''' </summary>
		Public Function ColumnToDataItem(c As DataColumn, Optional ByVal EsFiltro As Boolean = False) As DataItem

			' The constructor values are only a baseline. The initializer right away replaces the
			' data type with the column's own and the control with the result of TypeToControl.
			Dim d As New DataItem(c.ColumnName, c.Caption, TiposDeControl.eTextBox, 0, True, Nothing, Nothing, Nothing) With {
				.TipoDato = c.DataType,
				.TipoControl = TypeToControl(c.DataType)
			}
			' Both operands of the Or perform the same test with trim and upper-case in different
			' order. The result is a match on a name equal to CUIT, ignoring case and outer
			' spaces.
			If (c.ColumnName.ToUpper.Trim = "CUIT" Or (c.ColumnName.Trim.ToUpper = "CUIT")) Then
				d.TipoControl = TiposDeControl.eCUIT
			End If
			' A column qualifies as a year by name "ANO" (any case, trimmed), or by the exact
			' caption "Año" together with a type that TypeToControl mapped to eNumerico. The
			' caption route depends on the earlier type mapping: an Int32 column captioned "Año"
			' qualifies, but a String one does not.
			If c.ColumnName.ToUpper.Trim = "ANO" Or (c.Caption = "Año" And d.TipoControl = TiposDeControl.eNumerico) Then
				d.TipoControl = TiposDeControl.eAnos
			End If
			' Same pattern for months: the name "MES", or the exact caption "Mes" on a
			' numeric-mapped column. Because this test runs after the year test, it wins if both
			' match.
			If c.ColumnName.ToUpper.Trim = "MES" Or (c.Caption = "Mes" And d.TipoControl = TiposDeControl.eNumerico) Then
				d.TipoControl = TiposDeControl.eMeses
			End If

			If Not EsFiltro Then

				' Memo promotion needs a name that contains OBSERVACIONES, or a length over 512.
				' It can override the CUIT, year or month choice. A MaxLength of -1 (no limit)
				' never triggers the length part.
				If c.ColumnName.ToUpper.Trim.Contains("OBSERVACIONES") OrElse c.MaxLength > 512 Then
					d.TipoControl = TiposDeControl.eTextBoxMemo
				End If
			End If
			' Copied for every column type, not only text, so non-string columns usually carry -1
			' here.
			d.LargoMaximo = c.MaxLength
			d.AceptaNulos = c.AllowDBNull
			' Extended properties can turn the column into a lookup field and can also set display
			' width and format. The key is matched against the DataItem key constants, so column
			' metadata drives the form layout.
			For Each k In c.ExtendedProperties.Keys
				If Comunes.FuncionesComunes.NNString(k).StartsWith(DataItem.kEtiquetaTabla) Then

					' A table key overrides every control choice made above. Parametros is
					' replaced, not merged, so when several table keys exist, the last one met in
					' iteration order wins.
					d.TipoControl = TiposDeControl.eBuscador
					d.Parametros = New PropertyCollection From
						  {
							  {DataItem.kEtiquetaTabla, Comunes.FuncionesComunes.NNString(k).Substring(4)},
							  {DataItem.kEtiquetaCampo, c.ExtendedProperties(Comunes.FuncionesComunes.NNString(k)).ToString}
						  }
					' Scanning goes on after a table key. ExtendedProperties is a Hashtable
					' with no fixed key order, so width and format keys are read wherever
					' they fall in that order.
					Continue For
				End If
				' Width and format keys need an exact match, unlike the prefix match used for the
				' table key. The value is read back from ExtendedProperties by the same constant.
				If Comunes.FuncionesComunes.NNString(k) = DataItem.kEtiquetaLargoVisible Then
					d.Ancho = Comunes.FuncionesComunes.NNInt32(c.ExtendedProperties(DataItem.kEtiquetaLargoVisible))
				End If
				If Comunes.FuncionesComunes.NNString(k) = DataItem.kEtiquetaFormato Then
					d.Formato = Comunes.FuncionesComunes.NNString(c.ExtendedProperties(DataItem.kEtiquetaFormato))

				End If

			Next

			' Runs last, so filter items accept empty input even when the column has AllowDBNull =
			' False.
			If EsFiltro Then d.AceptaNulos = True

			Return d

		End Function
		''' <summary>
		''' Maps a CLR type to a control kind by comparing full type names. Int16, Int32, Int64,
		''' Double and Decimal give numeric. DateTime gives a date, Boolean a check box, and String
		''' a text box. Any other type, for example Single, Byte or Guid, falls back to a text box.
		''' A Nothing type makes t.ToString throw.
		''' </summary>
		Public Function TypeToControl(t As System.Type) As TiposDeControl
			Select Case t.ToString
				Case GetType(System.Int32).ToString
					Return TiposDeControl.eNumerico
				Case GetType(System.String).ToString
					Return TiposDeControl.eTextBox
				Case GetType(System.DateTime).ToString
					Return TiposDeControl.eFecha
				Case GetType(System.Double).ToString
					Return TiposDeControl.eNumerico
				Case GetType(System.Decimal).ToString
					Return TiposDeControl.eNumerico
				Case GetType(System.Int64).ToString
					Return TiposDeControl.eNumerico
				Case GetType(System.Int16).ToString
					Return TiposDeControl.eNumerico
				Case GetType(System.Boolean).ToString
					Return TiposDeControl.eCheckBox
				Case Else
					Return TiposDeControl.eTextBox
			End Select

		End Function

		''' <summary>
		''' Shared cache behind Comportamientos. It is Nothing until the first read of that
		''' property.
		''' </summary>
		Private Shared ITEMS_COMPOR_ As DataItems
		''' <summary>
		''' Built once on first access and returned as the same instance from then on. Any change a
		''' caller makes to this list, or to its items, is seen by every later reader in the
		''' process.
		''' </summary>
		Public Shared ReadOnly Property Comportamientos As DataItems
			Get
				If ITEMS_COMPOR_ Is Nothing Then
					ITEMS_COMPOR_ = New DataItems

					' Every entry uses the general Add positionally: name, label, control kind,
					' max length 0, nullable flag, no parameters, data type, no value. No
					' reference name is passed, so items stay in call order. Grupo is set on the
					' returned item afterwards, which replaces the sGrupo default of Nothing.
					With ITEMS_COMPOR_
						' System.Type.GetType of a type's full name, such as System.Boolean or
						' System.String, resolves back to that same core type, so the data type
						' passed here matches the GetType inside it.
						.Add(Fecha.Bloqueado, Fecha.Bloqueando, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.ColorDots, Fecha.Color, TiposDeControl.eColorCombo, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Bold, Fecha.Bold_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Itálica, Fecha.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Anaranjado, Fecha.Anaranjado_, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Amarillo, Fecha.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Magenta, Fecha.Magenta_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Verde, Fecha.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Azul, Fecha.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Púrpura, Fecha.Púrpura_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Cian, Fecha.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Gris, Fecha.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Oro, Fecha.Oro_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Marrón, Fecha.Marrón_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.ColorRelleno, Fecha.ColorRelleno_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Borrado, Fecha.Borrado_, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Fecha.Nota, Fecha.Nota_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						' The name and label come from one class's constants, and the group comes
						' from the expression after the equals sign. Each line sets its own Grupo,
						' so moving a line between blocks does not change its group.
						.Add(Cuenta.Bloqueado, Cuenta.Bloqueando, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.ColorDots, Cuenta.Color, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Bold, Cuenta.Negrita, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Itálica, Cuenta.Itálica_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Anaranjado, Cuenta.Naranja, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Amarillo, Cuenta.Amarillo_, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Magenta, Cuenta.Fucsia, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Verde, Cuenta.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo
						.Add(Cuenta.Azul, Cuenta.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fecha.Grupo

						.Add(Cuenta.Púrpura, Cuenta.Purpura, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.Cian, Cuenta.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.Gris, Cuenta.Gris_, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.Oro, Cuenta.Dorado, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.Marrón, Cuenta.Marrón_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.ColorRelleno, Cuenta.Fondo, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.Borrado, Cuenta.Borrado_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.Nota, Cuenta.Notas, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Cuenta.ColorTexto, Cuenta.ColorDeTexto, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.ColorDots, TextoVuelos.ColorDots_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Bold, TextoVuelos.Letras_en_Negrita, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Itálica, TextoVuelos.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Anaranjado, TextoVuelos.Anaranjado_, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Amarillo, TextoVuelos.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Magenta, TextoVuelos.Magenta_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Verde, TextoVuelos.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Azul, TextoVuelos.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Púrpura, TextoVuelos.Purpura, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Cian, TextoVuelos.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Gris, TextoVuelos.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Oro, TextoVuelos.Dorado, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Marrón, TextoVuelos.Marrón_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.ColorRelleno, TextoVuelos.Color_de_Fondo, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Borrado, TextoVuelos.Borrado_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(TextoVuelos.Nota, TextoVuelos.Notas, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo
						.Add(Amortizacion.Bloqueado, Amortizacion.Bloqueando, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Cuenta.Grupo

						' Insertion order is the order of these calls. Consumers that walk the
						' list in order, such as GetTable, see the items in this sequence.
						.Add(Amortizacion.ColorDots, Amortizacion.Color, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Bold, Amortizacion.Negrita, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Itálica, Amortizacion.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Anaranjado, Amortizacion.Naranja, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Amarillo, Amortizacion.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Magenta, Amortizacion.Fucsia, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Verde, Amortizacion.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Azul, Amortizacion.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Púrpura, Amortizacion.Purpura, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Cian, Amortizacion.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Gris, Amortizacion.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Oro, Amortizacion.Oro_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Marrón, Amortizacion.Marrón_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.ColorRelleno, Amortizacion.ColorRelleno_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo
						.Add(Amortizacion.Borrado, Amortizacion.Borrado_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = TextoVuelos.Grupo

						.Add(Amortizacion.Nota, Amortizacion.Nota_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Bloqueado, Fila2.Bloqueando, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.ColorDots, Fila2.Color, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Bold, Fila2.Negrita, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Itálica, Fila2.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Anaranjado, Fila2.Naranja, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Amarillo, Fila2.Amarillo_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Magenta, Fila2.Fucsia, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Verde, Fila2.Verde_, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Azul, Fila2.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Púrpura, Fila2.Purpura, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Cian, Fila2.Cian_, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Gris, Fila2.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Oro, Fila2.Oro_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Marrón, Fila2.Marrón_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.ColorRelleno, Fila2.ColorRelleno_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Borrado, Fila2.Borrado_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(Fila2.Nota, Fila2.Nota_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(FilaTotal.Bloqueado, FilaTotal.Bloqueando, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(FilaTotal.ColorDots, FilaTotal.Colorear, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(FilaTotal.Bold, FilaTotal.Negrita, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(FilaTotal.Itálica, FilaTotal.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(FilaTotal.Anaranjado, FilaTotal.Naranja, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo
						.Add(FilaTotal.Amarillo, FilaTotal.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Amortizacion.Grupo

						.Add(FilaTotal.Magenta, FilaTotal.Fucsia, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Verde, FilaTotal.Verde_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Azul, FilaTotal.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Púrpura, FilaTotal.Purpura, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Cian, FilaTotal.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Gris, FilaTotal.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Oro, FilaTotal.Dorado, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Marrón, FilaTotal.Marron, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.ColorTexto, FilaTotal.ColorDeTexto, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.ColorRelleno, FilaTotal.Color, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Borrado, FilaTotal.Borrado_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(FilaTotal.Nota, FilaTotal.Nota_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(Subgrupo.Bloqueado, Subgrupo.Bloqueando, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(Subgrupo.ColorDots, Subgrupo.Color, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(Subgrupo.Bold, Subgrupo.Negrita, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo
						.Add(Subgrupo.Anaranjado, Subgrupo.Naranja, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Fila2.Grupo

						.Add(Subgrupo.Amarillo, Subgrupo.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Magenta, Subgrupo.Magenta_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Verde, Subgrupo.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Azul, Subgrupo.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Púrpura, Subgrupo.Purpura, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Cian, Subgrupo.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Gris, Subgrupo.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo
						.Add(Subgrupo.Oro, Subgrupo.Oro_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = FilaTotal.Grupo

						' Lookup-type entries here get no Parametros, so they carry no table or
						' field settings, unlike the lookup items that ColumnToDataItem derives
						' from extended properties.
						.Add(Subgrupo.Marrón, Subgrupo.Marrón_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Subgrupo.ColorRelleno, Subgrupo.ColorRelleno_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Subgrupo.Borrado, Subgrupo.Borrado_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Bloqueado, Categoria.Bloqueando, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.ColorDots, Categoria.Color, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Decimal).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Bold, Categoria.Negrita, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Itálica, Categoria.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Anaranjado, Categoria.Naranja, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Amarillo, Categoria.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Magenta, Categoria.Fucsia, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Verde, Categoria.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Azul, Categoria.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Púrpura, Categoria.Purpura, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Subgrupo.Grupo
						.Add(Categoria.Cian, Categoria.Cian_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Subgrupo.Grupo

						.Add(Categoria.Gris, Categoria.Gris_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Categoria.Oro, Categoria.Oro_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Categoria.Marrón, Categoria.Marrón_, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(Int32).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Categoria.ColorRelleno, Categoria.ColorRelleno_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Categoria.Borrado, Categoria.Borrado_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Bloqueado, Grupo.Bloqueando, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.ColorDots, Grupo.Color, TiposDeControl.eTextBox, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Bold, Grupo.Negrita, TiposDeControl.eNumerico, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Itálica, Grupo.Itálica_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Anaranjado, Grupo.Naranja, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Amarillo, Grupo.Amarillo_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Magenta, Grupo.Fucsia, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Verde, Grupo.Verde_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Azul, Grupo.Azul_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Púrpura, Grupo.Purpura, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Cian, Grupo.Cian_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Gris, Grupo.Gris_, TiposDeControl.eBuscador, 0, True, Nothing, System.Type.GetType(GetType(String).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Oro, Grupo.Oro_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.Marrón, Grupo.Marrón_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo
						.Add(Grupo.ColorRelleno, Grupo.ColorRelleno_, TiposDeControl.eCheckBox, 0, False, Nothing, System.Type.GetType(GetType(Boolean).ToString), Nothing).Grupo = Categoria.Grupo

					End With
				End If
				' Reached on every read. After the first read it skips the build and returns the
				' cached list as is.
				Return ITEMS_COMPOR_
			End Get
		End Property


	End Class

End Namespace

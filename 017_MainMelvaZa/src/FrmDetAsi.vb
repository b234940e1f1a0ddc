' Collects the fields of a manual two-line accounting entry on the DP panel and saves it through
' BEContabilidad. On load the form builds the Sistema and BEContabilidad helpers from Ent and lays
' out the panel items. The panel then calls back, by item name, for a search helper, for combo
' contents and for default values. The caller's public fields are read from Load onward, so the
' caller must set them before the form loads, and NumCaj above zero switches the form to cash/bank
' mode. Aceptar validates the input, fills an ASIENTOS header and a two-row table of lines, and on
' success returns the entry number in NumAsi with DialogResult OK.
Imports Comunes.FuncionesComunes
Imports SylaVel
Imports BE_Contabilidad
Imports BaseForms
Imports BaseForms.Excepciones

Public Class FrmDetAsi
    ''' <summary>
    ''' Account for the first line in business-unit mode (NumCaj zero); Aceptar refuses an empty
    ''' value in that mode.
    ''' </summary>
    Public ACuenta As String
    Public Titulo As String
    ''' <summary>
    ''' Output field, set to the saved entry's NUMERO_ only after a successful save.
    ''' </summary>
    Public NumAsi As Long
    ''' <summary>
    ''' Zero means business-unit mode; above zero means the first line's account comes from the
    ''' CAJBAN rows with this NUMERO_.
    ''' </summary>
    Public NumCaj As Integer
    ''' <summary>
    ''' Copied into NROMOV_ of both lines, as the existing comment in Aceptar notes.
    ''' </summary>
    Public NumMov As Long
    Private Sis As SylaVel.Sistema
    Private ContabilidadHelper As BE_Contabilidad.BEContabilidad
    ''' <summary>
    ''' Assigned only when the UNINEG_ combo is filled in business-unit mode.
    ''' </summary>
    Private UniNeg As UNIDADNEGOCIO

    Private Sub FrmDetAsi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Sis = New SylaVel.Sistema(Ent)
            ContabilidadHelper = New BE_Contabilidad.BEContabilidad(Ent)
            ' An empty Titulo keeps the form's designer caption.
            If Titulo <> "" Then Me.Text = Titulo
            Call ConfigurarControles()
        Catch ex As Exception
            ProcesarExcepciones(ex, "", "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies a search helper only for CODCTA, built over the CUENTAS table; it is returned
    ''' through bh and also attached to the BuscadorTextBox. Other items leave bh untouched.
    ''' </summary>
    Private Sub DP_NecesitoBuscadorHelper(ByVal d As BaseForms.DataItem, ByRef bh As Comunes.IBuscadorHelper) Handles DP.NecesitoBuscadorHelper
        Try
            Dim dk As String = d.Nombre
            Select Case dk
                Case "CODCTA"
                    bh = Sis.GetBuscadorHelperXTabla("CUENTAS", "", Nothing, "", 500, "", "")
                    DirectCast(d.Control, BaseForms.BuscadorTextBox).BH = bh
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the UNINEG_ combo. In cash/bank mode it lists the CAJBAN rows for NumCaj, showing
    ''' CONCEP_ with UNINEG_ as the value, and leaves the combo unbound when no row matches. In
    ''' business-unit mode it lists the units returned by UNIDADNEGOCIO.Consultar.
    ''' </summary>
    Private Sub DP_NecesitoComboBox(ByVal d As BaseForms.DataItem, ByRef cbo As Krypton.Toolkit.KryptonComboBox) Handles DP.NecesitoComboBox
        Dim t As DataTable
        Try
            Select Case d.Nombre
                Case "UNINEG_"
                    If NumCaj > 0 Then
                        With Ent
                            Dim p1 As New Dictionary(Of String, Object)
                            p1.Add("@NUMERO_", NumCaj)
                            t = .Query("SELECT * FROM CAJBAN WHERE CAJBAN.NUMERO_=@NUMERO_;", p1)
                            If t IsNot Nothing AndAlso t.Rows.Count > 0 Then
                                cbo.DataSource = t
                                cbo.DisplayMember = "CONCEP_"
                                cbo.ValueMember = "UNINEG_"
                            End If
                        End With
                    Else
                        t = New DataTable
                        UniNeg = New UNIDADNEGOCIO(Ent)
                        UniNeg.Consultar(t)
                        cbo.DataSource = t
                        ' Display and value member names come from UNIDADNEGOCIO's ENTE_NOMBRE and
                        ' NUMERO_ properties, not from literals.
                        cbo.DisplayMember = UniNeg.ENTE_NOMBRE
                        cbo.ValueMember = UniNeg.NUMERO_
                    End If
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets starting values by item name: PRESUP_ checked, DISCON_ off, and the entry date OCULTA_
    ''' set to the current time.
    ''' </summary>
    Private Sub DP_NecesitoValorPorDefecto(ByVal d As BaseForms.DataItem) Handles DP.NecesitoValorPorDefecto
        Try
            Select Case d.Nombre
                Case "PRESUP_"
                    d.Valor(False) = True
                Case "DISCON_"
                    d.Valor(False) = False
                Case "OCULTA_"
                    d.Valor(False) = Date.Now
                Case "UNINEG_"
                    ' In business-unit mode the default is the user's own UNINEG_. In cash/bank
                    ' mode the first combo row is selected; if the combo has no rows, nothing is
                    ' selected.
                    If NumCaj = 0 Then
                        d.Valor(True) = Ent.Usuario.UNINEG_
                    Else
                        Dim Combo1 As Krypton.Toolkit.KryptonComboBox = DirectCast(d.Control, Krypton.Toolkit.KryptonComboBox)
                        If Combo1.Items.Count > 0 Then
                            Combo1.SelectedIndex = 0
                        End If
                    End If
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the option buttons by name; any other button name is ignored.
    ''' </summary>
    Private Sub BTOpciones_HizoClick(ByVal d As BaseForms.DataItem) Handles BTOpciones.HizoClick
        Try
            Select Case d.Nombre
                Case "Aceptar"
                    Call Me.Aceptar()
                Case "Cancelar"
                    Me.Close()
            End Select
        Catch ex As Exception
            ProcesarExcepciones(ex, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Declares the panel items in display order over two columns, then rebuilds the controls and
    ''' sets the panel to the Alta state. The item names are the keys that the callbacks and Aceptar
    ''' use.
    ''' </summary>
    Private Sub ConfigurarControles()
        With DP
            .PH = Ent.PH
            .columnas = 2
            .items.Add("OCULTA_", "Fecha Asiento", TiposDeControl.TDateTimePicker, 0, False, Nothing, System.Type.GetType("System.DateTime"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("PRESUP_", "Presupuesto", TiposDeControl.TCheckBox, 0, True, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            ' The caption follows the mode, so the same item holds either a cash/bank or a
            ' business unit.
            .items.Add("UNINEG_", NNString(IIf(NumCaj > 0, "Caja/Banco", "Unidad de Negocio")), TiposDeControl.TComboBox, 0, False, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("NOMCTA", "TTTTTXXXXXXXX", TiposDeControl.TCheckBox, 0, True, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("CONCEP_", "Concepto", TiposDeControl.TTextBox, 0, False, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            ' The TEspacio items COMNRO and DEBEEN have no data type and Aceptar never reads them.
            .items.Add("COMNRO", "", TiposDeControl.TEspacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("CODCTA", "Origen", TiposDeControl.TBuscadorTextBox, 0, True, Nothing, System.Type.GetType("System.String"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("DEBEEN", "", TiposDeControl.TEspacio, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("HABEEN", "Haber", TiposDeControl.TMoneda, 0, False, Nothing, System.Type.GetType("System.Decimal"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .items.Add("DISCON_", "Discontinuado", TiposDeControl.TSwitch, 0, True, Nothing, System.Type.GetType("System.Boolean"), Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
            .Estado = BaseForms.EstadosPanel.Alta
        End With
    End Sub

    ''' <summary>
    ''' Validates the input, then saves. Each Err.Raise here propagates to the click handler's
    ''' ProcesarExcepciones, so nothing is saved after a failed check.
    ''' </summary>
    Private Sub Aceptar()

        ' Returns without saving while the panel reports errors.
        If DP.HayErrores Then
            Exit Sub
        End If

        ' An account is required only in business-unit mode; in cash/bank mode the combo supplies
        ' it.
        If Me.ACuenta = "" And Me.NumCaj = 0 Then Err.Raise(1, "Asientos", "Debe indicar la cuenta")
        ' This must succeed before the rows are built, because TASA_ on both rows is read from
        ' Ent.Parametro.NUMER1_.
        If Not Ent.SetearParametro("TASNUM") Then Err.Raise(6, "Asientos", "Tipo de Asientos")
        ' A zero amount is rejected. The same amount feeds both lines, and each line's checkbox
        ' decides which side it lands on.
        If DP.items("HABEEN").ValDouble = 0 Then
            Err.Raise(5, "Asientos", "El Haber o Debe de la cuenta Para Asiento no puede estar en 0,00")
        End If

        Dim CAsiento As New ASIENTOS(Ent)
        Dim DS As New DataTable
        CAsiento.ASIDEP_ = Ent.Usuario.DEPOSI_
        CAsiento.ASINUM_ = CAsiento.NUMERO_
        CAsiento.CONCEP_ = DP.items("CONCEP_").ValString
        CAsiento.FECHA_ = DP.items("OCULTA_").ValDateTime
        CAsiento.OCULTA_ = False
        CAsiento.RESPON_ = Ent.Usuario.NUMERO_
        CAsiento.TIPO_ = Comunes.FuncionesComunes.NNInt16(Comunes.FuncionesComunes.ETipoAsientos.Manual)
        ' Cash/bank entries store business unit 0; otherwise the unit selected in the combo is
        ' stored.
        CAsiento.UNINEG_ = NNInt16(IIf(NumCaj > 0, 0, DP.items("UNINEG_").ValInt32))
        CAsiento.PRESUP_ = DP.items("DISCON_").ValBoolean

        ' Line table with one row per account; each row carries the amount in either DEBE_ or
        ' HABER_ and zero on the other side.
        DS.Columns.Add("CUENTA_", System.Type.GetType("System.String"))
        DS.Columns.Add("CENCOS_", System.Type.GetType("System.String"))
        DS.Columns.Add("DEBE_", System.Type.GetType("System.Decimal"))
        DS.Columns.Add("HABER_", System.Type.GetType("System.Decimal"))
        DS.Columns.Add("OBSERV_", System.Type.GetType("System.String"))
        DS.Columns.Add("NROMOV_", System.Type.GetType("System.String"))
        DS.Columns.Add("TASA_", System.Type.GetType("System.Decimal"))

        Dim p1 As New Dictionary(Of String, Object)
        ' In cash/bank mode the key is the combo's selected account. The single NUMER2_ result
        ' becomes CENCOS_ for both lines.
        p1.Add("UNINEG_", IIf(NumCaj > 0, DP.items("UNINEG_").ValString, ""))
        Dim Tabla As DataTable = Ent.Query("SELECT Cuentas.NUMER2_ FROM Cuentas WHERE Cuentas.NUMERO_=@UNINEG_;", p1)


        Dim r As DataRow = DS.NewRow
        r.Item("TASA_") = Ent.Parametro.NUMER1_
        ' First line: ACuenta in business-unit mode, the combo's account in cash/bank mode.
        If NumCaj = 0 Then
            r.Item("CUENTA_") = ACuenta
        Else
            r.Item("CUENTA_") = DP.items("UNINEG_").ValString
        End If
        ' PRESUP_ picks the side of the first line: checked puts the amount in DEBE_, unchecked
        ' in HABER_. For example, 150 with PRESUP_ checked gives DEBE_ 150 and HABER_ 0.
        r.Item("DEBE_") = IIf(DP.items("PRESUP_").ValBoolean, DP.items("HABEEN").ValDouble, 0)
        r.Item("HABER_") = IIf(DP.items("PRESUP_").ValBoolean, 0, DP.items("HABEEN").ValDouble)
        r.Item("OBSERV_") = ""
        ' NROMOV_ carries the movement number only for cash-box entries.
        r.Item("NROMOV_") = IIf(NumCaj > 0, NumMov, 0)
        ' CENCOS_ falls back to 1 when Cuentas has no matching row.
        If Tabla.Rows.Count > 0 Then
            r.Item("CENCOS_") = Tabla.Rows(0).Item("NUMER2_")
        Else
            r.Item("CENCOS_") = 1
        End If
        ' Inserting at Rows.Count appends, so this line stays at index 0 and the second line
        ' follows it.
        DS.Rows.InsertAt(r, DS.Rows.Count)
        DS.AcceptChanges()
        ' Second line: the CODCTA account, with NOMCTA choosing its side. For example, 150 with
        ' PRESUP_ checked and NOMCTA unchecked gives line one DEBE_ 150 and line two HABER_ 150.
        r = DS.NewRow
        r.Item("TASA_") = Ent.Parametro.NUMER1_
        r.Item("CUENTA_") = DP.items("CODCTA").ValString
        r.Item("DEBE_") = IIf(DP.items("NOMCTA").ValBoolean, DP.items("HABEEN").ValDouble, 0)
        r.Item("HABER_") = IIf(DP.items("NOMCTA").ValBoolean, 0, DP.items("HABEEN").ValDouble)
        r.Item("OBSERV_") = ""
        r.Item("NROMOV_") = IIf(NumCaj > 0, NumMov, 0)
        If Tabla.Rows.Count > 0 Then
            r.Item("CENCOS_") = Tabla.Rows(0).Item("NUMER2_")
        Else
            r.Item("CENCOS_") = 1
        End If
        DS.Rows.InsertAt(r, DS.Rows.Count)
        DS.AcceptChanges()

        Dim ErrorDesc As String = ""
        ' A positive return means success. Otherwise ErrorDesc holds the reason, and the form
        ' stays open so the user can correct the input and try again.
        If ContabilidadHelper.GrabarAsientoWOWO(CAsiento, DS, ErrorDesc) > 0 Then
            MsgBox("El asiento se insertó correctamente", MsgBoxStyle.Information, SabioMensajes.Advertencia, "Aviso", "", 0, False)
            ' Read after the save, so the caller gets the number that the save left on CAsiento.
            Me.NumAsi = CAsiento.NUMERO_
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MostrarError("Hubo un error y el asiento no pudo ser grabado  " & ErrorDesc, Nothing)
        End If

    End Sub

End Class

' Compares the database structure through a SylaVel.Entorno instance, collects the statements it
' emits into DBUpdateScript and runs them to repair the structure. VerEstructura raises
' EstructuraOutput for progress and messages and EstructuraScript for each statement, and the two
' handlers fill the list, progress bar and text box. Repairing only runs what the last comparison
' stored, so showing differences must come first. With Automatico set, the Shown handler repeats
' show-then-repair while differences are still reported, then closes.
Imports BaseForms

Public Class FrmDBCheck
    Public Automatico As Boolean
    Public DBUpdateScript As List(Of String)
    Private ReadOnly PEnt As SylaVel.Entorno
    ''' <summary>
    ''' Set when an output message contains MSG_HAY_DIFS and reset before each comparison; it drives
    ''' the automatic retry loop.
    ''' </summary>
    Private HastaAca As Boolean = False
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

        PEnt = SylaVel.Entorno.GetInstance(True)
        PEnt.Conectar()
        ' Mid from position 4 drops the first three characters of the section name in the title.
        Me.Text = "Reparación de Eestructura de Base de Sabio [" & Mid(PEnt.Seccion, 4) & "] " & PEnt.Server & "." & PEnt.Base

        ' Handlers are attached before any comparison, so every message and statement raised by
        ' VerEstructura reaches this form.
        AddHandler PEnt.EstructuraOutput, AddressOf EventosOutput
        AddHandler PEnt.EstructuraScript, AddressOf EventosScript
        DBUpdateScript = New List(Of String)

        With BT
            .Items.Clear()
            .Items.Add(btnMostrarDif, "&Mostrar Diferencias..", TiposDeControl.TODOS, 0, True, Nothing, Nothing, Nothing, "Ver", False, 0, 0, "", True, "", Nothing)
            .Items.Add(btnReparar, "&Reparar Diferencias..", TiposDeControl.TODOS, 0, True, Nothing, Nothing, Nothing, "Reparar", False, 0, 0, "", True, "", Nothing)
            .Items.Add(btnCancelar, "Cancelar ejecución", TiposDeControl.TODOS, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .Items.Add(btnSalir, "Salir.", TiposDeControl.TODOS, 0, True, Nothing, Nothing, Nothing, Nothing, False, 0, 0, "", True, "", Nothing)
            .ReCrearControles()
        End With
    End Sub


    Private Sub EventosScript(s As String)
        Dim agrupar As String = Space(100).Replace(" ", "#") & vbCrLf
        ' For a table creation, the name comes from det(2): splitting on CR and LF separately
        ' leaves an empty entry between each CRLF pair, so index 2 is the second text line.
        If s.Contains(GO_TABLE) Then
            'Es un Create Table, tengo que agrupar todo de esta tabla
            Dim det() = s.Split(vbCrLf.ToCharArray())
            Dim Nom As String = det(2)
            Nom = Nom.Replace(GO_TABLE, "").Trim()
            Dim encontrado As Boolean = False
            Dim pos As Integer = 0
            ' Finds the first stored statement mentioning that table, ignoring case, and inserts
            ' the creation before it. For example, with [A, "ALTER T1"] and a new T1 creation, pos
            ' is 1, so the creation runs ahead of the alter.
            For Each sc As String In DBUpdateScript
                If sc.ToUpper.Contains(Nom.ToUpper) Then
                    encontrado = True
                    Exit For
                End If
                pos += 1
            Next
            If encontrado Then
                DBUpdateScript.Insert(pos, s)
            Else
                DBUpdateScript.Add(s)
            End If
            ' A doubled separator marks grouped table scripts in the text box.
            agrupar = Space(100).Replace(" ", "#") & vbCrLf & vbCrLf & Space(100).Replace(" ", "#") & vbCrLf
        Else
            DBUpdateScript.Add(s)
        End If
        txt.Text &= agrupar & s & vbCrLf
        ' DoEvents lets the form repaint while events keep arriving during a long comparison.
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub EventosOutput(m As String, tot As Integer, avance As Integer)
        ' A nonzero tot means a progress update, and avance must lie within 0 to tot or setting
        ' Value throws. Zero means a message line.
        If tot Then
            pb.Style = ProgressBarStyle.Blocks
            pb.Minimum = 0
            pb.Maximum = tot
            pb.Value = avance
        Else
            ' Selecting the newly added item keeps the latest message in view.
            lst.SelectedIndex = lst.Items.Add(m)
            If m.Contains(MSG_HAY_DIFS) Then HastaAca = True
        End If
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub BT_HizoClick(d As BaseForms.DataItem) Handles BT.HizoClick
        Select Case d.Nombre
            Case btnMostrarDif
                ' Clears all state so the new comparison starts from an empty script.
                HastaAca = False
                DBUpdateScript.Clear()
                txt.Text = ""
                lst.Items.Clear()
                PEnt.VerEstructura(PEnt.Server, PEnt.Base, PEnt.User, PEnt.Pass, MSG_ACTUALIZAR_BASE, PEnt.Port, True)
            Case btnReparar
                Me.Reparar()
            Case btnCancelar
                PEnt.CancelarHilo()
            Case btnSalir
                Me.Close()
        End Select
    End Sub

    Private Sub Reparar()

        Try
            'Bucle de actualizaciones
            Dim resultado As String
            If DBUpdateScript.Count > 0 Then
                ' Automatic mode skips the confirmation.
                If Automatico OrElse FrmBase.MsgBox(MSG_CORRECCION, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MSG_REGINFO, MSG_TITLE_CONF, "", 0, False) = [MsgBoxResult].Yes Then
                    pb.Minimum = 0
                    pb.Value = 0
                    pb.Maximum = DBUpdateScript.Count
                    txt.Text = ""
                    ' Statements run in list order, which is why creations were inserted ahead of
                    ' other statements on the same table.
                    For Each s In DBUpdateScript
                        txt.Text &= (s & vbCrLf)
                        pb.Value += 1
                        resultado = PEnt.EjecutarDDL(s)
                        txt.Text &= (resultado & GO_)
                    Next
                    If Not Automatico Then
                        FrmBase.MsgBox(MSG_CORRECCION_FIN, MsgBoxStyle.Information, MSG_REGINFO, MSG_TITLE_CONF, "", 0, False)
                    End If
                End If

            ElseIf Not Automatico Then
                FrmBase.MsgBox(MSG_CORRECCION_EMPTY, MsgBoxStyle.Information, MSG_REGINFO, MSG_TITLE_CONF, "", 0, False)

            End If

            ' Pending scripts only run in automatic mode.
            If Automatico Then
                'Otros scripts ejecutables
                Dim scripts As List(Of String) = PEnt.GetScriptsPendientes()
                If scripts.Count > 0 Then
                    pb.Minimum = 0
                    pb.Value = 0
                    pb.Maximum = scripts.Count
                    txt.Text &= MSG_CORRECCION_SQL
                    For Each sc As String In scripts
                        txt.Text &= "Ejecutando " & sc & vbCrLf
                        pb.Value += 1
                        resultado = PEnt.EjecutarScript(sc)
                        txt.Text &= (resultado & GO_)
                    Next
                End If
            End If
            ' The version is recorded only when every script ran.
            PEnt.GrabaVersionDeBase()

        Catch ex As Exception
            ' An exception stops the remaining statements and skips recording the version.
            lst.SelectedIndex = lst.Items.Add(ex.Message)
            txt.Text &= (ex.Message & vbCrLf)
        End Try
    End Sub

    Private Sub FrmDBCheck_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Automatico Then
            ' Disables the buttons during the automatic run.
            BT.Enabled = False

            Dim c As Integer = 0
            ' Runs at least once and repeats while the last comparison reported differences, for
            ' at most three passes (c = 1, 2, 3).
            Do
                c += 1
                BT_HizoClick(BT.Items(btnMostrarDif))
                BT_HizoClick(BT.Items(btnReparar))

            Loop While HastaAca And c < 3

            BT_HizoClick(BT.Items(btnSalir))
        End If
    End Sub

    Private Sub FrmDBCheck_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' PEnt is disposed here and again in the Disposed handler, so Dispose can run twice.
        PEnt.Dispose()
    End Sub

    Private Sub FrmDBCheck_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        PEnt.Dispose()

    End Sub
End Class

' Serves as the base window that other forms inherit: it lazily opens up to three Entorno
' instances, mirrors the main form's company, user, server, database and version in a status
' strip, and hosts shared message, input and progress dialogs. Background work follows one path: a
' subclass calls BW1.RunWorkerAsync with a process name, DoWork stores that name, sets the culture
' and calls the overridable RunAsyncProcess on the worker thread, ProgressChanged drives the bar
' and text, and RunWorkerCompleted shows the elapsed time, handles any stored exception and then
' calls EndAsyncProcess. Synchronous work uses StartProgress, ShowProgress and EndProgress with
' the ProcesoCancelado flag instead. The culture, the main form reference and the task dialog are
' shared by every instance. Favorites, help and form cleanup are passed to outside handlers
' through events and a callback.
Imports System.ComponentModel
Imports SylaVel
Imports Comunes
Imports Comunes.PatronObservador
Imports Comunes.TabOrderManager
Imports Comunes.FuncionesComunes
Imports Comunes.Excepciones


Namespace BaseForms
Public Class FrmBase
    Implements Comunes.PatronObservador.IObserver

    ''' <summary>
    ''' Key passed to every favorites event; the favorites button and its icon both query and toggle
    ''' by this value, so it should be set before Load paints the icon.
    ''' </summary>
    Public UseCase As String
    ''' <summary>
    ''' Read once during Load: GS separates entries, and within an entry US separates the member
    ''' name from its argument; an empty value invokes nothing.
    ''' </summary>
    Public Parametros As String
    Public Estado As String
    ''' <summary>
    ''' When True the company button stays hidden whatever text Estado_Empresa receives.
    ''' </summary>
    Public SinBotonEmpresa As Boolean
    ''' <summary>
    ''' When True, Load blanks every status label and hides the help, favorites and company buttons,
    ''' after they were copied from the main form.
    ''' </summary>
    Public SinBotonesGenerales As Boolean
    ''' <summary>
    ''' Carries an exception from the worker thread to RunWorkerCompleted, because DoWork catches
    ''' everything itself; cleared at the start of each run and again after it is handled.
    ''' </summary>
    Public formException As Exception

    ''' <summary>
    ''' One culture for all forms, built by the first constructor and applied both to the UI thread
    ''' and to each worker thread.
    ''' </summary>
    Public Shared CulturaArgento As Globalization.CultureInfo

#Region "Deslegue"

    ''' <summary>
    ''' A single task dialog shared by all forms; MsgBox1 rewrites its content, titles, icon and
    ''' buttons on each call before showing it.
    ''' </summary>
    Public Shared WithEvents KMbox As New Krypton.Toolkit.KryptonTaskDialog
    ''' <summary>
    ''' Created in the constructor; subclasses start it with RunWorkerAsync, passing a name that
    ''' DoWork stores in CurrentAsyncProcess for error logs.
    ''' </summary>
    Public WithEvents BW1 As BackgroundWorker

    ''' <summary>
    ''' Shared backing for MainForm, so setting it through any instance sets it for every form.
    ''' </summary>
    Private Shared MainForm_ As FrmBase

    ''' <summary>
    ''' Declared WithEvents so its structure output and script events are forwarded by this form;
    ''' Ent2_ and Ent3_ are not.
    ''' </summary>
    Private WithEvents Ent_ As Entorno
    Private Ent2_ As Entorno
    Private Ent3_ As Entorno

    ''' <summary>
    ''' Backing for ProgessContinuous; False means progress reports show a marquee instead of a
    ''' filled bar.
    ''' </summary>
    Private ProgessContinuous_ As Boolean

    '''Campo para identificar que process dio el error
    Protected CurrentAsyncProcess As String

    '''Para marcar el tiempo de algunos procesos
    Protected TInicio As DateTime
    Protected TFin As TimeSpan

    ''' <summary>
    ''' Signature forwarded from the primary environment: a message plus a total and the current
    ''' count.
    ''' </summary>
    Public Delegate Sub EstructuraOutputEventHandler(ByVal msg As String, ByVal tot As Integer, ByVal avance As Integer)
    Public Delegate Sub EstructuraScriptEventHandler(ByVal sql As String)

    'Ayudas
    Public Delegate Sub MuestraAyuda(ByRef frm As FrmBase)
    ''' <summary>
    ''' Help callback; the help button calls it on the main form with the current form, so only the
    ''' main form's value is used.
    ''' </summary>
    Public AbreAyudas As MuestraAyuda

    'FAVORITOS
    Public Delegate Sub AddFavoritosEventHandler(uc As String)
    ''' <summary>
    ''' Raised with UseCase when the favorites button adds this form; the list itself is kept by
    ''' whoever handles these events.
    ''' </summary>
    Public Event AddFavoritos As AddFavoritosEventHandler
    Public Delegate Sub EstaEnFavoritosEventHandler(uc As String, ByRef ok As Boolean)
    ''' <summary>
    ''' Handlers report membership through the ByRef flag; with no handler the flag stays False and
    ''' the form counts as not a favorite.
    ''' </summary>
    Public Event EstaEnFavoritos As EstaEnFavoritosEventHandler
    Public Event EstructuraOutput As EstructuraOutputEventHandler
    Public Event EstructuraScript As EstructuraScriptEventHandler
    Public Delegate Sub RemoveFavoritosEventHandler(uc As String)
    Public Event RemoveFavoritos As RemoveFavoritosEventHandler
    Public Delegate Sub LimpioFormEventHandler(frm As FrmBase)
    ''' <summary>
    ''' Raised when a non-modal form closes and again when any form is disposed, passing the form so
    ''' listeners can drop it from their collections.
    ''' </summary>
    Public Event LimpioForm As LimpioFormEventHandler
    Public Delegate Sub CancelarProcesoEventHandler()
    ''' <summary>
    ''' Raised by the cancel button just before BW1 is asked to cancel, for listeners whose work
    ''' does not run on BW1.
    ''' </summary>
    Public Event CancelarProceso As CancelarProcesoEventHandler

    Public UseCaseLastPK As String
    ''' <summary>
    ''' Set by the cancel button and reset by StartProgress; synchronous work started with
    ''' StartProgress can check it between steps, and EndProgress shows the cancelled text when it
    ''' is set.
    ''' </summary>
    Public ProcesoCancelado As Boolean

    ''' <summary>
    ''' Created on first access and kept until the form closes; if the factory returns Nothing,
    ''' ControlPool shows an error and closes the form, and the property still returns Nothing.
    ''' </summary>
    Public ReadOnly Property Ent As Entorno
        Get
            If Ent_ Is Nothing Then
                Ent_ = Entorno.GetInstance(False)
                ControlPool(Ent_)
            End If
            Return Ent_
        End Get
    End Property

    ''' <summary>
    ''' A separate instance from Ent, created and checked the same way; its events are not
    ''' forwarded.
    ''' </summary>
    Public ReadOnly Property Ent2 As Entorno
        Get
            If Ent2_ Is Nothing Then
                Ent2_ = Entorno.GetInstance(False)
                ControlPool(Ent2_)
            End If
            Return Ent2_
        End Get
    End Property

    Public ReadOnly Property Ent3 As Entorno
        Get
            If Ent3_ Is Nothing Then
                Ent3_ = Entorno.GetInstance(False)
                ControlPool(Ent3_)
            End If
            Return Ent3_
        End Get
    End Property

    Public ReadOnly Property AnchoPantalla As Integer
        Get
            Return Windows.Forms.Screen.PrimaryScreen.Bounds.Size.Width
        End Get
    End Property

    Public ReadOnly Property AltoPantalla As Integer
        Get
            Return Windows.Forms.Screen.PrimaryScreen.Bounds.Size.Height
        End Get
    End Property

    ''' <summary>
    ''' Instance property over a shared field, so each form reads and writes the same main form.
    ''' </summary>
    Public Property MainForm As FrmBase
        Get
            Return MainForm_
        End Get
        Set(value As FrmBase)
            MainForm_ = value
        End Set
    End Property

    Public Property Estado_Server As String
        Get
            Return estServer.Text
        End Get
        Set(value As String)
            estServer.Text = value
            estServer.Visible = (value <> "") 'ocultar botón si está vacío
        End Set
    End Property

    Public Property Estado_Base As String
        Get
            Return estBase.Text
        End Get
        Set(value As String)
            estBase.Text = value
            estBase.Visible = (value <> "")  'ocultar botón si está vacío
        End Set
    End Property

    Public Property Estado_Empresa As String
        Get
            Return btnEmpresa.Text
        End Get
        Set(value As String)
            btnEmpresa.Text = value
            ' Hidden when empty or when the form opted out with SinBotonEmpresa, as message boxes
            ' do.
            If value = "" OrElse SinBotonEmpresa Then
                btnEmpresa.Visible = False
            Else
                btnEmpresa.Visible = True
            End If
        End Set
    End Property

    Public Property Estado_User As String
        Get
            Return estUser.Text
        End Get
        Set(value As String)
            estUser.Text = value
            estUser.Visible = (value <> "")  'ocultar botón si está vacío
        End Set
    End Property

    Public Property Estado_Info As String
        Get
            Return estInfo.Text
        End Get
        Set(value As String)
            estInfo.Text = value
            estInfo.Visible = (value <> "")
        End Set
    End Property

    Public Property Estado_Version As String
        Get
            Return estVersion.Text
        End Get
        Set(value As String)
            estVersion.Text = value
            If value <> "" Then
                estVersion.Visible = True
                ' The stop image marks a version text that differs from this application's
                ' ProductVersion; an equal text gets the check image.
                If value <> Application.ProductVersion Then
                    estVersion.Image = My.Resources.app_stop16
                Else
                    estVersion.Image = My.Resources.check16
                End If
            Else
                estVersion.Visible = False
            End If
        End Set
    End Property

#End Region

    Public ReadOnly Property MyVersion() As String
        Get
            ' Version of the assembly that defines the runtime form type, so a subclass in another
            ' assembly reports its own.
            Return Me.GetType().Assembly.GetName().Version.ToString()
        End Get
    End Property


#Region "Load / Close Form"

    Private Sub FrmBase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is refused while the worker runs; the user has to cancel and wait for
        ' RunWorkerCompleted, which still updates this form's controls.
        If BW1.IsBusy Then
            'por si quedo trabajando algo mientras cerraba el formulario
            e.Cancel = True
        End If
    End Sub

    '''Evento Form Load
    Private Sub FrmBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Trabaja en Modo Cascada, por Fila
        Dim oTabOrder As New TabOrderManager(Me)
        ' Reorders tab stops across each row before moving down the form, replacing designer
        ' TabIndex values.
        oTabOrder.SetTabOrder(TabScheme.AcrossFirst)

        'PARAMETROS
        If Parametros <> "" Then
            Dim p As String = Parametros
            Dim Clase As String = ""
            Dim metodo As String = ""
            Dim argumento As String = ""
            ' Each pass must consume one GS-delimited entry from p, so the loop ends only once
            ' ExtractValor has emptied the string. The first US-delimited piece is the member
            ' name; the argument is read from what remains, with any further US turned into dots.
            While p <> ""
                Clase = ExtractValor(p, GS)
                metodo = ExtractValor(Clase, US).Trim
                Clase = Clase.Replace(US, ".")
                argumento = ExtractValor(Clase, US)
                ' Entries with a blank member name are skipped.
                If metodo <> "" Then
                    ' The named method must exist on the runtime form type and take one argument;
                    ' a public field of that name is set instead. It runs during Load, before the
                    ' size and status bar setup below.
                    CallByName(Me, metodo, If(Me.GetType().GetField(metodo) Is Nothing, CallType.Method, CallType.Let), argumento)
                End If
            End While
        End If

        'tamaño del form
        If Me.Width = 1024 And Me.AnchoPantalla >= 1366 Then
            ' A 1024-wide designer size grows to 1366 on screens at least that wide, and the form
            ' moves left by 171, half of the 342 gained, so it stays centered on its old position.
            Me.Width = 1366
            Me.Left = Me.Left - NNInt32(171.0)
        End If
        If Me.Height = 728 And Me.AltoPantalla >= 900 Then
            ' Same for height: 728 becomes 860 on screens of 900 or more, and the top moves up 66,
            ' half of the 132 added.
            Me.Height = 860
            Me.Top = Me.Top - NNInt32(66.0)
        End If

        '  titulo -- propiedad text
        If Not MainForm Is Nothing Then
            ' Child forms inherit the main form's status texts; each setter hides its label when
            ' the copied text is empty.
            Estado_Empresa = MainForm.Estado_Empresa
            Estado_User = MainForm.Estado_User
            Estado_Server = MainForm.Estado_Server
            Estado_Base = MainForm.Estado_Base
            Estado_Version = MainForm.Estado_Version
        End If

        ' Paints the favorites icon for UseCase; the button is hidden when there is no main form.
        PintoFavoritos()

        'Buscar datos del Estado Actual 
        '(la 1era vez, Se ejecuta sólo en Form-Heredan, o en New() de FrmForm en el Contexto de los Forms Heredados)
        If Me.Estado_Info.StartsWith("FrmBase") Then Me.Estado_Info = ""
        ' With a debugger attached the form's Name is appended to the info text, so the status
        ' strip shows which form is open.
        If System.Diagnostics.Debugger.IsAttached Then
            Me.Estado_Info &= US & Me.Name & " s."
        End If

        'OCULTO LOS BOTONES, BARRA, ETC
        If SinBotonesGenerales Then
            ' Runs after the copy from the main form, so these blanks win over the inherited
            ' values.
            Me.Estado_Base = ""
            Me.Estado_Empresa = ""
            Me.Estado_User = ""
            Me.Estado_Server = ""
            Me.Estado_Info = ""

            Me.btnAyuda.Visible = False
            Me.btnFavoritos.Visible = False
            Me.btnEmpresa.Visible = False
        End If

    End Sub

    Private Sub FrmBase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Releases whichever environments the Ent properties created.
        If Not Ent_ Is Nothing Then
            Ent_.Dispose()
        End If
        If Not Ent2_ Is Nothing Then
            Ent2_.Dispose()
        End If
        If Not Ent3_ Is Nothing Then
            Ent3_.Dispose()
        End If
        ' Only non-modal forms are disposed here; a form shown with ShowDialog stays alive after
        ' closing so its caller can read the result, and that caller must dispose it.
        If Not Me.Modal Then
            RaiseEvent LimpioForm(Me)
            Me.Dispose()
        End If
    End Sub

    Private Sub FrmBase_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'Limpio el Formulario de la Colección general de "Open.Forms"
        If Not Ent_ Is Nothing Then
            Ent_.Dispose()
        End If
        If Not Ent2_ Is Nothing Then
            Ent2_.Dispose()
        End If
        If Not Ent3_ Is Nothing Then
            Ent3_.Dispose()
        End If
        ' Also raised for modal forms, which reach here only when their caller disposes them.
        RaiseEvent LimpioForm(Me)
    End Sub

#End Region

#Region "Controles de Estados del Form"

    Private Sub Ent__EstructuraOutput(msg As String, tot As Integer, avance As Integer) Handles Ent_.EstructuraOutput
        ' Re-raised so subscribers of the form see the environment's progress without reaching
        ' into Ent.
        RaiseEvent EstructuraOutput(msg, tot, avance)
    End Sub

    Private Sub Ent__EstructuraScript(sql As String) Handles Ent_.EstructuraScript
        RaiseEvent EstructuraScript(sql)
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Try
            ' Three cancellation channels are signalled in turn: the flag for synchronous work,
            ' the event for outside listeners, and CancellationPending on BW1, which
            ' RunAsyncProcess has to poll and answer by setting e.Cancel. Errors here are ignored.
            ProcesoCancelado = True
            Me.btnCancelar.Enabled = False
            Me.pg1.Style = ProgressBarStyle.Marquee
            Me.estProcess.Text = "Cancelando Proceso..."
            RaiseEvent CancelarProceso()
            BW1.CancelAsync()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub BtnEmpresa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmpresa.Click
        Try
            ' Brings the main form to the front.
            If Not MainForm Is Nothing Then MainForm.Activate()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnAyuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAyuda.Click
        Try
            If Not MainForm Is Nothing Then
                ' Uses the main form's help callback, not this form's; when it is Nothing the call
                ' throws and the Catch ignores it.
                MainForm.AbreAyudas(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnFavoritos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFavoritos.Click
        ' Toggle: asks handlers whether UseCase is already a favorite, removes or adds it, then
        ' repaints the icon from the new answer.
        Dim ok As Boolean = False
        RaiseEvent EstaEnFavoritos(UseCase, ok)
        If ok Then
            RaiseEvent RemoveFavoritos(UseCase)
        Else
            RaiseEvent AddFavoritos(UseCase)
        End If
        PintoFavoritos()
    End Sub


    Private Sub BW1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BW1.DoWork
        ' Cleared first so an exception from an earlier run is not reported again.
        Me.formException = Nothing
        Try
            ' Start time for the elapsed text shown on completion. The argument must not be
            ' Nothing: ToString on it would throw, and that exception would be stored instead of
            ' the process running.
            TInicio = Now()

            'previo al llamado de cada uno de los proceso
            CurrentAsyncProcess = e.Argument.ToString

            ' Progress 0 makes ProgressChanged show a marquee with the PREPARAR text unless
            ' continuous mode is on. The culture is set here because the culture of the UI thread
            ' does not carry over to the worker's pool thread.
            CType(sender, BackgroundWorker).ReportProgress(0, PREPARAR)
            System.Threading.Thread.CurrentThread.CurrentCulture = FrmBase.CulturaArgento

            ' Subclass work runs on the worker thread, so it should report through
            ' Worker.ReportProgress rather than touch controls.
            RunAsyncProcess(CType(sender, BackgroundWorker), e)

        Catch ex As Exception
            ' Kept for RunWorkerCompleted to handle on the UI thread; e.Error therefore stays
            ' Nothing.
            Me.formException = ex
        End Try
    End Sub


    ''' <summary>
    ''' Turning it on resets the bar to a 0 to 100 range at width 400; turning it off changes
    ''' nothing until the next report picks the marquee.
    ''' </summary>
    Public Property ProgessContinuous As Boolean
        Get
            Return ProgessContinuous_
        End Get
        Set(value As Boolean)
            ProgessContinuous_ = value
            If value Then
                Me.pg1.Style = ProgressBarStyle.Continuous
                Me.pg1.Minimum = 0
                Me.pg1.Value = 0
                Me.pg1.Maximum = 100 '(No tiene nada que ver con % que se quiere mostrar) 
                Me.pg1.Width = 400
            End If
        End Set
    End Property


    'El Name del Evento es "ProgressChanged"
    Private Sub BW1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BW1.ProgressChanged
        Try
            ' Reports that arrive after cancellation was requested are ignored, so the cancelling
            ' text set by the cancel button stays visible.
            If Not CType(sender, BackgroundWorker).CancellationPending Then
                Me.pg1.Visible = True
                Me.btnCancelar.Enabled = True
                Me.btnCancelar.Visible = True

                ' Worked cases: in marquee mode 0 or 150 show the marquee and 40 changes only the
                ' text; in continuous mode 40 fills the bar to 40, 0 leaves it as it was, and a
                ' value above 100 makes setting Value throw, which is logged. UserState must not
                ' be Nothing, or ToString throws and is logged too.
                If (e.ProgressPercentage <= 0 Or e.ProgressPercentage > 100) And Not ProgessContinuous Then
                    Me.pg1.Style = ProgressBarStyle.Marquee
                Else
                    If ProgessContinuous And e.ProgressPercentage > 0 Then
                        Me.pg1.Style = ProgressBarStyle.Continuous
                        Me.pg1.Value = e.ProgressPercentage
                    End If
                End If

                Me.estProcess.Text = e.UserState.ToString

            End If
        Catch ex As Exception
            WriteLog(ex, EXCEPCION_EN_PROCESO & CurrentAsyncProcess)
        End Try
    End Sub

    Public Sub StartProgress(ByVal msg As String)
        ' Starts a UI-thread progress session by resetting the clock and the cancel flag; DoEvents
        ' repaints the bar and lets a click on the cancel button be handled during long
        ' synchronous work.
        TInicio = Now()
        Me.pg1.Visible = True
        Me.pg1.Style = ProgressBarStyle.Marquee
        Me.btnCancelar.Enabled = True
        Me.btnCancelar.Visible = True
        Me.estProcess.Text = msg
        ProcesoCancelado = False
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Updates the message only; the clock and the cancel flag keep their values.
    ''' </summary>
    Public Sub ShowProgress(ByVal msg As String)
        Me.pg1.Visible = True
        Me.pg1.Style = ProgressBarStyle.Marquee
        Me.btnCancelar.Enabled = True
        Me.btnCancelar.Visible = True
        Me.estProcess.Text = msg
        Application.DoEvents()
    End Sub

    Public Sub EndProgress()
        Me.pg1.Visible = False
        Me.pg1.Style = ProgressBarStyle.Marquee
        Me.btnCancelar.Enabled = False
        Me.btnCancelar.Visible = False

        ' Elapsed time uses the Minutes, Seconds and Milliseconds parts, so 75.25 s shows as
        ' 01.15:250 s.; whole hours are dropped, and milliseconds are not padded.
        If ProcesoCancelado Then
            Me.estProcess.Text = PROCESO_CANCELADO
        Else
            TFin = Now() - TInicio
            Me.estProcess.Text = PROCESO_FINALIZADO _
                                & TFin.Minutes.ToString("00") & "." _
                                & TFin.Seconds.ToString("00") & ":" _
                                & TFin.Milliseconds.ToString & " s."
        End If
        Application.DoEvents()
    End Sub

    Private Sub BW1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BW1.RunWorkerCompleted

        Try
            ' e.Cancelled is True only when RunAsyncProcess set e.Cancel; a run stopped by an
            ' exception still shows the finished text, followed by the exception handling.
            Me.pg1.Style = ProgressBarStyle.Continuous
            Me.pg1.Visible = False
            Me.btnCancelar.Visible = False

            '''Muestro Estado
            If e.Cancelled Then
                Me.estProcess.Text = PROCESO_CANCELADO
            Else
                TFin = Now() - TInicio
                Me.estProcess.Text = PROCESO_FINALIZADO _
                                     & TFin.Minutes.ToString("00") & "." _
                                     & TFin.Seconds.ToString("00") & ":" _
                                     & TFin.Milliseconds.ToString & " s."
            End If

            If Not Me.formException Is Nothing Then
                ' Handled on the UI thread before EndAsyncProcess, so the override runs only after
                ' the exception has gone to ProcesarExcepciones.
                ProcesarExcepciones(Me.formException)
                Me.formException = Nothing
            End If

            ' Called after failed runs too; the flag only tells whether cancellation was honored.
            Me.EndAsyncProcess(e.Cancelled)

        Catch ex1 As Exception
            WriteLog(ex1, EXCEPCION_FINALIZACION_PROCESO & CurrentAsyncProcess)
        End Try
    End Sub

#End Region

#Region "Overridables Properties de Mensajes"

    ''' <summary>
    ''' Shows the shared task dialog. Information, Exclamation and Critical get OK with the
    ''' information icon; YesNo, YesNoCancel and YesNo with Question (36) get Yes and No with Yes as
    ''' default, and 292, which adds DefaultButton2, gets Yes and No with No as default, both with
    ''' the exclamation icon.
    ''' </summary>
    Public Shared Function MsgBox1(ByVal cuerpo As String, Optional ByVal tipo As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal Maintitulo As String = "Atención", Optional ByVal WinTitulo As String = "MelvaZa") As MsgBoxResult

        With FrmBase.KMbox
            .Content = cuerpo
            .WindowTitle = WinTitulo
            .MainInstruction = Maintitulo
            .CommonButtons = Krypton.Toolkit.TaskDialogButtons.OK
            ' DefaultButton1 and OkOnly share the value 0, so a call with 0 is treated as
            ' Information.
            If tipo = MsgBoxStyle.DefaultButton1 Then tipo = MsgBoxStyle.Information
            .Icon = Krypton.Toolkit.KryptonMessageBoxIcon.Information
            If tipo <> MsgBoxStyle.Critical And
               tipo <> MsgBoxStyle.Exclamation And
               tipo <> MsgBoxStyle.Information Then
                If tipo = (MsgBoxStyle.YesNo Or MsgBoxStyle.Question) Or tipo = MsgBoxStyle.YesNo Or tipo = MsgBoxStyle.YesNoCancel Then
                    .Icon = Krypton.Toolkit.KryptonMessageBoxIcon.Exclamation
                    .CommonButtons = Krypton.Toolkit.TaskDialogButtons.Yes Or Krypton.Toolkit.TaskDialogButtons.No '12
                    .DefaultButton = Krypton.Toolkit.TaskDialogButtons.Yes
                End If
                If tipo = (MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) Then
                    .Icon = Krypton.Toolkit.KryptonMessageBoxIcon.Exclamation
                    .CommonButtons = Krypton.Toolkit.TaskDialogButtons.Yes Or Krypton.Toolkit.TaskDialogButtons.No '12
                    .DefaultButton = Krypton.Toolkit.TaskDialogButtons.No
                End If
            End If
        End With

        Dim Resp As Windows.Forms.DialogResult = KMbox.ShowDialog
        ' DialogResult values for OK, Cancel, Yes and No match the MsgBoxResult numbers, and
        ' GetHashCode on the enum gives that number as the result.
        Return Resp.GetHashCode
    End Function

    ''' <summary>
    ''' Maps styles the same way onto the plain Krypton message box: both Yes/No variants show Yes
    ''' and No with no default chosen here, and every other style shows OK.
    ''' </summary>
    Public Shared Function MsgBoxOld(ByVal cuerpo As String, Optional ByVal tipo As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal Maintitulo As String = "Atención", Optional ByVal WinTitulo As String = "MelvaZa") As MsgBoxResult
        If tipo = MsgBoxStyle.DefaultButton1 Then tipo = MsgBoxStyle.Information
        If tipo <> MsgBoxStyle.Critical And
           tipo <> MsgBoxStyle.Exclamation And
           tipo <> MsgBoxStyle.Information Then
            If tipo = (MsgBoxStyle.YesNo Or MsgBoxStyle.Question) Or tipo = MsgBoxStyle.YesNo Or tipo = MsgBoxStyle.YesNoCancel Then
                Dim RespYes As DialogResult = Krypton.Toolkit.KryptonMessageBox.Show(cuerpo, Maintitulo, Krypton.Toolkit.KryptonMessageBoxButtons.YesNo, , , , , , ContentAlignment.MiddleLeft)
                Return RespYes.GetHashCode
            End If
            If tipo = (MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) Then
                Dim ResNo As DialogResult = Krypton.Toolkit.KryptonMessageBox.Show(cuerpo, Maintitulo, Krypton.Toolkit.KryptonMessageBoxButtons.YesNo, , , , , , ContentAlignment.MiddleLeft)
                Return ResNo.GetHashCode
            End If
        End If
        Dim Res As DialogResult = Krypton.Toolkit.KryptonMessageBox.Show(cuerpo, Maintitulo, Krypton.Toolkit.KryptonMessageBoxButtons.OK, , , , , , ContentAlignment.MiddleLeft)
        Return Res.GetHashCode
    End Function


    ''' <summary>
    ''' Reemplazo de MsbBox original por uno Rediseñado con Auto-ejecutado y progress
    ''' </summary>
    ''' <param name="cuerpo"></param>
    ''' <param name="Maintitulo"></param>
    ''' <param name="Tipo"></param>
    ''' <param name="WinTitulo"></param>
    ''' <param name="Icono"></param>
    ''' <param name="nSegundos"></param>
    ''' <param name="EsToast"></param>
    ''' <returns></returns>
    Public Shared Function MsgBox(ByVal cuerpo As String,
                                  Optional ByVal Tipo As MsgBoxStyle = MsgBoxStyle.Information,
                                  Optional ByVal Maintitulo As String = "Atención",
                                  Optional ByVal WinTitulo As String = "MelvaZa",
                                  Optional ByVal Icono As String = "",
                                  Optional ByVal nSegundos As Integer = 0,
                                  Optional ByVal EsToast As Boolean = False
                                  ) As MsgBoxResult

        ' Using disposes the dialog once ShowDialog has returned the result.
        Using frm As New FrmMsgBox
            With frm
                .lblMainTitle.Text = Maintitulo
                .txtContenido.Text = cuerpo
                'si la pantalla es impresionante, agrandamos el Formulario
                .Size = New Size(width:=.txtContenido.Size.Width,
                                 height:=.txtContenido.Size.Height + 160)
                .TopMost = True
                ' Setting these limits after Size pulls the computed size into 400 to 800 wide and
                ' 200 to 600 high; a 900 by 500 text area, for example, gives 900 by 660, which
                ' becomes 800 by 600.
                .MinimumSize = New Size(400, 200)
                .MaximumSize = New Size(800, 600)
                .bt.Tipo = TiposDeBotoneras.eAceptarCancelar
                .Text = WinTitulo
                .Tipo = Tipo
                'Si tipo es info sin boton solo titulo ->Toast
                If Tipo = MsgBoxStyle.Information AndAlso (nSegundos = 0 Or EsToast) Then
                    ' An Information box with no time, or one marked EsToast, becomes a toast, and
                    ' 0 seconds means 5; Information with nSegundos 20 and EsToast False keeps 20
                    ' and is not a toast.
                    If nSegundos = 0 Then
                        .nSegundos = 5
                    Else
                        .nSegundos = nSegundos
                    End If
                    .ModoToast = True
                Else
                    ' Other styles pass the time through unchanged, so 0 stays 0.
                    .nSegundos = nSegundos
                End If
                .St1.Visible = False 'ocultamos la barra de estados
                '' version ''
                If Not MainForm_ Is Nothing Then .TextExtra = MainForm_.Estado_Version
            End With
            'Ponemos el icono egun lo q venga en 'tipo'
            If Icono <> "" Then
                ' An explicit resource name wins and leaves Tipo unchanged; GetObject returns
                ' Nothing for an unknown name, which leaves no image.
                frm.Icono.Image = My.Resources.ResourceManager.GetObject(Icono)
            Else
                ' Icons by style; OkOnly is the value 0, the same as DefaultButton1, which shows
                ' the check icon and, below, no buttons.
                Select Case Tipo
                    Case MsgBoxStyle.Information
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("information64")
                    Case MsgBoxStyle.Exclamation
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("warning64")
                    Case MsgBoxStyle.Critical
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("error64")
                    Case MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxStyle.YesNo, MsgBoxStyle.YesNoCancel
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("warning64")
                    Case MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("warning64")
                    Case MsgBoxStyle.OkOnly
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("checked64")
                    Case Else 'no info
                        ' Unknown styles, such as Question alone (32), become Information so the
                        ' button bar below treats them as a single-button notice.
                        Tipo = MsgBoxStyle.Information
                        frm.Icono.Image = My.Resources.ResourceManager.GetObject("information64")
                End Select
            End If

            'Botonera
            If Tipo = MsgBoxStyle.DefaultButton1 Then
                ' The value 0 hides the whole button bar.
                frm.bt.Visible = False
            Else
                With frm.bt
                    ' Question-type styles relabel the Aceptar and Cancelar pair with the
                    ' LBL_BW1_SI and LBL_BW1_NO texts; the three notice styles drop Cancelar. The
                    ' bar must be rebuilt after either change.
                    If Not (Tipo = MsgBoxStyle.Critical Or
                            Tipo = MsgBoxStyle.Exclamation Or
                            Tipo = MsgBoxStyle.Information) Then
                        .Items("Aceptar").Etiqueta = LBL_BW1_SI
                        .Items("Cancelar").Etiqueta = LBL_BW1_NO
                        .ReCrearControles()
                    Else
                        .Items.Remove(.Items("Cancelar"))
                        .ReCrearControles()
                    End If
                End With
            End If
            ' Set before ShowDialog so that Load, which copies the main form's status, keeps the
            ' company button hidden.
            frm.SinBotonEmpresa = True
            Dim Resp As DialogResult = frm.ShowDialog
            Return Resp.GetHashCode
        End Using

    End Function


    ''' <summary>
    '''  Muestra una MsgBox Personalizada y devuelve
    '''  el Formulario para manejar la actualizacióndel Aviso
    ''' </summary>
    ''' <param name="cuerpo"></param>
    ''' <param name="titulo"></param>
    ''' <param name="WinTitulo">Titulo del Form</param>
    ''' <returns></returns>
    Public Shared Function ProgressBox(ByVal cuerpo As String,
                             Optional ByVal titulo As String = "Aguarde por favor",
                             Optional ByVal WinTitulo As String = "MelvaZa") As FrmMsgBox
        ' Built like MsgBox but without buttons or close box, and not shown: the caller owns the
        ' returned form, shows it, and must close and dispose it.
        Dim frm As New FrmMsgBox
        With frm
            .lblMainTitle.Text = titulo
            .txtContenido.Text = cuerpo
            'si la pantalla es impresionante, agrandamos el Formulario
            .Size = New Size(width:=.txtContenido.Size.Width,
                             height:=.txtContenido.Size.Height + 160)
            .TopMost = True
            .MinimumSize = New Size(400, 200)
            .MaximumSize = New Size(800, 600)
            .Text = WinTitulo
            .St1.Visible = False 'ocultamos la barra de estados
            .SinBotonEmpresa = True
            .SinBotonera = True
            .ControlBox = False
            '' version ''
            If Not MainForm_ Is Nothing Then .TextExtra = MainForm_.Estado_Version
        End With
        Return frm
    End Function

    Public Sub New()
        InitializeComponent()
        ' Every form gets its own worker with progress reporting and cancellation on.
        BW1 = New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        ' Built only once per process: decimals use GS, groups use dots, dates are day/month/year
        ' and times are 24-hour.
        If CulturaArgento Is Nothing Then
            CulturaArgento = New Globalization.CultureInfo("es-AR")
            With CulturaArgento
                .DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                .DateTimeFormat.ShortTimePattern = "HH:mm"
                .NumberFormat.NumberDecimalSeparator = GS
                .NumberFormat.NumberGroupSeparator = "."
            End With
            ' Applies to the UI thread; worker threads get the same culture in DoWork.
            Application.CurrentCulture = CulturaArgento
        End If
        ' Empties the info label so it starts hidden.
        Estado_Info = ""
    End Sub

    'MENSAJES

    ''' <summary>
    ''' Pide al Usuario que ingrese un Dato desde el Programa
    ''' </summary>
    ''' <param name="cuerpo"></param>
    ''' <param name="WinTitulo">Titulo de la Ventana</param>
    ''' <param name="Respuesta">Texto de Respuesta Predefinido</param>
    ''' <returns></returns>
    Public Shared Function InputBox(ByVal cuerpo As String,
                                    Optional ByVal WinTitulo As String = "MelvaZa",
                                    Optional ByVal Respuesta As String = "") As String
        ' Returns the text typed by the user, starting from Respuesta.
        Return Krypton.Toolkit.KryptonInputBox.Show(cuerpo, WinTitulo, Respuesta)
    End Function

    Public Shared Sub SinPermiso(Optional ByVal text As String = "")
        ' Shown as Information with no time, so MsgBox turns it into a 5-second toast.
        MsgBox(NO_TIENE_PERMISOS & SP1 & text, MsgBoxStyle.Information)
    End Sub


    ''' <summary>
    ''' Each condition opens its own box in turn, so a subscription that matches several conditions
    ''' shows several boxes.
    ''' </summary>
    Public Sub ControlEstadoComercial()

        'Red1 - desactualizada
        If Ent.Suscri.TieneFacturasVencidas Then
            ' Later checks override earlier ones: 60 by default, 180 when the 60-day flag is set,
            ' 300 when the 90-day flag is set, whichever of those comes last in the code winning.
            Dim tout As Integer = 60
            If Ent.Suscri.TieneFacturasVencidas60dias Then tout = 180
            If Ent.Suscri.TieneFacturasVencidas90dias Then tout = 300
            MsgBox(Ent.Suscri.InformeEstadoComercial,
                   MsgBoxStyle.Exclamation,
                   TITULO_ATENCION, FRMSABIO, "",
                   tout)
        End If


        ' Critical style with a 30-second time.
        If Ent.Suscri.EstaEnMonopuesto Then
            MsgBox(Ent.Suscri.InformeEstadoComercial,
                   MsgBoxStyle.Critical,
                   TITULO_ERROR, FRMSABIO, "",
                   30)
        End If

        'Red3 - dada de baja o sin servicio
        If Ent.Suscri.EstaSinServicio Then
            MsgBox(Ent.Suscri.InformeEstadoComercial,
                   MsgBoxStyle.Critical,
                   TITULO_SERVICIO_CORTADO, FRMSABIO, "",
                   300)
        End If
    End Sub
#End Region

#Region "Favs"

    Private Sub PintoFavoritos()
        'FAVORITOS
        If Not MainForm Is Nothing Then
            ' Icon reflects the answer of the EstaEnFavoritos handlers for UseCase.
            Dim ok As Boolean = False
            RaiseEvent EstaEnFavoritos(UseCase, ok)
            If ok Then
                btnFavoritos.Image = My.Resources.megustamas16
            Else
                btnFavoritos.Image = My.Resources.megusta16
            End If
            btnFavoritos.Visible = True
        Else
            btnFavoritos.Visible = False
        End If
    End Sub

#End Region

#Region "Verifica Instancia Base"

    Private Sub ControlPool(ByRef e As Entorno)
        ' Reports a failed environment creation and asks the form to close; the Ent property still
        ' hands Nothing to its caller.
        If e Is Nothing Then
            MsgBox(MSG_ERROR_AL_CREAR_INSTANCIAS,
                   MsgBoxStyle.Critical)
            Me.Close()
        End If
    End Sub


    Private Sub IObserver_UpdateState(ByVal sender As ISubject) Implements Comunes.PatronObservador.IObserver.UpdateState
    End Sub

#End Region

#Region "Funciones para Combinacion CTRL + ENTER"

    ''' <summary>
    ''' Depth-first search that returns the first control in the tree whose Focused is True, or
    ''' Nothing.
    ''' </summary>
    Private Function FindFocusedControl(ByVal parent As Control) As Control
        If parent.Focused Then
            Return parent
        Else
            For Each child As Control In parent.Controls
                Dim focusedControl As Control = FindFocusedControl(child)
                If Not focusedControl Is Nothing Then
                    Return focusedControl
                End If
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Walks up the parent chain looking for that exact runtime type; a subclass of parentType does
    ''' not match.
    ''' </summary>
    Private Function GetParentOfType(ByVal child As Control, ByVal parentType As Type) As Control
        Dim parent As Control = child.Parent
        While Not parent Is Nothing
            If parent.GetType() = parentType Then
                Return parent
            Else
                parent = parent.Parent
            End If
        End While
        Return Nothing
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' WParam carries the key code of the message; ModifierKeys must be exactly Control, so
        ' Ctrl+Shift+Enter is not caught.
        Dim keyPressed As Windows.Forms.Keys = CType(msg.WParam.ToInt32(), Windows.Forms.Keys)
        Dim focusedControl As Control = FindFocusedControl(Me)

        If ModifierKeys = Keys.Control AndAlso keyPressed = Keys.Enter AndAlso focusedControl IsNot Nothing Then

            ' Ctrl+Enter inside a filter panel runs its filter; the key is still passed to the
            ' base handling afterwards.
            Dim filterPanel As Control = GetParentOfType(focusedControl, GetType(UC.FilterPanel))
            If filterPanel IsNot Nothing Then
                DirectCast(filterPanel, UC.FilterPanel).Filtrar()
            End If

            Return MyBase.ProcessCmdKey(msg, keyData)

        Else
            ' Escape closes only the forms whose Name matches these two constants.
            If Me.Name = NameFrmQueryMaker OrElse Me.Name = NameFrmEstructuras Then
                If keyPressed = Keys.Escape Then
                    Me.Close()
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If

    End Function

#End Region

#Region "Tareas Asincrónicas"

    ''' <summary>
    ''' Reemplazar por la función a ejecutar en Asyncro
    ''' </summary>
    ''' <param name="Worker"></param>
    ''' <param name="e"></param>
    Protected Overridable Sub RunAsyncProcess(ByRef Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

    End Sub

    ''' <summary>
    ''' Reemplazar por Instrucciones a ejecutar al finalizar la Tarea en Asyncro
    ''' </summary>
    ''' <param name="Cancelado">Si se solicito Cancelar</param>
    Protected Overridable Sub EndAsyncProcess(ByVal Cancelado As Boolean)

    End Sub

#End Region

#Region "Imprimir Exportaciones"

    ''' <summary>
    ''' Genera el Fast-Report de una Exportación
    ''' </summary>
    Public Sub GeneraReporteDeExportacion(ByVal Numero As Integer, ByVal cp As Dictionary(Of String, Object), Optional ByVal ImprimeDirecto As Boolean = False, Optional ByVal puerto As String = "")
        ' Loads export Numero, builds one table per valid detail by running its query with the
        ' values in cp, names each table after its detail so the stored report definition can bind
        ' to it, then previews or prints on puerto.
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim EntF As New BEExportaciones(Ent)
            Dim Expo As New EXPORTACIONES(Ent)
            Dim Detalles As New DETEXPORTACIONES(Ent)

            Expo.NUMERO_ = Numero
            ' A missing export ends with a notice and no report.
            If Not Expo.Validar() Then
                MsgBox(NO_EXISTE_EXPORTACION, MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim Tabla As New DataTable
            ' Detail rows are read with a condition built from APARTIRDE and the export number;
            ' when none come back the method ends with a notice.
            Detalles.Consultar(Tabla, APARTIRDE & Expo.NUMERO_)
            If Tabla Is Nothing OrElse Tabla.Rows.Count = 0 Then
                MsgBox(NO_EXISTEN_TIPOS_DE_COMPROBANTES, MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim ds As New DataSet
            For Each row As DataRow In Tabla.Rows
                ' Rows whose detail number fails validation add no table.
                Detalles.NUMERO_ = NNInt32(row(F_NUMERO))
                If Detalles.Validar() Then

                    Dim Result As DataTable = EntF.ConsultarQueryExportacion(cp, Detalles.NUMERO_)
                    Result.TableName = Detalles.NOMBRE_
                    ' Table names in a DataSet must be unique, so two details with the same name
                    ' make Add throw, and the exception goes to ProcesarExcepciones.
                    ds.Tables.Add(Result)

                End If
            Next

            'Resultado
            Dim reporte As New IntelliReport

            reporte.PH = Ent.PH
            ' The report definition is loaded as text from the export record; PH is taken from the
            ' environment.
            reporte.Rep.LoadFromString(Expo.FASTRE_)
            reporte.Ds = ds

            ' Previews by default; direct printing uses the given port, which is blank unless the
            ' caller passes one.
            If Not ImprimeDirecto Then
                reporte.Preview()
            Else
                reporte.Print(puerto)
            End If
        Catch ex As Exception
            ProcesarExcepciones(ex)
        End Try
        Cursor.Current = Cursors.Default
    End Sub


#End Region


End Class
End Namespace

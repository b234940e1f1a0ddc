Imports System.IO
Imports BaseForms

''' <summary>What the background CAE service has logged (Ent.ArchLogService).</summary>
Public Class FrmConsultaCAE
    Inherits FrmBase

    ''' <summary>
    ''' The log is shown read-only in a multiline box that fills the panel and scrolls both ways.
    ''' </summary>
    Private ReadOnly txtLog As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}

    Private Sub FrmConsultaCAE_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Consulta de CAE"
        Me.Panel1.Controls.Add(txtLog)
        ' When the log file is missing the box stays empty; otherwise its whole text is read on
        ' each load.
        If File.Exists(Ent.ArchLogService) Then txtLog.Text = File.ReadAllText(Ent.ArchLogService)
    End Sub

End Class
